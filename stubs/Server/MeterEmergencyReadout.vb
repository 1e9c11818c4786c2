' Stand-in for the business layer's emergency readout and load profile analysis (part of the meter simulation, see README): describes the meter's profiles as device description objects and fills their buffers for the range asked, from the simulated meter's clock.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers the DataSet requests of the emergency readout (header BlCmdAction) and of the load
    ''' profile analysis (header ActiveBlCommandAction). The meter's profiles are the objects
    ''' "DD.LoadProfile" and "DD.EventLog" (class 7, attributes of the class template); their
    ''' buffers hold the entries of MeterBuffer for the range asked: selector 1 (from/to) into the
    ''' selector response, else all entries.
    ''' </summary>
    Public Class MeterEmergencyReadoutHandler
        Implements IMeterCommandHandler

        Public Const EMERGENCY_READOUT As String = "EmergencyReadout"
        Public Const EMERGENCY_READOUT_WPF As String = "EmergencyReadoutWPF"
        Public Const LOAD_PROFILE_ANALYSIS As String = "LoadProfileAnalysis"

        ''' <summary>The profiles (buffer names of MeterBuffer) and their logical names.</summary>
        Private Shared ReadOnly s_Profiles As New Dictionary(Of String, String) From {
            {"LoadProfile", "0100630100FF"}, {"EventLog", "0000636200FF"}}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return aCommandName = EMERGENCY_READOUT OrElse aCommandName = EMERGENCY_READOUT_WPF OrElse aCommandName = LOAD_PROFILE_ANALYSIS OrElse
                   (aCommandName IsNot Nothing AndAlso s_Profiles.ContainsKey(aCommandName))
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lRefusal As String
            If TypeOf aCmdHeader Is CmdHeaderEmergencyReadoutDataSet Then
                lRefusal = EmergencyReadout(aMeter, DirectCast(aCmdHeader, CmdHeaderEmergencyReadoutDataSet), aCmdData)
            ElseIf TypeOf aCmdHeader Is CmdHeaderLoadProfileAnalysisDataSet Then
                lRefusal = LoadProfileAnalysis(aMeter, DirectCast(aCmdHeader, CmdHeaderLoadProfileAnalysisDataSet), aCmdData)
            Else
                lRefusal = BlController.UnknownCommandText(aCmdHeader.Command.CommandName)
            End If
            If lRefusal IsNot Nothing Then aCmdHeader.Errors.AddErrorsRow("MAP", "", lRefusal)
        End Sub

#Region "Emergency readout"

        Private Shared Function EmergencyReadout(ByVal aMeter As SimulatedMeter, ByVal aHeader As CmdHeaderEmergencyReadoutDataSet, ByRef aCmdData As DataSet) As String
            Select Case aHeader.BlCmdAction
                Case CmdHeaderEmergencyReadoutDataSet.BlCmdActions.SelectDDObjects, CmdHeaderEmergencyReadoutDataSet.BlCmdActions.GetObjectList
                    Dim lData As DeviceDescriptionDataSet = NewDescription(aMeter)
                    For Each lProfile As String In s_Profiles.Keys
                        AddProfile(aMeter, lData, lProfile)
                        If aHeader.ModelMapping.FindByLogicalID(lProfile) Is Nothing Then aHeader.ModelMapping.AddModelMappingRow(lProfile, lProfile, "R", "")
                    Next
                    lData.AcceptChanges()
                    aCmdData = lData
                Case CmdHeaderEmergencyReadoutDataSet.BlCmdActions.DoUpdate, CmdHeaderEmergencyReadoutDataSet.BlCmdActions.LoadProfiles
                    Dim lData As DeviceDescriptionDataSet = TryCast(aCmdData, DeviceDescriptionDataSet)
                    If lData Is Nothing Then Return "The profiles were not listed before they were read."
                    For Each lProfile As String In s_Profiles.Keys
                        Dim lObject As DeviceDescriptionDataSet.ObjectsRow = lData.Objects.FindByObjectName("DD." & lProfile)
                        If lObject Is Nothing Then Continue For
                        Dim lBuffer As DeviceDescriptionDataSet.AttributesRow = lObject.FindAttributeBy(2, False, False)
                        If lBuffer Is Nothing OrElse Not lBuffer.Selected Then Continue For
                        Dim lFrom As DateTime? = Nothing
                        Dim lTo As DateTime? = Nothing
                        Dim lTarget As DeviceDescriptionDataSet.FieldsRow = lBuffer.ChildFields(0)
                        If Not lBuffer.IsAttributeAccessSelectorNull() AndAlso lBuffer.AttributeAccessSelector = "1" Then
                            Dim lSelector As DeviceDescriptionDataSet.FieldsRow = lData.Fields.GetSelectorParameterFieldAt(lBuffer, 1)
                            lFrom = ParseCosemDateTime(lSelector.ChildFields(1))
                            lTo = ParseCosemDateTime(lSelector.ChildFields(2))
                            Dim lRangeRefusal As String = CheckRange(lFrom, lTo)
                            If lRangeRefusal IsNot Nothing Then Return lRangeRefusal
                            lTarget = lData.Fields.GetSelectorResponseFieldAt(lBuffer, 1)
                        End If
                        Dim lMeterBuffer As MeterBuffer = MeterBuffer.ForCommand(aMeter, lProfile)
                        FillCaptureObjects(lData, lObject, lMeterBuffer)
                        FillEntries(aMeter, lData, lMeterBuffer, lTarget, lFrom, lTo)
                    Next
                Case Else
                    ' Closing the session only releases the meter.
            End Select
            Return Nothing
        End Function

