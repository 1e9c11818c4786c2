' Stand-in for the business layer's communication-unit commands (part of the meter simulation, see README): the unit's settings (key/value state seeded from MeterSimulation.xml), the GSM cell scan and the SMS test of the unit's modem, answered from the simulated meter's state.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Xml
Imports NORLANIA.dMAP110.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The settings of the communication unit (the settings dialogs' commands): a read answers
    ''' every value the unit holds for the command as key/value list; a write stores the values it
    ''' sends after checking all of them (a refused value stores nothing). The unit keeps strings
    ''' (init strings, APN, user names ...) that may be empty, numbers, switches (True/False) and
    ''' IP addresses; a value must keep the kind of the value it replaces.
    ''' </summary>
    Public Class MeterCommunicationUnitSettingsHandler
        Implements IMeterCommandHandler

        ''' <summary>The commands this handler answers.</summary>
        Private Shared ReadOnly s_Commands As New HashSet(Of String)(StringComparer.Ordinal) From {
            "CUSettingsModem", "CUSettingsADP", "CUSettingsGeneral", "CUSettingsTcpIp", "CUInitStrings",
            "ADxGSettingsGeneral", "ADxGSettingsGSMModem", "ADxGSettingsGPRSModem"}

        Private Shared ReadOnly s_IpAddress As New Regex("^(25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9]?[0-9])(\.(25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9]?[0-9])){3}$")
        Private Shared ReadOnly s_Integer As New Regex("^-?[0-9]+$")

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return s_Commands.Contains(aCommandName)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lCommandName As String = aCmdHeader.Command.CommandName
            If Not aMeter.KnowsCommand(lCommandName) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(lCommandName))
                Return
            End If
            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.Contains("WRITE") OrElse lType.Contains("SET") OrElse lType.Contains("EXECUTE") Then
                Dim lRefusal As String = Write(aMeter, lCommandName, TryCast(aCmdData, CmdKeyValueDataSet))
                If lRefusal IsNot Nothing Then
                    aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.RefusalText(lRefusal))
                End If
            Else
                Dim lData As New CmdKeyValueDataSet
                For Each lValue As KeyValuePair(Of String, String) In aMeter.GetValues(lCommandName)
                    lData.KeyValueList.AddKeyValueListRow(lValue.Key, If(lValue.Value, ""))
                Next
                lData.AcceptChanges()
                aCmdData = lData
            End If
        End Sub

        Private Shared Function Write(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aData As CmdKeyValueDataSet) As String
            If aData Is Nothing Then Return "no settings sent"
            Dim lValues As New List(Of KeyValuePair(Of String, String))
            For Each lRow As CmdKeyValueDataSet.KeyValueListRow In aData.KeyValueList
                If lRow.RowState = DataRowState.Deleted Then Continue For
                lValues.Add(New KeyValuePair(Of String, String)(lRow.Key, If(lRow.IsValueNull(), "", lRow.Value)))
            Next
            For Each lValue As KeyValuePair(Of String, String) In lValues
                Dim lRefusal As String = CheckValue(lValue.Key, lValue.Value, aMeter.GetValue(aCommandName, lValue.Key))
                If lRefusal IsNot Nothing Then Return lRefusal
            Next
            For Each lValue As KeyValuePair(Of String, String) In lValues
                aMeter.SetValue(aCommandName, lValue.Key, lValue.Value)
            Next
            Return Nothing
        End Function

        ''' <summary>Why the unit refuses aValue for aKey (aCurrent: the value it holds), or Nothing.</summary>
        Public Shared Function CheckValue(ByVal aKey As String, ByVal aValue As String, ByVal aCurrent As String) As String
            Dim lCurrent As String = If(aCurrent, "")
            ' The unit's character set has no control characters and no '%'.
            If aValue.Any(Function(c) Char.IsControl(c) OrElse c = "%"c) Then Return aKey & ": character not allowed"
            If s_IpAddress.IsMatch(lCurrent) Then
                If Not s_IpAddress.IsMatch(aValue) Then Return aKey & ": no IP address"
            ElseIf lCurrent = Boolean.TrueString OrElse lCurrent = Boolean.FalseString Then
                If aValue <> Boolean.TrueString AndAlso aValue <> Boolean.FalseString Then Return aKey & ": True or False is required"
            ElseIf s_Integer.IsMatch(lCurrent) Then
                If Not s_Integer.IsMatch(aValue) Then Return aKey & ": a number is required"
            End If
            Return Nothing
        End Function

    End Class

    ''' <summary>
    ''' GSM installation (CU_GSMInstallation): every request is one scan of the cells the modem
    ''' sees. The cells are the meter's values "Cell&lt;n&gt;" = "PLMN;level" (n 0 = the serving
    ''' cell, 1..10 neighbours, level in dBm); each scan answers each cell's level moved by a
    ''' fading that changes from scan to scan (value "ScanCount"), so a cell's bar moves while the
    ''' scan runs. Answer: one element Cell&lt;n&gt; per cell with attributes plmn and rssi.
    ''' </summary>
    Public Class MeterGsmInstallationHandler
        Implements IMeterXmlCommandHandler

        Public Const CMD_GSM_INSTALLATION As String = "CU_GSMInstallation"
        Public Const MAX_CELLS As Integer = 11
        ''' <summary>Weakest and strongest level a GSM modem reports (dBm).</summary>
        Public Const RSSI_MIN As Integer = -113
        Public Const RSSI_MAX As Integer = -51

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return String.Equals(aCommandName, CMD_GSM_INSTALLATION, StringComparison.Ordinal)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            If Not aMeter.KnowsCommand(CMD_GSM_INSTALLATION) Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If
            Dim lScan As Integer = 0
            Integer.TryParse(aMeter.GetValue(CMD_GSM_INSTALLATION, "ScanCount"), NumberStyles.Integer, CultureInfo.InvariantCulture, lScan)
            lScan += 1
            aMeter.SetValue(CMD_GSM_INSTALLATION, "ScanCount", lScan.ToString(CultureInfo.InvariantCulture))

            For lCell As Integer = 0 To MAX_CELLS - 1
                Dim lPlmn As String = Nothing
                Dim lLevel As Integer
                If Not TryParseCell(aMeter.GetValue(CMD_GSM_INSTALLATION, "Cell" & lCell.ToString(CultureInfo.InvariantCulture)), lPlmn, lLevel) Then Continue For
                aContent.WriteStartElement("Cell" & lCell.ToString(CultureInfo.InvariantCulture))
                aContent.WriteAttributeString("plmn", lPlmn)
                aContent.WriteAttributeString("rssi", ScanLevel(lLevel, lCell, lScan).ToString(CultureInfo.InvariantCulture))
                aContent.WriteEndElement()
            Next
        End Sub

        ''' <summary>"PLMN;level" with a numeric PLMN (mobile country and network code) and a level in dBm.</summary>
        Public Shared Function TryParseCell(ByVal aValue As String, ByRef aPlmn As String, ByRef aLevel As Integer) As Boolean
            If String.IsNullOrEmpty(aValue) Then Return False
            Dim lParts As String() = aValue.Split(";"c)
            If lParts.Length <> 2 OrElse Not Regex.IsMatch(lParts(0).Trim(), "^[0-9]{5,6}$") Then Return False
            If Not Integer.TryParse(lParts(1).Trim(), NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, aLevel) Then Return False
            aPlmn = lParts(0).Trim()
            Return True
        End Function

        ''' <summary>
        ''' The level of a cell at scan aScan: its level plus a fading of up to ±6 dB that follows
        ''' a different phase for every cell, kept inside what a modem can report.
        ''' </summary>
        Public Shared Function ScanLevel(ByVal aLevel As Integer, ByVal aCell As Integer, ByVal aScan As Integer) As Integer
            Dim lFading As Integer = CInt(Math.Round(6.0 * Math.Sin(aScan * 0.9 + aCell * 1.7)))
            Return Math.Max(RSSI_MIN, Math.Min(RSSI_MAX, aLevel + lFading))
        End Function

    End Class

    ''' <summary>
    ''' SMS test (SMSTest): a read answers SmsControl (hex, bit 0 = SMS enabled) and SmsStatus
    ''' (0 failed, 1 sent, 2 modem busy, 3 processing); a write hands the modem the test message
    ''' TestMessageString "+CMGS=&lt;number&gt;&lt;0D&gt;&lt;text&gt;&lt;1A&gt;". A message the modem
    ''' takes is processing for the next "SendPolls" status reads, then sent; one to a number
    ''' that is no phone number fails. The unit refuses the write while SMS is disabled or a
    ''' message is still processing (busy).
    ''' </summary>
    Public Class MeterSmsTestHandler
        Implements IMeterXmlCommandHandler

        Public Const CMD_SMS_TEST As String = "SMSTest"
        Public Const STATUS_FAILED As String = "0"
        Public Const STATUS_SENT As String = "1"
        Public Const STATUS_BUSY As String = "2"
        Public Const STATUS_PROCESSING As String = "3"

        Private Shared ReadOnly s_Message As New Regex("^\+CMGS=(?<number>[^<]*)<0D>(?<text>.*)<1A>$", RegexOptions.Singleline)

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return String.Equals(aCommandName, CMD_SMS_TEST, StringComparison.Ordinal)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            If Not aMeter.KnowsCommand(CMD_SMS_TEST) Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If
            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.Contains("WRITE") OrElse lType.Contains("SET") OrElse lType.Contains("EXECUTE") Then
                Dim lRefusal As String = Send(aMeter, aRequest)
                If lRefusal IsNot Nothing Then
                    aErrors.Add(New KeyValuePair(Of String, String)("MAP", BlController.RefusalText(lRefusal)))
                    Return
                End If
            Else
                PollStatus(aMeter)
            End If
            aContent.WriteElementString("SmsControl", If(aMeter.GetValue(CMD_SMS_TEST, "SmsControl"), "0"))
            aContent.WriteElementString("SmsStatus", If(aMeter.GetValue(CMD_SMS_TEST, "SmsStatus"), STATUS_FAILED))
        End Sub

        Public Shared Function IsEnabled(ByVal aMeter As SimulatedMeter) As Boolean
            Dim lControl As Integer
            Return Integer.TryParse(aMeter.GetValue(CMD_SMS_TEST, "SmsControl"), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lControl) AndAlso (lControl And 1) = 1
        End Function

        ''' <summary>Takes a test message; returns why the unit refuses it, or Nothing.</summary>
        Private Shared Function Send(ByVal aMeter As SimulatedMeter, ByVal aRequest As List(Of KeyValuePair(Of String, String))) As String
            If Not IsEnabled(aMeter) Then Return "SMS is disabled"
            If aMeter.GetValue(CMD_SMS_TEST, "SmsStatus") = STATUS_PROCESSING Then
                aMeter.SetValue(CMD_SMS_TEST, "SmsStatus", STATUS_BUSY)
                aMeter.SetValue(CMD_SMS_TEST, "PendingPolls", "0")
                Return "the modem is busy with the last message"
            End If
            Dim lMessage As String = aRequest.Where(Function(p) p.Key.EndsWith("TestMessageString", StringComparison.Ordinal)).Select(Function(p) p.Value).FirstOrDefault()
            Dim lMatch As Match = s_Message.Match(If(lMessage, ""))
            If Not lMatch.Success Then Return "TestMessageString: no message command"
            aMeter.SetValue(CMD_SMS_TEST, "LastNumber", lMatch.Groups("number").Value)
            aMeter.SetValue(CMD_SMS_TEST, "LastText", lMatch.Groups("text").Value)
            If IsPhoneNumber(lMatch.Groups("number").Value) Then
                aMeter.SetValue(CMD_SMS_TEST, "SmsStatus", STATUS_PROCESSING)
                aMeter.SetValue(CMD_SMS_TEST, "PendingPolls", If(aMeter.GetValue(CMD_SMS_TEST, "SendPolls"), "1"))
            Else
                aMeter.SetValue(CMD_SMS_TEST, "SmsStatus", STATUS_FAILED)
                aMeter.SetValue(CMD_SMS_TEST, "PendingPolls", "0")
            End If
            Return Nothing
        End Function

        ''' <summary>A status read: a processing message moves on towards sent.</summary>
        Private Shared Sub PollStatus(ByVal aMeter As SimulatedMeter)
            Dim lStatus As String = aMeter.GetValue(CMD_SMS_TEST, "SmsStatus")
            If lStatus <> STATUS_PROCESSING AndAlso lStatus <> STATUS_BUSY Then Return
            Dim lPending As Integer
            Integer.TryParse(aMeter.GetValue(CMD_SMS_TEST, "PendingPolls"), NumberStyles.Integer, CultureInfo.InvariantCulture, lPending)
            If lPending > 0 Then
                aMeter.SetValue(CMD_SMS_TEST, "PendingPolls", (lPending - 1).ToString(CultureInfo.InvariantCulture))
                If lStatus = STATUS_BUSY Then aMeter.SetValue(CMD_SMS_TEST, "SmsStatus", STATUS_PROCESSING)
            Else
                aMeter.SetValue(CMD_SMS_TEST, "SmsStatus", STATUS_SENT)
            End If
        End Sub

        ''' <summary>An international or national number: optional "+", then 3 to 20 digits.</summary>
        Public Shared Function IsPhoneNumber(ByVal aNumber As String) As Boolean
            Return Regex.IsMatch(If(aNumber, ""), "^\+?[0-9]{3,20}$")
        End Function

    End Class

End Namespace
