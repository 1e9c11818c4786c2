' Stand-in for the business layer's special-event buffer read (part of the meter simulation, see README): the buffer and its header are generated from the simulated meter's clock.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers the special-event buffer read (GuiCmdReadSpecialEventBuffer, one READ_CMD): a device
    ''' description with the buffer object (attribute 2 mapped as "Buffer": field 0 the array of
    ''' events, one per capture period of the meter's event buffer, with time stamp, event code,
    ''' duration and the voltage of phase 1) and the header objects (last reset, number of events,
    ''' total duration). The header data set gets the header grid's column infos and the display
    ''' settings of the buffer's columns for the device model.
    ''' </summary>
    Public Class MeterSpecialEventBufferHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "SpecialEventBuffer"
        Public Const EVENT_CODE_LOGICAL_NAME As String = "0-0:96.11.5"
        Public Const DURATION_LOGICAL_NAME As String = "0-0:96.8.10"
        Public Const VOLTAGE_LOGICAL_NAME As String = "1-0:32.7.0"

        Private Const MODEL_BUFFER As String = "7_0_0_99_98_5.2"
        Private Const MODEL_LAST_RESET As String = "SEB_LastReset.2"
        Private Const MODEL_NUMBER_OF_EVENTS As String = "SEB_NumberOfEvents.2"
        Private Const MODEL_TOTAL_DURATION As String = "SEB_TotalDuration.2"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return aCommandName = COMMAND_NAME
        End Function

        ''' <summary>The duration of the event at a time: 1 s to about 15 minutes, from the time.</summary>
        Public Shared Function DurationSeconds(ByVal aTime As DateTime) As Integer
            Return CInt(((aTime.Ticks \ TimeSpan.TicksPerHour) * 7919L) Mod 900L) + 1
        End Function

        ''' <summary>The voltage of phase 1 during the event (a sag below 230 V), from the time.</summary>
        Public Shared Function VoltageAt(ByVal aTime As DateTime) As Integer
            Return 230 - CInt(((aTime.Ticks \ TimeSpan.TicksPerHour) * 31L) Mod 60L)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lHeader As CmdHeaderReadSpecialEventHeaderDataSet = TryCast(aCmdHeader, CmdHeaderReadSpecialEventHeaderDataSet)
            If lHeader Is Nothing Then
                aCmdHeader.Errors.AddErrorsRow("READERROR", "", BlController.UnknownCommandText(COMMAND_NAME))
                Return
            End If

            Dim lBuffer As MeterBuffer = MeterBuffer.ForCommand(aMeter, COMMAND_NAME)
            Dim lEntries As List(Of MeterBufferEntry) = lBuffer.GetEntries(aMeter, Nothing, Nothing)
            Dim lData As New DeviceDescriptionDataSet()

            ' The buffer: one structure per event.
            Dim lProfile As DeviceDescriptionDataSet.ObjectsRow = lData.Objects.AddObjectsRow(7, "0-0:99.98.5", COMMAND_NAME)
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = lData.Attributes.AddAttributesRow(lProfile, 2, "DD." & MODEL_BUFFER, "buffer")
            Dim lArray As DeviceDescriptionDataSet.FieldsRow = lData.Fields.AddFieldsRow(lAttribute, Nothing, 0, "Buffer", CosemTypes.CosemDataTypes.Array, Nothing)
            Dim lIndex As Integer = 0
            For Each lEntry As MeterBufferEntry In lEntries
                Dim lStructure As DeviceDescriptionDataSet.FieldsRow = lData.Fields.AddFieldsRow(Nothing, lArray, lIndex, "Entry", CosemTypes.CosemDataTypes.Structure, Nothing)
                lData.Fields.AddFieldsRow(Nothing, lStructure, 0, MeterProfileBufferHandler.TIME_STAMP_LOGICAL_NAME & ";2", CosemTypes.CosemDataTypes.DATE_TIME, MeterBuffer.FormatTime(lEntry.TimeStamp))
                lData.Fields.AddFieldsRow(Nothing, lStructure, 1, EVENT_CODE_LOGICAL_NAME & ";2", CosemTypes.CosemDataTypes.LONG_UNSIGNED, lEntry.Values(0))
                lData.Fields.AddFieldsRow(Nothing, lStructure, 2, DURATION_LOGICAL_NAME & ";2", CosemTypes.CosemDataTypes.int_32, DurationSeconds(lEntry.TimeStamp).ToString(CultureInfo.InvariantCulture))
                Dim lVoltage As DeviceDescriptionDataSet.FieldsRow = lData.Fields.AddFieldsRow(Nothing, lStructure, 3, VOLTAGE_LOGICAL_NAME & ";2", CosemTypes.CosemDataTypes.LONG_UNSIGNED, VoltageAt(lEntry.TimeStamp).ToString(CultureInfo.InvariantCulture))
                lVoltage.FieldUnit = "V"
                lIndex += 1
            Next
            For Each lColumn As String In {MeterProfileBufferHandler.TIME_STAMP_LOGICAL_NAME, EVENT_CODE_LOGICAL_NAME, DURATION_LOGICAL_NAME, VOLTAGE_LOGICAL_NAME}
                If lData.Objects.FindByObjectLogicalName(lColumn) Is Nothing Then
                    lData.Objects.AddObjectsRow(If(lColumn = MeterProfileBufferHandler.TIME_STAMP_LOGICAL_NAME, 8, If(lColumn.StartsWith("1-", StringComparison.Ordinal), 3, 1)), lColumn, lColumn)
                End If
            Next

            ' The header: last reset (the capture before the oldest event), number and total duration of the events.
            Dim lReset As DateTime = If(lEntries.Count > 0, lEntries(0).TimeStamp.Subtract(lBuffer.CapturePeriod), aMeter.Clock)
            AddHeaderValue(lData, MODEL_LAST_RESET, "0-0:96.2.5", CosemTypes.CosemDataTypes.DATE_TIME, ToCosemDateTime(lReset))
            AddHeaderValue(lData, MODEL_NUMBER_OF_EVENTS, "0-0:96.15.5", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, lEntries.Count.ToString(CultureInfo.InvariantCulture))
            AddHeaderValue(lData, MODEL_TOTAL_DURATION, "0-0:96.8.11", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, lEntries.Sum(Function(e) CLng(DurationSeconds(e.TimeStamp))).ToString(CultureInfo.InvariantCulture))
            lHeader.SetColumnInfo(1, MODEL_LAST_RESET, "SEB_LAST_RESET", "ValidTimestamp")
            lHeader.SetColumnInfo(2, MODEL_NUMBER_OF_EVENTS, "SEB_NUMBER_OF_EVENTS", "Number")
            lHeader.SetColumnInfo(3, MODEL_TOTAL_DURATION, "SEB_TOTAL_DURATION", "Duration")

            ' How the buffer's columns are shown on this device model.
            lHeader.SetParameterValue("LN" & EVENT_CODE_LOGICAL_NAME & "_1.Color", "LightSalmon")
            lHeader.SetParameterValue("LN" & DURATION_LOGICAL_NAME & "_1.Format", "Duration")
            lHeader.SetParameterValue("LN" & DURATION_LOGICAL_NAME & "_1.Substitution", "SEB_DURATION")

            Dim lMapping As CmdDataSet.ModelMappingRow = lHeader.ModelMapping.FindByLogicalID("Buffer")
            If lMapping Is Nothing Then
                lHeader.ModelMapping.AddModelMappingRow("Buffer", MODEL_BUFFER, "R", "")
            Else
                lMapping.ModelID = MODEL_BUFFER
            End If
            lHeader.InitializeModelObjectMappings(lData)
            aCmdData = lData
        End Sub

        Private Shared Sub AddHeaderValue(ByVal aData As DeviceDescriptionDataSet, ByVal aModelId As String, ByVal aLogicalName As String, ByVal aType As CosemTypes.CosemDataTypes, ByVal aValue As String)
            Dim lObject As DeviceDescriptionDataSet.ObjectsRow = aData.Objects.AddObjectsRow(If(aType = CosemTypes.CosemDataTypes.DATE_TIME, 1, 3), aLogicalName, aModelId)
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aData.Attributes.AddAttributesRow(lObject, 2, "DD." & aModelId, "value")
            aData.Fields.AddFieldsRow(lAttribute, Nothing, 0, aLogicalName, aType, aValue)
        End Sub

        ''' <summary>A COSEM date-time (12 bytes, hex): date, time, deviation not specified, status 0.</summary>
        Private Shared Function ToCosemDateTime(ByVal aTime As DateTime) As String
            Dim lBytes As Byte() = {CByte(aTime.Year >> 8), CByte(aTime.Year And &HFF), CByte(aTime.Month), CByte(aTime.Day), CByte(If(aTime.DayOfWeek = DayOfWeek.Sunday, 7, CInt(aTime.DayOfWeek))),
                                    CByte(aTime.Hour), CByte(aTime.Minute), CByte(aTime.Second), 0, &H80, 0, 0}
            Return DlmsDateTimeBase.BytesToHex(lBytes)
        End Function

    End Class

End Namespace