#End Region

#Region "Load profile analysis"

        Private Shared Function LoadProfileAnalysis(ByVal aMeter As SimulatedMeter, ByVal aHeader As CmdHeaderLoadProfileAnalysisDataSet, ByRef aCmdData As DataSet) As String
            Dim lName As String = aHeader.Command.CommandName
            If lName = LOAD_PROFILE_ANALYSIS Then
                ' The first step names the commands that read the two buffers of the analysis.
                aHeader.LoadProfileBufferConverter = If(aMeter.GetValue(LOAD_PROFILE_ANALYSIS, "LoadProfileBufferConverter"), "LoadProfile")
                aHeader.EventLogBufferConverter = If(aMeter.GetValue(LOAD_PROFILE_ANALYSIS, "EventLogBufferConverter"), "EventLog")
                Return Nothing
            End If
            If Not s_Profiles.ContainsKey(lName) Then
                Return BlController.UnknownCommandText(lName)
            End If

            ' The buffer reads go out as GetProfileBuffer requests; the answer names them a read
            ' (group), as the result models expect.
            If aHeader.Command.CommandTypeValue = CmdDataSet.CmdTypes.GetProfileBuffer Then aHeader.Command.CommandTypeValue = CmdDataSet.CmdTypes.ReadGroup
            Dim lData As DeviceDescriptionDataSet = TryCast(aCmdData, DeviceDescriptionDataSet)
            Dim lObject As DeviceDescriptionDataSet.ObjectsRow = If(lData Is Nothing, Nothing, lData.Objects.FindByObjectName("DD." & lName))
            Dim lMeterBuffer As MeterBuffer = MeterBuffer.ForCommand(aMeter, lName)
            Select Case aHeader.ActiveBlCommandAction
                Case CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadCaptureObjects
                    If lData Is Nothing Then
                        lData = NewDescription(aMeter)
                        aCmdData = lData
                    End If
                    If lObject Is Nothing Then lObject = AddProfile(aMeter, lData, lName)
                    FillCaptureObjects(lData, lObject, lMeterBuffer)
                Case CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBufferField
                    If lObject Is Nothing Then Return "The profile was not opened before it was read."
                    Dim lBuffer As DeviceDescriptionDataSet.AttributesRow = lObject.FindAttributeBy(2, False, False)
                    Dim lFrom As DateTime? = Nothing
                    Dim lTo As DateTime? = Nothing
                    Dim lTarget As DeviceDescriptionDataSet.FieldsRow
                    Select Case aHeader.BufferSelector1Option
                        Case CmdHeaderProfileClassDataSet.BufferSelector1Options.ProfileSelectorForConventionalMeters
                            lTarget = lBuffer.ChildFields(0)
                        Case CmdHeaderProfileClassDataSet.BufferSelector1Options.All
                            lTarget = lData.Fields.GetSelectorResponseFieldAt(lBuffer, 1)
                        Case Else
                            lFrom = MeterBuffer.ParseBound(aHeader.BufferSelector1FromVisibleValue)
                            lTo = MeterBuffer.ParseBound(aHeader.BufferSelector1ToVisibleValue)
                            Dim lRangeRefusal As String = CheckRange(lFrom, lTo)
                            If lRangeRefusal IsNot Nothing Then Return lRangeRefusal
                            lTarget = lData.Fields.GetSelectorResponseFieldAt(lBuffer, 1)
                    End Select
                    FillEntries(aMeter, lData, lMeterBuffer, lTarget, lFrom, lTo)
                Case Else
                    Return Nothing
            End Select

            ' The header maps the profile's attributes of this step.
            For Each lReference As CmdHeaderProfileClassDataSet.CosemAttributeReferences In {CmdHeaderProfileClassDataSet.CosemAttributeReferences.Buffer, CmdHeaderProfileClassDataSet.CosemAttributeReferences.CaptureObjects, CmdHeaderProfileClassDataSet.CosemAttributeReferences.CapturePeriod}
                Dim lModelId As String = lName & "." & CInt(lReference).ToString(CultureInfo.InvariantCulture)
                Dim lRow As CmdDataSet.ModelMappingRow = aHeader.ModelMapping.FindByLogicalID(lReference.ToString())
                If lRow Is Nothing Then
                    aHeader.ModelMapping.AddModelMappingRow(lReference.ToString(), lModelId, "R", "")
                Else
                    lRow.ModelID = lModelId
                End If
            Next
            aHeader.InitializeModelObjectMappings(lData)
            Return Nothing
        End Function

