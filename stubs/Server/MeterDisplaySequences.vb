' Stand-in for the business layer's display sequence command (the layer that talks to real meters is not available here; see README): answers its DataSet requests from and to the simulated meter's state.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Display sequence (CmdDisplaySequencesDataSet). The meter keeps under the command's name:
    ''' "DisplayObjects" (the objects the display scrolls through, in order) and
    ''' "AvailableObjects" (further objects it can show), each "class;logical name;attribute"
    ''' entries separated by "|"; "TimeoutPeriod" in seconds; the parameters
    ''' "Param.MaxObjectListLength" and "Param.TimeoutPeriodMax". A read answers the list, the
    ''' objects it can still show and the timeout; a write takes a non-empty list of known objects,
    ''' no longer than the limit and without an object twice, and a timeout of 1 to the maximum; a
    ''' refused request stores nothing.
    ''' </summary>
    Public Class MeterDisplaySequencesHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "DisplaySequences"
        Public Const DISPLAY_OBJECTS As String = "DisplayObjects"
        Public Const AVAILABLE_OBJECTS As String = "AvailableObjects"
        Public Const TIMEOUT_PERIOD As String = "TimeoutPeriod"
        Private Const MAX_LENGTH As String = "MaxObjectListLength"
        Private Const TIMEOUT_MAX As String = "TimeoutPeriodMax"
        ''' <summary>Name of a list entry: this prefix, a dot and its position.</summary>
        Private Const ENTRY_NAME As String = "DisplayObject."

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return COMMAND_NAME = aCommandName
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            If Not aMeter.KnowsCommand(COMMAND_NAME) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(COMMAND_NAME))
                Return
            End If

            BlController.SetParameter(aCmdHeader, MAX_LENGTH, aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & MAX_LENGTH))
            BlController.SetParameter(aCmdHeader, TIMEOUT_MAX, aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & TIMEOUT_MAX))

            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.Contains("SET") OrElse lType.Contains("WRITE") Then
                Dim lRefusal As String = Write(aMeter, TryCast(aCmdData, CmdDisplaySequencesDataSet))
                If lRefusal IsNot Nothing Then
                    aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.RefusalText(lRefusal))
                End If
            Else
                aCmdData = Read(aMeter)
            End If
        End Sub

        Private Shared Function Read(ByVal aMeter As SimulatedMeter) As CmdDisplaySequencesDataSet
            Dim lData As New CmdDisplaySequencesDataSet
            Dim lInMeter As List(Of String()) = ParseObjects(aMeter.GetValue(COMMAND_NAME, DISPLAY_OBJECTS))
            Dim lKeys As New HashSet(Of String)(lInMeter.Select(Function(o) ObjectKey(o)))
            For i As Integer = 0 To lInMeter.Count - 1
                Dim lObject As String() = lInMeter(i)
                lData.DisplaySequencesInMeter.AddDisplaySequencesInMeterRow(ENTRY_NAME & i.ToString(CultureInfo.InvariantCulture), lObject(1), CInt(lObject(0)), CInt(lObject(2)), i)
            Next
            For Each lObject As String() In ParseObjects(aMeter.GetValue(COMMAND_NAME, AVAILABLE_OBJECTS))
                If lKeys.Contains(ObjectKey(lObject)) Then Continue For
                lData.DisplaySequencesAvailable.AddDisplaySequencesAvailableRow(ENTRY_NAME, lObject(1), CInt(lObject(0)), CInt(lObject(2)))
            Next
            Dim lTimeout As Integer
            If Integer.TryParse(aMeter.GetValue(COMMAND_NAME, TIMEOUT_PERIOD), NumberStyles.Integer, CultureInfo.InvariantCulture, lTimeout) Then
                lData.TimeoutPeriodTable.AddTimeoutPeriodTableRow(lTimeout)
            End If
            lData.AcceptChanges()
            Return lData
        End Function

        ''' <summary>Stores list and timeout; returns why the meter refuses them (and stores nothing), or Nothing.</summary>
        Private Shared Function Write(ByVal aMeter As SimulatedMeter, ByVal aData As CmdDisplaySequencesDataSet) As String
            If aData Is Nothing Then Return COMMAND_NAME & ": no data"

            Dim lKnown As New HashSet(Of String)(ParseObjects(aMeter.GetValue(COMMAND_NAME, DISPLAY_OBJECTS)).Concat(ParseObjects(aMeter.GetValue(COMMAND_NAME, AVAILABLE_OBJECTS))).Select(Function(o) ObjectKey(o)))
            Dim lRows As List(Of CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow) = aData.DisplaySequencesInMeter.Where(Function(r) r.RowState <> DataRowState.Deleted AndAlso r.RowState <> DataRowState.Detached).OrderBy(Function(r) r.ZeroBasedListPosition).ToList()

            If lRows.Count = 0 Then Return "an empty display list"
            Dim lMaxLength As Integer
            If Integer.TryParse(aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & MAX_LENGTH), NumberStyles.Integer, CultureInfo.InvariantCulture, lMaxLength) AndAlso lRows.Count > lMaxLength Then
                Return String.Format(CultureInfo.InvariantCulture, "at most {0} display objects", lMaxLength)
            End If

            Dim lNew As New List(Of String)
            For Each lRow As CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow In lRows
                Dim lKey As String = ObjectKey({lRow.ClassID.ToString(CultureInfo.InvariantCulture), lRow.LogicalName, lRow.AttributeIndex.ToString(CultureInfo.InvariantCulture)})
                If Not lKnown.Contains(lKey) Then Return lRow.LogicalName & ": the meter cannot display this object"
                If lNew.Contains(lKey) Then Return lRow.LogicalName & ": displayed twice"
                lNew.Add(lKey)
            Next

            Dim lTimeout As String = aMeter.GetValue(COMMAND_NAME, TIMEOUT_PERIOD)
            If aData.TimeoutPeriodTable.Rows.Count > 0 Then
                Dim lSeconds As Integer = aData.TimeoutPeriodTable(0).TimeoutPeriod
                Dim lMax As Integer
                If lSeconds < 1 OrElse (Integer.TryParse(aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & TIMEOUT_MAX), NumberStyles.Integer, CultureInfo.InvariantCulture, lMax) AndAlso lSeconds > lMax) Then
                    Return String.Format(CultureInfo.InvariantCulture, "timeout {0} s", lSeconds)
                End If
                lTimeout = lSeconds.ToString(CultureInfo.InvariantCulture)
            End If

            aMeter.SetValue(COMMAND_NAME, DISPLAY_OBJECTS, String.Join("|", lNew))
            aMeter.SetValue(COMMAND_NAME, TIMEOUT_PERIOD, lTimeout)
            Return Nothing
        End Function

        ''' <summary>The entries "class;logical name;attribute" of a list (malformed ones skipped).</summary>
        Private Shared Function ParseObjects(ByVal aList As String) As List(Of String())
            Dim lObjects As New List(Of String())
            For Each lEntry As String In If(aList, "").Split("|"c)
                Dim lParts As String() = lEntry.Trim().Split(";"c)
                Dim lNumber As Integer
                If lParts.Length = 3 AndAlso Integer.TryParse(lParts(0), lNumber) AndAlso Integer.TryParse(lParts(2), lNumber) Then
                    lObjects.Add(lParts)
                End If
            Next
            Return lObjects
        End Function

        Private Shared Function ObjectKey(ByVal aObject As String()) As String
            Return String.Join(";", aObject(0), aObject(1).ToUpperInvariant(), aObject(2))
        End Function

    End Class

End Namespace
