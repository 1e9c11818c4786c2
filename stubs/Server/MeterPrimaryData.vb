' Stand-in for the business layer's primary data adaption command (the layer that talks to real meters is not available here; see README): answers its DataSet requests from and to the simulated meter's state.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Primary data adaption (PrimaryDataAdaption, header CmdHeaderPDADataSet). The meter keeps the
    ''' header's values under the command's name, one per ModelMapping LogicalID. A read puts them
    ''' into the header; a write stores the header's values after the meter's checks (transformer
    ''' ranges, the voltage ratio = primary / secondary voltage, pulse constants, register formats,
    ''' loss resistances, monitor units); a refused write stores nothing.
    ''' </summary>
    Public Class MeterPrimaryDataHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "PrimaryDataAdaption"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return COMMAND_NAME = aCommandName
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lHeader As CmdHeaderPDADataSet = TryCast(aCmdHeader, CmdHeaderPDADataSet)
            If Not aMeter.HasValues(COMMAND_NAME) OrElse lHeader Is Nothing Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(COMMAND_NAME))
                Return
            End If

            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.Contains("SET") OrElse lType.Contains("WRITE") Then
                Dim lValues As New Dictionary(Of String, String)(StringComparer.Ordinal)
                For Each lRow As CmdDataSet.ModelMappingRow In lHeader.ModelMapping.Rows
                    If Not lRow.IsNull("LogicalID") Then lValues(lRow.LogicalID) = If(lRow.IsNull("Value"), "", lRow.Value)
                Next
                Dim lRefusal As String = CheckWrite(lValues)
                If lRefusal IsNot Nothing Then
                    aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.RefusalText(lRefusal))
                    Return
                End If
                For Each lValue As KeyValuePair(Of String, String) In lValues
                    aMeter.SetValue(COMMAND_NAME, lValue.Key, lValue.Value)
                Next
            Else
                For Each lValue As KeyValuePair(Of String, String) In aMeter.GetValues(COMMAND_NAME)
                    lHeader.SetText(lValue.Key, lValue.Value)
                Next
            End If
        End Sub

        ''' <summary>Why the meter refuses the values, or Nothing.</summary>
        Private Shared Function CheckWrite(ByVal aValues As Dictionary(Of String, String)) As String
            Dim lRefusal As String = CheckRange(aValues, "PrimaryNominalVoltage", 1, 999999)
            If lRefusal Is Nothing Then lRefusal = CheckRange(aValues, "SecondaryVoltage", 57, 415)
            If lRefusal Is Nothing Then lRefusal = CheckRange(aValues, "PrimaryNominalCurrent", 0.1, 65000)
            If lRefusal IsNot Nothing Then Return lRefusal

            Dim lRatio As Double = Number(aValues, "VoltageTransformerRatio")
            Dim lExpected As Double = Math.Round(Number(aValues, "PrimaryNominalVoltage") / Number(aValues, "SecondaryVoltage"), 4)
            If Not Double.IsNaN(lRatio) AndAlso Math.Abs(lRatio - lExpected) > 0.0001 Then
                Return String.Format(CultureInfo.InvariantCulture, "VoltageTransformerRatio: {0} is not {1}", lRatio, lExpected)
            End If

            For Each lKey As String In aValues.Keys
                Dim lValue As Double = Number(aValues, lKey)
                If lKey.EndsWith(".PulsesPerPrimaryUnit", StringComparison.Ordinal) AndAlso (Double.IsNaN(lValue) OrElse lValue < 1 OrElse lValue > CmdHeaderPDADataSet.MAX_PULSE_CONSTANT) Then
                    Return lKey & ": a pulse constant from 1 to 862 is required"
                End If
                If lKey.EndsWith(".PrimaryScaler", StringComparison.Ordinal) AndAlso (Double.IsNaN(lValue) OrElse lValue < 1 OrElse lValue > 3) Then
                    Return lKey & ": W, kW or MW is required"
                End If
                If lKey.Contains("RegisterDigits") Then
                    ' A format byte: high nibble decimals, low nibble integer digits; 6 digits for demand, 8 for energy.
                    Dim lDigits As Integer = If(Double.IsNaN(lValue), -1, (CInt(lValue) \ 16) + (CInt(lValue) Mod 16))
                    If lDigits <> If(lKey.StartsWith("Demand", StringComparison.Ordinal), 6, 8) Then Return lKey & ": no register format"
                End If
            Next

            For Each lName As String In {"ActiveIronResistor", "ReactiveIronResistor"}
                If aValues.ContainsKey(lName) AndAlso Number(aValues, lName) <> 0 Then lRefusal = If(lRefusal, CheckRange(aValues, lName, 1000, 9999999))
            Next
            For Each lName As String In {"ActiveCopperResistor", "ReactiveCopperResistor"}
                If aValues.ContainsKey(lName) AndAlso Number(aValues, lName) <> 0 Then lRefusal = If(lRefusal, CheckRange(aValues, lName, 0.001, 10))
            Next
            Return lRefusal
        End Function

        Private Shared Function CheckRange(ByVal aValues As Dictionary(Of String, String), ByVal aKey As String, ByVal aMin As Double, ByVal aMax As Double) As String
            Dim lValue As Double = Number(aValues, aKey)
            If Double.IsNaN(lValue) Then Return aKey & ": a number is required"
            If lValue < aMin OrElse lValue > aMax Then Return String.Format(CultureInfo.InvariantCulture, "{0}: {1} is outside {2}..{3}", aKey, lValue, aMin, aMax)
            Return Nothing
        End Function

        Private Shared Function Number(ByVal aValues As Dictionary(Of String, String), ByVal aKey As String) As Double
            Dim lText As String = Nothing
            Dim lNumber As Double
            If aValues.TryGetValue(aKey, lText) AndAlso Double.TryParse(lText, NumberStyles.Float, CultureInfo.InvariantCulture, lNumber) Then Return lNumber
            Return Double.NaN
        End Function

    End Class

End Namespace