#End Region

#Region "Profiles"

        Private Shared Function NewDescription(ByVal aMeter As SimulatedMeter) As DeviceDescriptionDataSet
            Dim lData As New DeviceDescriptionDataSet()
            lData.DDs.AddDDsRow("DD", aMeter.ModelId, aMeter.Firmware, aMeter.DeviceId, Nothing, New GregorianCalendar(), Nothing)
            Return lData
        End Function

        ''' <summary>The profile object "DD.&lt;profile&gt;" with its class attributes and capture period.</summary>
        Private Shared Function AddProfile(ByVal aMeter As SimulatedMeter, ByVal aData As DeviceDescriptionDataSet, ByVal aProfile As String) As DeviceDescriptionDataSet.ObjectsRow
            Dim lObject As DeviceDescriptionDataSet.ObjectsRow = aData.Objects.AddObjectsRow(aData.SingletonDD, "DD." & aProfile, s_Profiles(aProfile), Nothing, aProfile, Nothing, Nothing, DeviceDescriptionDataSet.ClassIDs.ProfileGeneric, 1, 0, 0, False, Nothing)
            lObject.AddClassTemplateAttributes()
            Dim lPeriod As MeterBuffer = MeterBuffer.ForCommand(aMeter, aProfile)
            lObject.FindAttributeBy(4, False, False).ChildFields(0).FieldValue = CInt(lPeriod.CapturePeriod.TotalSeconds).ToString(CultureInfo.InvariantCulture)
            Return lObject
        End Function

        ''' <summary>The captured columns ("logical name;attribute"): time stamp, status, then the channels or the event code.</summary>
        Private Shared Function ColumnNames(ByVal aBuffer As MeterBuffer) As List(Of String)
            Dim lNames As New List(Of String) From {MeterProfileBufferHandler.TIME_STAMP_LOGICAL_NAME & ";2", MeterProfileBufferHandler.STATUS_LOGICAL_NAME & ";2"}
            If aBuffer.IsEventBuffer Then
                lNames.Add(MeterProfileBufferHandler.EVENT_CODE_LOGICAL_NAME & ";2")
            Else
                For Each lChannel As MeterBufferChannel In aBuffer.Channels
                    lNames.Add("1-1:" & lChannel.Name & ";2")
                Next
            End If
            Return lNames
        End Function

        Private Shared Sub FillCaptureObjects(ByVal aData As DeviceDescriptionDataSet, ByVal aObject As DeviceDescriptionDataSet.ObjectsRow, ByVal aBuffer As MeterBuffer)
            Dim lArray As DeviceDescriptionDataSet.FieldsRow = aObject.FindAttributeBy(3, False, False).ChildFields(0)
            ClearChildren(lArray)
            Dim lIndex As Integer = 0
            For Each lColumn As String In ColumnNames(aBuffer)
                aData.Fields.AddFieldsRow(Nothing, lArray, lIndex, lColumn, CosemTypes.CosemDataTypes.Structure, lColumn)
                lIndex += 1
            Next
        End Sub

        ''' <summary>Replaces the elements of aTarget with one structure per entry of [aFrom, aTo].</summary>
        Private Shared Sub FillEntries(ByVal aMeter As SimulatedMeter, ByVal aData As DeviceDescriptionDataSet, ByVal aBuffer As MeterBuffer, ByVal aTarget As DeviceDescriptionDataSet.FieldsRow, ByVal aFrom As DateTime?, ByVal aTo As DateTime?)
            ClearChildren(aTarget)
            Dim lColumns As List(Of String) = ColumnNames(aBuffer)
            Dim lEntryIndex As Integer = 0
            For Each lEntry As MeterBufferEntry In aBuffer.GetEntries(aMeter, aFrom, aTo)
                Dim lStructure As DeviceDescriptionDataSet.FieldsRow = aData.Fields.AddFieldsRow(Nothing, aTarget, lEntryIndex, "Entry", CosemTypes.CosemDataTypes.Structure, Nothing)
                aData.Fields.AddFieldsRow(Nothing, lStructure, 0, lColumns(0), CosemTypes.CosemDataTypes.DATE_TIME, MeterBuffer.FormatTime(lEntry.TimeStamp))
                aData.Fields.AddFieldsRow(Nothing, lStructure, 1, lColumns(1), CosemTypes.CosemDataTypes.UNSIGNED, lEntry.Status.ToString(CultureInfo.InvariantCulture))
                For lValue As Integer = 0 To lEntry.Values.Length - 1
                    If aBuffer.IsEventBuffer Then
                        aData.Fields.AddFieldsRow(Nothing, lStructure, 2 + lValue, lColumns(2 + lValue), CosemTypes.CosemDataTypes.LONG_UNSIGNED, lEntry.Values(lValue))
                    Else
                        ' The register counts Wh; shown in kWh (multiplicator 0.001).
                        Dim lWh As Long = CLng(Math.Round(Double.Parse(lEntry.Values(lValue), CultureInfo.InvariantCulture) * 1000))
                        Dim lField As DeviceDescriptionDataSet.FieldsRow = aData.Fields.AddFieldsRow(Nothing, lStructure, 2 + lValue, lColumns(2 + lValue), CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, lWh.ToString(CultureInfo.InvariantCulture))
                        lField.FieldUnit = aBuffer.Channels(lValue).Unit
                        lField.FieldMultiplicator = 0.001
                    End If
                Next
                lEntryIndex += 1
            Next
        End Sub

        Private Shared Sub ClearChildren(ByVal aField As DeviceDescriptionDataSet.FieldsRow)
            For Each lChild As DeviceDescriptionDataSet.FieldsRow In aField.ChildFields.ToArray()
                ClearChildren(lChild)
                aField.Table.Rows.Remove(lChild)
            Next
        End Sub

        ''' <summary>Nothing, or why the meter refuses the range.</summary>
        Private Shared Function CheckRange(ByVal aFrom As DateTime?, ByVal aTo As DateTime?) As String
            If Not aFrom.HasValue OrElse Not aTo.HasValue Then Return "The device refused the range (no date and time)."
            If aTo.Value < aFrom.Value Then Return "The device refused the range (its end lies before its start)."
            Return Nothing
        End Function

        ''' <summary>A COSEM date-time octet string (hex: year, month, day, weekday, hour, minute, second ...) as local time, or Nothing.</summary>
        Public Shared Function ParseCosemDateTime(ByVal aField As DeviceDescriptionDataSet.FieldsRow) As DateTime?
            If aField Is Nothing OrElse aField.IsFieldValueNull() Then Return Nothing
            Dim lHex As String = aField.FieldValue
            If lHex.Length < 16 Then Return Nothing
            Try
                Dim lPart = Function(aStart As Integer, aLength As Integer) Integer.Parse(lHex.Substring(aStart, aLength), NumberStyles.HexNumber, CultureInfo.InvariantCulture)
                Return New DateTime(lPart(0, 4), lPart(4, 2), lPart(6, 2), lPart(10, 2), lPart(12, 2), lPart(14, 2))
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is ArgumentOutOfRangeException
                Return Nothing
            End Try
        End Function

#End Region

    End Class

End Namespace
