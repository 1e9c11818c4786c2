' Stand-in for the business layer's IEC profile-buffer read (part of the meter simulation, see README): the meter's load profile is generated for the range the header asks for and answered as IEC 62056-21 profile text.
Imports System.Globalization
Imports System.Text
Imports NORLANIA.dMAP110.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers GuiCmdIECReadProfileBuffer (DataSet transport, header
    ''' CmdHeaderReadIecProfileBufferDataSet): the entries of the load profile between DateFrom and
    ''' DateTo (the whole buffer when both are empty) as P.01 blocks in IecStreamResult. A block
    ''' starts with a header line "P.01(time)(status)(period)(channels)(code)(unit)...(values)";
    ''' each further entry of the block is a line "(values)". A block ends at a day boundary, a
    ''' status change or after BlockSize entries (when HasBlockSize).
    ''' </summary>
    Public Class MeterIecProfileBufferHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "IECProfileBuffer"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return aCommandName = COMMAND_NAME
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lHeader As CmdHeaderReadIecProfileBufferDataSet = TryCast(aCmdHeader, CmdHeaderReadIecProfileBufferDataSet)
            If lHeader Is Nothing Then
                aCmdHeader.Errors.AddErrorsRow("READERROR", "", BlController.UnknownCommandText(COMMAND_NAME))
                Return
            End If
            Dim lFrom As DateTime? = MeterBuffer.ParseBound(lHeader.DateFrom)
            Dim lTo As DateTime? = MeterBuffer.ParseBound(lHeader.DateTo)
            If (lHeader.DateFrom.Length > 0 AndAlso Not lFrom.HasValue) OrElse (lHeader.DateTo.Length > 0 AndAlso Not lTo.HasValue) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", "The device refused the range (no date and time).")
                Return
            End If
            If lFrom.HasValue AndAlso lTo.HasValue AndAlso lTo.Value < lFrom.Value Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", "The device refused the range (its end lies before its start).")
                Return
            End If
            Dim lBlockSize As Integer = Integer.MaxValue
            If lHeader.HasBlockSize AndAlso Not (Integer.TryParse(lHeader.BlockSize, NumberStyles.None, CultureInfo.InvariantCulture, lBlockSize) AndAlso lBlockSize > 0) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", "The device refused the block size.")
                Return
            End If

            Dim lBuffer As MeterBuffer = MeterBuffer.ForCommand(aMeter, COMMAND_NAME)
            lHeader.IecStreamResult = ToIecText(lBuffer, lBuffer.GetEntries(aMeter, lFrom, lTo), lBlockSize)
        End Sub

        ''' <summary>The entries as P.01 blocks (empty text for no entries).</summary>
        Public Shared Function ToIecText(ByVal aBuffer As MeterBuffer, ByVal aEntries As List(Of MeterBufferEntry), ByVal aBlockSize As Integer) As String
            Dim lText As New StringBuilder()
            Dim lMinutes As Integer = CInt(aBuffer.CapturePeriod.TotalMinutes)
            Dim lIndex As Integer = 0
            Do While lIndex < aEntries.Count
                Dim lStart As MeterBufferEntry = aEntries(lIndex)
                lText.AppendFormat(CultureInfo.InvariantCulture, "P.01({0})({1:X2})({2})({3})", MeterBuffer.FormatIecTime(lStart.TimeStamp, False), lStart.Status, lMinutes, aBuffer.Channels.Count)
                For Each lChannel As MeterBufferChannel In aBuffer.Channels
                    lText.AppendFormat("({0})({1})", lChannel.Name, lChannel.Unit)
                Next
                Dim lCount As Integer = 0
                Do
                    For Each lValue As String In aEntries(lIndex).Values
                        lText.Append("(").Append(lValue).Append(")")
                    Next
                    lText.Append(vbCrLf)
                    lIndex += 1
                    lCount += 1
                Loop While lIndex < aEntries.Count AndAlso lCount < aBlockSize AndAlso aEntries(lIndex).Status = lStart.Status AndAlso aEntries(lIndex).TimeStamp.Date = lStart.TimeStamp.Date
            Loop
            Return lText.ToString()
        End Function

    End Class

End Namespace
