' Stand-in for the business layer's load-profile configuration command (the layer that talks to real meters is not available here; see README): answers its DataSet requests from and to the simulated meter's state.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Load-profile configuration (CmdProfileConfigDataSet). The meter keeps under the command's
    ''' name: "CaptureObjects" (the profile's capture objects in order) and "AvailableObjects"
    ''' (further objects it can capture), each "class;logical name;attribute;data index"
    ''' entries separated by "|"; "CapturePeriod" in seconds; the parameters
    ''' "Param.MaxObjectListLength" and "Param.CapturePeriodRange" (minutes, comma separated).
    ''' A read answers the list, the objects it can still capture and the period; a write takes
    ''' a list of known objects that keeps the first two entries, is no longer than the limit and
    ''' has no object twice, and a period of the range; a refused request stores nothing.
    ''' </summary>
    Public Class MeterProfileConfigHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "ProfileConfig"
        Public Const CAPTURE_OBJECTS As String = "CaptureObjects"
        Public Const AVAILABLE_OBJECTS As String = "AvailableObjects"
        Public Const CAPTURE_PERIOD As String = "CapturePeriod"
        Private Const MAX_LENGTH As String = "MaxObjectListLength"
        Private Const PERIOD_RANGE As String = "CapturePeriodRange"
        ''' <summary>Name of a list entry: this prefix, a dot and its position.</summary>
        Private Const ENTRY_NAME As String = "CaptureObject."
        ''' <summary>The entries at the list's head (clock and status) stay where they are.</summary>
        Private Const FIXED_ENTRIES As Integer = 2

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return COMMAND_NAME = aCommandName
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            If Not aMeter.KnowsCommand(COMMAND_NAME) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(COMMAND_NAME))
                Return
            End If

            BlController.SetParameter(aCmdHeader, MAX_LENGTH, aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & MAX_LENGTH))
            BlController.SetParameter(aCmdHeader, PERIOD_RANGE, aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & PERIOD_RANGE))

            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.Contains("SET") OrElse lType.Contains("WRITE") Then
                Dim lRefusal As String = Write(aMeter, TryCast(aCmdData, CmdProfileConfigDataSet))
                If lRefusal IsNot Nothing Then
                    aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.RefusalText(lRefusal))
                End If
            Else
                aCmdData = Read(aMeter)
            End If
        End Sub

        Private Shared Function Read(ByVal aMeter As SimulatedMeter) As CmdProfileConfigDataSet
            Dim lData As New CmdProfileConfigDataSet
            Dim lInMeter As List(Of String()) = ParseObjects(aMeter.GetValue(COMMAND_NAME, CAPTURE_OBJECTS))
            Dim lKeys As New HashSet(Of String)(lInMeter.Select(Function(o) ObjectKey(o)))
            For i As Integer = 0 To lInMeter.Count - 1
                Dim lObject As String() = lInMeter(i)
                lData.ProfileConfigInMeter.AddProfileConfigInMeterRow(ENTRY_NAME & i.ToString(CultureInfo.InvariantCulture), CInt(lObject(0)), lObject(1), CInt(lObject(2)), CInt(lObject(3)), i)
            Next
            For Each lObject As String() In ParseObjects(aMeter.GetValue(COMMAND_NAME, AVAILABLE_OBJECTS))
                If lKeys.Contains(ObjectKey(lObject)) Then Continue For
                lData.ProfileConfigAvailable.AddProfileConfigAvailableRow(ENTRY_NAME, CInt(lObject(0)), lObject(1), CInt(lObject(2)), CInt(lObject(3)))
            Next
            Dim lPeriod As Long
            If Long.TryParse(aMeter.GetValue(COMMAND_NAME, CAPTURE_PERIOD), NumberStyles.Integer, CultureInfo.InvariantCulture, lPeriod) Then
                lData.CapturePeriodTable.AddCapturePeriodTableRow(lPeriod)
            End If
            lData.AcceptChanges()
            Return lData
        End Function

        ''' <summary>Stores list and period; returns why the meter refuses them (and stores nothing), or Nothing.</summary>
        Private Shared Function Write(ByVal aMeter As SimulatedMeter, ByVal aData As CmdProfileConfigDataSet) As String
            If aData Is Nothing Then Return COMMAND_NAME & ": no data"

            Dim lOld As List(Of String()) = ParseObjects(aMeter.GetValue(COMMAND_NAME, CAPTURE_OBJECTS))
            Dim lKnown As New HashSet(Of String)(lOld.Concat(ParseObjects(aMeter.GetValue(COMMAND_NAME, AVAILABLE_OBJECTS))).Select(Function(o) ObjectKey(o)))
            Dim lRows As List(Of CmdProfileConfigDataSet.ProfileConfigInMeterRow) = aData.ProfileConfigInMeter.Where(Function(r) r.RowState <> DataRowState.Deleted AndAlso r.RowState <> DataRowState.Detached).OrderBy(Function(r) r.ZeroBasedListPosition).ToList()

            Dim lMaxLength As Integer
            If Integer.TryParse(aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & MAX_LENGTH), NumberStyles.Integer, CultureInfo.InvariantCulture, lMaxLength) AndAlso lRows.Count > lMaxLength Then
                Return String.Format(CultureInfo.InvariantCulture, "at most {0} capture objects", lMaxLength)
            End If

            Dim lNew As New List(Of String)
            For Each lRow As CmdProfileConfigDataSet.ProfileConfigInMeterRow In lRows
                Dim lObject As String() = {lRow.ClassID.ToString(CultureInfo.InvariantCulture), lRow.LogicalName, lRow.AttributeIndex.ToString(CultureInfo.InvariantCulture), lRow.DataIndex.ToString(CultureInfo.InvariantCulture)}
                Dim lKey As String = ObjectKey(lObject)
                If Not lKnown.Contains(lKey) Then Return lRow.LogicalName & ": the meter cannot capture this object"
                If lNew.Contains(lKey) Then Return lRow.LogicalName & ": captured twice"
                lNew.Add(lKey)
            Next
            For i As Integer = 0 To Math.Min(FIXED_ENTRIES, lOld.Count) - 1
                If i >= lNew.Count OrElse lNew(i) <> ObjectKey(lOld(i)) Then Return "the first capture objects cannot be changed"
            Next

            Dim lPeriod As String = aMeter.GetValue(COMMAND_NAME, CAPTURE_PERIOD)
            If aData.CapturePeriodTable.Rows.Count > 0 Then
                Dim lSeconds As Long = aData.CapturePeriodTable(0).CapturePeriod
                Dim lRange As String = aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & PERIOD_RANGE)
                If lRange IsNot Nothing AndAlso Not lRange.Split(","c).Any(Function(m) m.Trim() = (lSeconds / 60).ToString(CultureInfo.InvariantCulture)) Then
                    Return String.Format(CultureInfo.InvariantCulture, "capture period {0} s", lSeconds)
                End If
                lPeriod = lSeconds.ToString(CultureInfo.InvariantCulture)
            End If

            aMeter.SetValue(COMMAND_NAME, CAPTURE_OBJECTS, String.Join("|", lNew))
            aMeter.SetValue(COMMAND_NAME, CAPTURE_PERIOD, lPeriod)
            Return Nothing
        End Function

        ''' <summary>The entries "class;logical name;attribute;data index" of a list (malformed ones skipped).</summary>
        Private Shared Function ParseObjects(ByVal aList As String) As List(Of String())
            Dim lObjects As New List(Of String())
            For Each lEntry As String In If(aList, "").Split("|"c)
                Dim lParts As String() = lEntry.Trim().Split(";"c)
                Dim lNumber As Integer
                If lParts.Length = 4 AndAlso Integer.TryParse(lParts(0), lNumber) AndAlso Integer.TryParse(lParts(2), lNumber) AndAlso Integer.TryParse(lParts(3), lNumber) Then
                    lObjects.Add(lParts)
                End If
            Next
            Return lObjects
        End Function

        Private Shared Function ObjectKey(ByVal aObject As String()) As String
            Return String.Join(";", aObject(0), aObject(1).ToUpperInvariant(), aObject(2), aObject(3))
        End Function

    End Class

End Namespace
