' Turns the key/value results of an M-Bus interface read into an aligned, multi-line text report
' stored in CommandMessage. No dialog is built or read back. The work happens when SetDlgData
' runs: it first lets the base class handle the data set, then calls SetOutString. SetOutString
' maps each known key to a resource header and sizes the header column from the keys present in
' KeyValueList. It then appends one line per present key. Coded values such as device type,
' installed state and encryption key status are turned into localized text by Select Case lookups,
' with "?" for any unmatched code.
Imports System.Text
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.dMAP.WPF

Public Class GuiCmdReadMBusInterface
    Inherits GuiCmdKeyValueReadWriteBase

#Region "Constructor"

    Public Sub New(ByRef aMainFrame As dMAP110,
        ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        Tracer.Name = Me.GetType().Name
    End Sub

#End Region ' Constructor

#Region "KeyValueReadWriteDlg"

    ''' <summary>
    ''' Returns Nothing, so no form is built for this command and its result is shown only as text.
    ''' </summary>
    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As Form
        Return Nothing
    End Function

    Protected Overrides Function SetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
        ' The base result is kept as the return value. SetOutString then rebuilds CommandMessage
        ' from the current key values, so it runs only after the base has processed the data set.
        SetDlgData = MyBase.SetDlgData(aDlg, CmdDataSet)
        SetOutString()
    End Function

    ''' <summary>
    ''' Nothing is read back from a dialog, so this always reports success.
    ''' </summary>
    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean
        Return True
    End Function

#End Region

#Region "Output-String-Formattation"

    Private Sub SetOutString()
        ' The key strings must match the names in KeyValueList exactly, since ContainsValue,
        ' GetValue and GetHeaderWidth all look values up by these names; ConfigId and ConfigId2
        ' share one header text.
        Dim headers As New Dictionary(Of String, String)
        headers.Add("ConfigId", My.Resources.IDS_EXTERNAL_DEVICE_CONFIGURATION)
        headers.Add("ConfigId2", My.Resources.IDS_EXTERNAL_DEVICE_CONFIGURATION)
        headers.Add("Address", My.Resources.IDS_PRIMARY_ADDRESS)
        headers.Add("SecondaryAddress", My.Resources.IDS_SECONDARY_ADDRESS)
        headers.Add("Identification", My.Resources.IDS_IDENTIFICATION_NUMBER)
        headers.Add("Manufacturer", My.Resources.IDS_MANUFACTURER_ID)
        headers.Add("Version", My.Resources.IDS_VERSION)
        headers.Add("DeviceType", My.Resources.IDS_DEVICE_TYPE)
        headers.Add("Status", My.Resources.IDS_STATUS)
        headers.Add("Alarm", My.Resources.IDS_ALARM)
        headers.Add("EncryptionKeyStatus", My.Resources.IDS_ENCRYPTION_KEY_STATUS)
        headers.Add("InstallledState", My.Resources.Installled_State)
        headers.Add("ConfigurationField", My.Resources.Configuration_Field)


        ' The width is that of the longest header among the keys actually present, so the value
        ' columns line up. For example, present headers of 7 and 12 characters give 12, and the
        ' shorter one is padded with 5 spaces.
        Dim headerwidth As Integer = GetHeaderWidth(headers)
        Dim sb As New StringBuilder
        ' The existing command message stays first, followed by a tab, so the first report line
        ' continues on the same line and each later one starts on its own line.
        sb.Append(Me.CommandMessage)
        sb.Append(vbTab)

        ' Lines appear in this fixed order, and a key that is absent from the result produces no
        ' line at all.
        If ContainsValue("ConfigId") Then sb.AppendLine(GetLine(headers("ConfigId"), headerwidth, GetConfigValue()))
        If ContainsValue("ConfigId2") Then sb.AppendLine(GetLine(headers("ConfigId2"), headerwidth, GetConfigValue2()))
        If ContainsValue("Address") Then sb.AppendLine(GetLine(headers("Address"), headerwidth, GetValue("Address")))
        ' The 0x prefix is added here for display only; the stored secondary address is not
        ' converted.
        If ContainsValue("SecondaryAddress") Then sb.AppendLine(GetLine(headers("SecondaryAddress"), headerwidth, "0x" & GetValue("SecondaryAddress")))
        If ContainsValue("Identification") Then sb.AppendLine(GetLine(headers("Identification"), headerwidth, GetIdentificationNumber()))
        If ContainsValue("Manufacturer") Then sb.AppendLine(GetLine(headers("Manufacturer"), headerwidth, GetManufacturerID()))
        If ContainsValue("Version") Then sb.AppendLine(GetLine(headers("Version"), headerwidth, GetValue("Version")))
        If ContainsValue("DeviceType") Then sb.AppendLine(GetLine(headers("DeviceType"), headerwidth, GetDeviceTypeValue()))
        If ContainsValue("Status") Then sb.AppendLine(GetLine(headers("Status"), headerwidth, GetValue("Status")))
        If ContainsValue("Alarm") Then sb.AppendLine(GetLine(headers("Alarm"), headerwidth, GetValue("Alarm")))
        If ContainsValue("EncryptionKeyStatus") Then sb.AppendLine(GetLine(headers("EncryptionKeyStatus"), headerwidth, GetEncryptionKeyStatusValue))
        If ContainsValue("InstallledState") Then sb.AppendLine(GetLine(headers("InstallledState"), headerwidth, GetInstallledStateValue))
        If ContainsValue("ConfigurationField") Then sb.AppendLine(GetLine(headers("ConfigurationField"), headerwidth, GetConfigurationField()))

        CommandMessage = sb.ToString
    End Sub

    Private Function GetHeaderWidth(ByVal aHeaders As Dictionary(Of String, String)) As Integer
        ' Starts at -1 so the first present header always wins; if none of the keys is in
        ' KeyValueList, the result stays -1.
        Dim width As Integer = -1
        For Each key In aHeaders.Keys
            If KeyValueList.Contains(key) Then
                If aHeaders(key).Length > width Then width = aHeaders(key).Length
            End If
        Next
        Return width
    End Function

    Private Function GetLine(ByVal aHeader As String, ByVal aHeaderWidth As Integer, ByVal aValue As String) As String
        ' Pads the header to the common width, then adds a space and a tab before the value. For
        ' example, width 12 and the 6-character header "Status" give "Status", 6 spaces, a space,
        ' a tab, then the value.
        Return String.Format("{0} {1}{2}", aHeader.PadRight(aHeaderWidth), vbTab, aValue)
    End Function

    Private Function GetConfigValue() As String
        Dim resultString As String = String.Empty
        Dim value As String = GetValue("ConfigId")
        Dim pos As Integer = 0
        ' Decodes the hex string of ConfigId into ASCII text starting at position 0; the decoded
        ' text comes back through resultString.
        ExtString.ConvertHexStreamToAsciiText(value, resultString, pos, False, False, False)
        Return resultString
    End Function

    Private Function GetConfigValue2() As String
        Dim resultString As String = String.Empty
        ' Unlike ConfigId, ConfigId2 is shown as stored, without hex decoding.
        resultString = GetValue("ConfigId2")
        Return resultString
    End Function

    Private Function GetManufacturerID() As String
        ' The raw manufacturer value is turned into its text form by ManufactuerIDUtility before
        ' display.
        Return ManufactuerIDUtility.GetManufacturerIDString(GetValue("Manufacturer"))
    End Function

    Private Function GetIdentificationNumber() As String
        Return GetValue("Identification")
    End Function

    Private Function GetConfigurationField() As String
        Return GetValue("ConfigurationField")
    End Function

    Private Function GetDeviceTypeValue() As String
        Dim result As String = "?"
        Dim value As String = GetValue("DeviceType")

        ' Codes are compared as exact strings, so a value such as "07" or " 7" matches no case and
        ' keeps the "?" default.
        Select Case value
            Case "0"
                result = MAPMessages.IDS_Other
            Case "1"
                result = MAPMessages.IDS_Oil
            Case "2"
                result = MAPMessages.IDS_Electricity
            Case "3"
                result = MAPMessages.IDS_IHU_GAS
            Case "4"
                result = MAPMessages.IDS_IHU_HEAT
            Case "5"
                result = MAPMessages.IDS_Steam
            Case "6"
                result = MAPMessages.IDS_Warm_water
            Case "7"
                result = MAPMessages.IDS_IHU_WATER
            Case "8"
                result = MAPMessages.IDS_Heat_cost_allocator
            Case "9"
                result = MAPMessages.IDS_Compressed_air
            Case "10"
                result = MAPMessages.IDS_Cooling_load_meter_outlet
            Case "11"
                result = MAPMessages.IDS_Cooling_load_meter_inlet
            Case "12"
                result = MAPMessages.IDS_Heat_inlet
            Case "13"
                result = MAPMessages.IDS_Heat_Cooling_load_meter
            Case "14"
                result = MAPMessages.IDS_Bus_System_component
            Case "15"
                result = MAPMessages.IDS_Unknown_medium
            ' Codes 16 to 20, like 26 to 31 below, all map to the same reserved text.
            Case "16", "17", "18", "19", "20"
                result = MAPMessages.IDS_RESERVED
            Case "21"
                result = MAPMessages.IDS_Hot_water
            Case "22"
                result = MAPMessages.IDS_Cold_water
            Case "23"
                result = MAPMessages.IDS_Dual_register_Water_meter
            Case "24"
                result = MAPMessages.IDS_Pressure
            Case "25"
                result = MAPMessages.IDS_AD_Converter
            Case "26", "27", "28", "29", "30", "31"
                result = MAPMessages.IDS_RESERVED
            Case Else
        End Select

        ' The raw code is always shown in parentheses before its text. For example, "7" gives "(7)
        ' " plus the water text, and an unmatched "40" gives "(40) ?".
        Return String.Format("({0}) {1}", value, result)
    End Function

    Private Function GetInstallledStateValue() As String
        Dim result As String = "?"
        Dim value As String = GetValue("InstallledState")

        ' Codes 0, 1 and 2 map to the three option texts in that order; any other value leaves
        ' "?".
        Select Case value
            Case "0"
                result = My.Resources.Installled_State_option1
            Case "1"
                result = My.Resources.Installled_State_option2
            Case "2"
                result = My.Resources.Installled_State_option3
            Case Else
        End Select

        ' Unlike the device type and key status lines, this one shows only the text, without the
        ' raw code.
        Return String.Format("{0}", result)
    End Function

    Private Function GetEncryptionKeyStatusValue() As String
        Dim result As String = "?"
        Dim value As String = GetValue("EncryptionKeyStatus")

        ' Codes 0 to 5 map to the key status texts; any other value stays "?".
        Select Case value
            Case "0"
                result = My.Resources.IDS_NO_ENCRYPTION_KEY
            Case "1"
                result = My.Resources.IDS_ENCRYPTION_KEY_SET
            Case "2"
                result = My.Resources.IDS_ENCRYPTION_KEY_TRANSFERRED
            Case "3"
                result = My.Resources.IDS_ENCRYPTION_KEY_SET_TRANSFERRED
            Case "4"
                result = My.Resources.IDS_ENCRYPTION_KEY_IN_USE
            Case "5"
                result = My.Resources.IDS_ENCRYPTION_KEY_ERROR
            Case Else
        End Select

        ' Uses the same "(code) text" form as the device type, so "3" gives "(3) " followed by the
        ' set-and-transferred text.
        Return String.Format("({0}) {1}", value, result)
    End Function

#End Region

End Class
