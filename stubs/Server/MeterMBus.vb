' Stand-in for the business layer's M-Bus configuration commands (the layer that talks to real meters is not available here; see README): answers their DataSet requests from and to the simulated meter's state.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' M-Bus device configuration MBusConfig1..4 as a key/value list. E355 meters keep their
    ''' sub-meter configuration (configuration ID, address, registers 1..4) under the command's
    ''' name plus "E355"; a register that is not in use, or has no VIFE, holds empty codes. A
    ''' write stores nothing unless every value is accepted.
    ''' </summary>
    Public Class MeterMBusConfigurationHandler
        Implements IMeterCommandHandler

        Private Const COMMAND_PREFIX As String = "MBusConfig"
        Private Const E355_SUFFIX As String = "E355"
        ''' <summary>Register keys (name + register number) that may be empty on an E355.</summary>
        Private Shared ReadOnly s_OptionalRegisterKeys As String() = {"DIF", "VIF", "VIFE", "Scaler"}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return aCommandName IsNot Nothing AndAlso aCommandName.Length = COMMAND_PREFIX.Length + 1 AndAlso
                aCommandName.StartsWith(COMMAND_PREFIX, StringComparison.Ordinal) AndAlso "1234".IndexOf(aCommandName(COMMAND_PREFIX.Length)) >= 0
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lCommandName As String = aCmdHeader.Command.CommandName
            Dim lIsE355 As Boolean = aMeter.ModelId.StartsWith(E355_SUFFIX, StringComparison.OrdinalIgnoreCase)
            Dim lStoreName As String = If(lIsE355, lCommandName & E355_SUFFIX, lCommandName)
            If Not aMeter.KnowsCommand(lStoreName) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(lCommandName))
                Return
            End If

            If MeterClock.IsWrite(aCommandType) Then
                Dim lValues As New List(Of KeyValuePair(Of String, String))
                Dim lData As CmdKeyValueDataSet = TryCast(aCmdData, CmdKeyValueDataSet)
                If lData IsNot Nothing Then
                    For Each lRow As CmdKeyValueDataSet.KeyValueListRow In lData.KeyValueList
                        lValues.Add(New KeyValuePair(Of String, String)(lRow.Key, If(lRow.IsValueNull(), "", lRow.Value)))
                    Next
                End If
                For Each lValue As KeyValuePair(Of String, String) In lValues
                    Dim lRefusal As String = CheckValue(aMeter, lStoreName, lIsE355, lValue.Key, lValue.Value)
                    If lRefusal IsNot Nothing Then
                        aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.RefusalText(lRefusal))
                        Return
                    End If
                Next
                For Each lValue As KeyValuePair(Of String, String) In lValues
                    aMeter.SetValue(lStoreName, lValue.Key, lValue.Value)
                Next
            Else
                Dim lData As New CmdKeyValueDataSet
                For Each lValue As KeyValuePair(Of String, String) In aMeter.GetValues(lStoreName)
                    lData.KeyValueList.AddKeyValueListRow(lValue.Key, lValue.Value)
                Next
                aCmdData = lData
            End If
        End Sub

        ''' <summary>Why the meter refuses a value, or Nothing when it takes it.</summary>
        Private Shared Function CheckValue(ByVal aMeter As SimulatedMeter, ByVal aStoreName As String, ByVal aIsE355 As Boolean, ByVal aKey As String, ByVal aValue As String) As String
            If String.IsNullOrEmpty(aValue) Then
                If aIsE355 AndAlso s_OptionalRegisterKeys.Any(Function(k) aKey.Length = k.Length + 1 AndAlso aKey.StartsWith(k, StringComparison.Ordinal)) Then Return Nothing
                Return aKey & ": a value is required"
            End If
            ' A value the meter holds as a number takes numbers only (the configuration ID is a
            ' hex stream of its characters, e.g. 6E63... for "nc...", not a number).
            Dim lNumber As Double
            If aKey <> "ConfigId" AndAlso CommandDefinitions.TryParseNumber(aMeter.GetValue(aStoreName, aKey), lNumber) AndAlso Not CommandDefinitions.TryParseNumber(aValue, lNumber) Then
                Return aKey & ": a number is required"
            End If
            Return Nothing
        End Function

    End Class

End Namespace
