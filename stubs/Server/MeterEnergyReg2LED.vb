' Stand-in for the business layer's command choosing the register that drives the second LED (the layer that talks to real meters is not available here; see README): answers its XML requests from and to the simulated meter's state.
Imports System.Globalization
Imports System.Xml

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Register of the second LED (EnergyReg2LED). The meter keeps under the command's name
    ''' "Registers" (its energy registers, "code;type" entries separated by "|") and "MyValue"
    ''' (the code of the register driving the LED). A read answers the registers as
    ''' &lt;Registers&gt;&lt;Register&gt;&lt;Nr/&gt;&lt;Name/&gt;&lt;Type/&gt;&lt;/Register&gt;...
    ''' (Name "EnergyRegister,&lt;code&gt;.2"); a write takes MyValue, which must be one of the
    ''' combined energies (0 = A, 130 = R) or a register of the meter that is no summation register
    ''' (code 127...); a refused request stores nothing.
    ''' </summary>
    Public Class MeterEnergyReg2LEDHandler
        Implements IMeterXmlCommandHandler

        Public Const COMMAND_NAME As String = "EnergyReg2LED"
        Public Const REGISTERS As String = "Registers"
        Public Const LED_REGISTER As String = "MyValue"
        ''' <summary>Codes of the combined energies |+A|+|-A| and |+R|+|-R|, which every meter offers.</summary>
        Private Shared ReadOnly s_CombinedCodes As String() = {"0", "130"}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return String.Equals(aCommandName, COMMAND_NAME, StringComparison.Ordinal)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            If Not aMeter.KnowsCommand(COMMAND_NAME) Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If

            Dim lRegisters As List(Of String()) = ParseRegisters(aMeter.GetValue(COMMAND_NAME, REGISTERS))
            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.Contains("WRITE") OrElse lType.Contains("SET") Then
                Dim lCode As String = aRequest.Where(Function(v) v.Key = LED_REGISTER).Select(Function(v) v.Value.Trim()).FirstOrDefault()
                If lCode Is Nothing OrElse Not (s_CombinedCodes.Contains(lCode) OrElse lRegisters.Any(Function(r) r(0) = lCode AndAlso Not r(0).Contains("127"))) Then
                    aErrors.Add(New KeyValuePair(Of String, String)("MAP", String.Format(CultureInfo.InvariantCulture, "The device refused the value ({0}: no energy register {1}).", LED_REGISTER, lCode)))
                    Return
                End If
                aMeter.SetValue(COMMAND_NAME, LED_REGISTER, lCode)
            Else
                aContent.WriteStartElement(REGISTERS)
                For i As Integer = 0 To lRegisters.Count - 1
                    aContent.WriteStartElement("Register")
                    aContent.WriteElementString("Nr", i.ToString(CultureInfo.InvariantCulture))
                    aContent.WriteElementString("Name", "EnergyRegister," & lRegisters(i)(0) & ".2")
                    aContent.WriteElementString("Type", lRegisters(i)(1))
                    aContent.WriteEndElement()
                Next
                aContent.WriteFullEndElement()
            End If
        End Sub

        ''' <summary>The entries "code;type" of a list (malformed ones skipped).</summary>
        Private Shared Function ParseRegisters(ByVal aList As String) As List(Of String())
            Dim lRegisters As New List(Of String())
            For Each lEntry As String In If(aList, "").Split("|"c)
                Dim lParts As String() = lEntry.Split(";"c)
                Dim lCode As Integer
                If lParts.Length = 2 AndAlso Integer.TryParse(lParts(0), NumberStyles.None, CultureInfo.InvariantCulture, lCode) AndAlso lParts(1).Trim() <> "" Then
                    lRegisters.Add({lParts(0).Trim(), lParts(1).Trim()})
                End If
            Next
            Return lRegisters
        End Function

    End Class

End Namespace
