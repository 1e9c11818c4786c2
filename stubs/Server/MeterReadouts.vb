' Stand-in for the business layer's readout handlers NORLANIA.dMAP110.Server (not available here; see README): register status, voltage-dip table, model-mapped values to the log and the phasor (vector) cockpit, answered from the simulated meter's state.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers the readout commands whose typed data sets the generic key/value answer can't
    ''' fill. Values come from the meter's state under the command name (MeterSimulation.xml);
    ''' the phasors are computed from the meter's clock.
    ''' </summary>
    Public Class MeterReadouts
        Implements IMeterCommandHandler

        Public Const CMD_REGISTER_STATUS As String = "RegisterStatus"
        Public Const CMD_DIP_TABLE As String = "ReadDIPTable"
        Public Const CMD_READ_TO_LOG As String = "ReadToLog"
        Public Const CMD_VECTOR As String = "ReadVector2"
        ''' <summary>Key of the status word (decimal or 0x-hex) of the register-status command.</summary>
        Public Const KEY_STATUS_VALUE As String = "StatusValue"
        ''' <summary>Model ID (attribute name after "DD.") under which the status word travels.</summary>
        Public Const STATUS_MODEL_ID As String = "RegisterStatus.2"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Select Case aCommandName
                Case CMD_REGISTER_STATUS, CMD_DIP_TABLE, CMD_READ_TO_LOG, CMD_VECTOR
                    Return True
            End Select
            Return False
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lName As String = aCmdHeader.Command.CommandName
            If Not aMeter.KnowsCommand(lName) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(lName))
                Return
            End If
            Select Case lName
                Case CMD_REGISTER_STATUS
                    ReadRegisterStatus(aMeter, aCmdHeader, aCmdData)
                Case CMD_DIP_TABLE
                    ReadDipTable(aMeter, aCmdHeader)
                Case CMD_READ_TO_LOG
                    ReadToLog(aMeter, aCmdHeader)
                Case CMD_VECTOR
                    aCmdData = ReadVectors(aMeter)
            End Select
        End Sub

        ''' <summary>
        ''' The status word as a device description: attribute DD.&lt;model ID&gt; with the value
        ''' in its first field; the header's model mapping row StatusValue names it.
        ''' </summary>
        Private Shared Sub ReadRegisterStatus(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet)
            Dim lText As String = If(aMeter.GetValue(CMD_REGISTER_STATUS, KEY_STATUS_VALUE), "0").Trim()
            Dim lValue As UInteger
            If lText.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
                If Not UInteger.TryParse(lText.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, lValue) Then lValue = 0UI
            ElseIf Not UInteger.TryParse(lText, NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then
                lValue = 0UI
            End If

            Dim lData As New DeviceDescriptionDataSet
            Dim lObject As DeviceDescriptionDataSet.ObjectsRow = lData.Objects.AddObjectsRow(1, "0-0:96.5.0.255", "DD.RegisterStatus")
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = lData.Attributes.AddAttributesRow(lObject, 2, "DD." & STATUS_MODEL_ID)
            lData.Fields.AddFieldsRow(lAttribute, Nothing, 0, "value", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, lValue.ToString(CultureInfo.InvariantCulture))
            lData.AcceptChanges()
            aCmdData = lData

            If aCmdHeader.ModelMapping.FindByLogicalID(KEY_STATUS_VALUE) Is Nothing Then
                aCmdHeader.ModelMapping.AddModelMappingRow(KEY_STATUS_VALUE, STATUS_MODEL_ID, "R", lValue.ToString(CultureInfo.InvariantCulture))
            End If
        End Sub

        ''' <summary>
        ''' Band names (Parameters ValueBands, DurationBands), the capture time and one model
        ''' mapping row DIP_&lt;row&gt;_&lt;column&gt; per counted cell.
        ''' </summary>
        Private Shared Sub ReadDipTable(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet)
            aCmdHeader.SetParameterValue("ValueBands", If(aMeter.GetValue(CMD_DIP_TABLE, "ValueBands"), ""))
            aCmdHeader.SetParameterValue("DurationBands", If(aMeter.GetValue(CMD_DIP_TABLE, "DurationBands"), ""))
            aCmdHeader.SetParameterValue("TimeStamp", aMeter.FormatClock())
            For Each lPair As KeyValuePair(Of String, String) In aMeter.GetValues(CMD_DIP_TABLE)
                If Not lPair.Key.StartsWith("DIP_", StringComparison.Ordinal) Then Continue For
                Dim lRow As CmdDataSet.ModelMappingRow = aCmdHeader.ModelMapping.FindByLogicalID(lPair.Key)
                If lRow Is Nothing Then
                    aCmdHeader.ModelMapping.AddModelMappingRow(lPair.Key, "DIPTable." & lPair.Key, "R", lPair.Value)
                Else
                    lRow.Value = lPair.Value
                End If
            Next
        End Sub

        ''' <summary>
        ''' One model mapping row per value of the command, the value as the device sends text
        ''' objects: hex digits of the ASCII characters.
        ''' </summary>
        Private Shared Sub ReadToLog(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet)
            For Each lPair As KeyValuePair(Of String, String) In aMeter.GetValues(CMD_READ_TO_LOG)
                Dim lHex As New System.Text.StringBuilder
                For Each lChar As Char In lPair.Value
                    lHex.Append(AscW(lChar).ToString("X2", CultureInfo.InvariantCulture))
                Next
                Dim lRow As CmdDataSet.ModelMappingRow = aCmdHeader.ModelMapping.FindByLogicalID(lPair.Key)
                If lRow Is Nothing Then
                    aCmdHeader.ModelMapping.AddModelMappingRow(lPair.Key, "DD." & lPair.Key, "R", lHex.ToString())
                Else
                    lRow.Value = lHex.ToString()
                End If
            Next
        End Sub

        ''' <summary>
        ''' The phasors at the meter's clock: nominal voltages and currents (values of the
        ''' command) with a small swing over the minute, currents lagging by the load angle.
        ''' </summary>
        Private Shared Function ReadVectors(ByVal aMeter As SimulatedMeter) As CmdVectorDataSet
            Dim lNow As DateTime = aMeter.Clock
            Dim lPhase As Double = 2.0 * Math.PI * (lNow.Second + lNow.Millisecond / 1000.0) / 60.0
            Dim lVoltage As Double = GetNumber(aMeter, "NominalVoltage", 230.0)
            Dim lCurrent As Double = GetNumber(aMeter, "NominalCurrent", 5.0)
            Dim lLoadAngle As Double = GetNumber(aMeter, "LoadAngle", 30.0)
            Dim lFrequency As Double = GetNumber(aMeter, "Frequency", 50.0)

            Dim lData As New CmdVectorDataSet
            For lIndex As Integer = 1 To 3
                Dim lSwing As Double = Math.Sin(lPhase + lIndex * 2.0 * Math.PI / 3.0)
                lData.Vectors.AddVectorsRow("U" & lIndex, Math.Round(lVoltage * (1.0 + 0.01 * lSwing), 2), "V")
                lData.Vectors.AddVectorsRow("I" & lIndex, Math.Round(lCurrent * (1.0 + 0.1 * lSwing), 3), "A")
                lData.Vectors.AddVectorsRow("Angle_I" & lIndex, Math.Round(NormalizeAngle((lIndex - 1) * 120.0 + lLoadAngle + 2.0 * lSwing), 1), ChrW(&HB0))
            Next
            lData.Vectors.AddVectorsRow("Angle_U2", 120.0, ChrW(&HB0))
            lData.Vectors.AddVectorsRow("Angle_U3", 240.0, ChrW(&HB0))
            lData.Vectors.AddVectorsRow("IN", Math.Round(lCurrent * 0.05 * (1.0 + Math.Cos(lPhase)), 3), "A")
            lData.Vectors.AddVectorsRow("Frequency", Math.Round(lFrequency + 0.02 * Math.Sin(lPhase), 3), "Hz")
            lData.Vectors.AddVectorsRow("U_Transformation_Factor", GetNumber(aMeter, "U_Transformation_Factor", 1.0), "")
            lData.Vectors.AddVectorsRow("I_Transformation_Factor", GetNumber(aMeter, "I_Transformation_Factor", 1.0), "")
            lData.AcceptChanges()
            Return lData
        End Function

        Private Shared Function NormalizeAngle(ByVal aAngle As Double) As Double
            Dim lAngle As Double = aAngle Mod 360.0
            If lAngle < 0 Then lAngle += 360.0
            Return lAngle
        End Function

        Private Shared Function GetNumber(ByVal aMeter As SimulatedMeter, ByVal aKey As String, ByVal aDefault As Double) As Double
            Dim lNumber As Double
            If Double.TryParse(aMeter.GetValue(CMD_VECTOR, aKey), NumberStyles.Float, CultureInfo.InvariantCulture, lNumber) Then Return lNumber
            Return aDefault
        End Function

    End Class

End Namespace
