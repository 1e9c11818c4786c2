' Stand-in for the business layer's primary values adaption command (the layer that talks to real meters is not available here; see README): answers its XML requests from and to the simulated meter's state.
Imports System.Globalization
Imports System.Xml

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Primary values adaption (PrimaryValuesAdaption). The meter keeps the command's values under
    ''' its name, keyed "Parent/Child" for grouped ones (DisplayValue/PrimaryVoltage, PulseOutput1/State
    ''' ...). A read answers them as nested elements; a write stores what it sends after the meter's
    ''' checks: the ratios must be primary / secondary value of the meter's transformer data, the
    ''' primary voltage and current must lie within the meter's ranges and the loss resistances within
    ''' theirs. A refused request stores nothing.
    ''' </summary>
    Public Class MeterPrimaryValuesHandler
        Implements IMeterXmlCommandHandler

        Public Const COMMAND_NAME As String = "PrimaryValuesAdaption"

        ''' <summary>Range checks: key, minimum, maximum.</summary>
        Private Shared ReadOnly s_Ranges As Tuple(Of String, Double, Double)() = {
            Tuple.Create("DisplayValue/PrimaryVoltage", 1.0, 1200000.0),
            Tuple.Create("DisplayValue/PrimaryCurrent", 1.0, 100000.0),
            Tuple.Create("Losses/IronResistor", 1000.0, 9999999.0),
            Tuple.Create("Losses/CopperResistor", 0.001, 10.0)}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return String.Equals(aCommandName, COMMAND_NAME, StringComparison.Ordinal)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            If Not aMeter.HasValues(COMMAND_NAME) Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If
            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.Contains("WRITE") OrElse lType.Contains("SET") Then
                Dim lRefusal As String = CheckWrite(aMeter, aRequest)
                If lRefusal IsNot Nothing Then
                    aErrors.Add(New KeyValuePair(Of String, String)("MAP", BlController.RefusalText(lRefusal)))
                    Return
                End If
                For Each lValue As KeyValuePair(Of String, String) In aRequest
                    aMeter.SetValue(COMMAND_NAME, lValue.Key, lValue.Value)
                Next
            Else
                WriteValues(aMeter.GetValues(COMMAND_NAME), aContent)
            End If
        End Sub

        ''' <summary>The stored values, a group of "Parent/Child" keys as one parent element.</summary>
        Private Shared Sub WriteValues(ByVal aValues As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter)
            For Each lGroup As IGrouping(Of String, KeyValuePair(Of String, String)) In aValues.GroupBy(Function(v) If(v.Key.Contains("/"), v.Key.Substring(0, v.Key.IndexOf("/"c)), v.Key))
                Dim lFirst As KeyValuePair(Of String, String) = lGroup.First()
                If Not lFirst.Key.Contains("/") Then
                    WriteElement(aContent, lFirst.Key, lFirst.Value)
                Else
                    aContent.WriteStartElement(lGroup.Key)
                    For Each lValue As KeyValuePair(Of String, String) In lGroup
                        WriteElement(aContent, lValue.Key.Substring(lValue.Key.IndexOf("/"c) + 1), lValue.Value)
                    Next
                    aContent.WriteFullEndElement()
                End If
            Next
        End Sub

        Private Shared Sub WriteElement(ByVal aWriter As XmlWriter, ByVal aName As String, ByVal aValue As String)
            aWriter.WriteStartElement(aName)
            aWriter.WriteString(If(aValue, ""))
            aWriter.WriteFullEndElement()
        End Sub

        ''' <summary>Why the meter refuses the write, or Nothing.</summary>
        Private Shared Function CheckWrite(ByVal aMeter As SimulatedMeter, ByVal aRequest As List(Of KeyValuePair(Of String, String))) As String
            Dim lValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each lValue As KeyValuePair(Of String, String) In aMeter.GetValues(COMMAND_NAME)
                lValues(lValue.Key) = lValue.Value
            Next
            For Each lValue As KeyValuePair(Of String, String) In aRequest
                lValues(lValue.Key) = lValue.Value
            Next

            For Each lRange As Tuple(Of String, Double, Double) In s_Ranges
                Dim lNumber As Double = Number(lValues, lRange.Item1)
                If Double.IsNaN(lNumber) Then Return lRange.Item1 & ": a number is required"
                If lNumber < lRange.Item2 OrElse lNumber > lRange.Item3 Then
                    Return String.Format(CultureInfo.InvariantCulture, "{0}: {1} is outside {2}..{3}", lRange.Item1, lNumber, lRange.Item2, lRange.Item3)
                End If
            Next

            Dim lRatioRefusal As String = CheckRatio(lValues, "Voltage", 0.01)
            If lRatioRefusal Is Nothing Then lRatioRefusal = CheckRatio(lValues, "Current", 0.0001)
            Return lRatioRefusal
        End Function

        ''' <summary>The ratio of a quantity must be its primary value over its secondary value.</summary>
        Private Shared Function CheckRatio(ByVal aValues As Dictionary(Of String, String), ByVal aQuantity As String, ByVal aTolerance As Double) As String
            Dim lPrimary As Double = Number(aValues, "DisplayValue/Primary" & aQuantity)
            Dim lSecondary As Double = Number(aValues, "DisplayValue/Secondary" & aQuantity)
            Dim lRatio As Double = Number(aValues, "DisplayValue/" & aQuantity & "Ratio")
            If Double.IsNaN(lPrimary) OrElse Double.IsNaN(lSecondary) OrElse Double.IsNaN(lRatio) OrElse lSecondary = 0 Then Return Nothing
            If Math.Abs(lPrimary / lSecondary - lRatio) > aTolerance Then
                Return String.Format(CultureInfo.InvariantCulture, "{0}Ratio: {1} is not {2} / {3}", aQuantity, lRatio, lPrimary, lSecondary)
            End If
            Return Nothing
        End Function

        Private Shared Function Number(ByVal aValues As Dictionary(Of String, String), ByVal aKey As String) As Double
            Dim lText As String = Nothing
            Dim lNumber As Double
            If aValues.TryGetValue(aKey, lText) AndAlso CommandDefinitions.TryParseNumber(lText, lNumber) Then Return lNumber
            Return Double.NaN
        End Function

    End Class

End Namespace
