' Turns a modem-information reply into display text instead of showing a dialog. SetDlgData takes
' the key-value table out of the command data and keeps it in a field. When a table is present, it
' calls SetOutputString, which appends one tab-separated name/value line per entry to
' CommandMessage. Values are formatted per key: IP addresses are normalised, several state codes
' are mapped to resource texts by helpers that read the same stored table, and all other values
' are trimmed.
Imports NORLANIA.dMAP110.Common
Public Class GuiCmdModemInformationE36C
    Inherits GuiCmdKeyValueReadWriteBase


    ''' <summary>
    ''' Key-value table of the current reply, set by SetDlgData. SetOutputString and the text
    ''' helpers read it without a null check, so they may only run after SetDlgData has found a
    ''' table.
    ''' </summary>
    Private m_cmdValueKeyValue As CmdKeyValueDataSet.KeyValueListDataTable = Nothing

    Public Sub New(ByRef aMainFrame As NORLANIA.dMAP110.Client.Forms.dMAP110, _
         ByVal aCommandName As String, _
         ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

    End Sub

    ''' <summary>
    ''' Returns no form for this command; the reply is rendered as text in SetDlgData.
    ''' </summary>
    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form
        Return Nothing
    End Function

    ''' <summary>
    ''' Nothing is read back from a dialog, so this always reports success.
    ''' </summary>
    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Returns Nothing for a missing data set. Any other data set must be a CmdKeyValueDataSet,
    ''' otherwise the CType cast throws InvalidCastException.
    ''' </summary>
    Protected ReadOnly Property KeyValueList(Optional ByVal ACmdData As System.Data.DataSet = Nothing) As CmdKeyValueDataSet.KeyValueListDataTable
        Get
            If Not IsNothing(ACmdData) Then
                Return CType(ACmdData, CmdKeyValueDataSet).KeyValueList
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reads the table from the inherited CmdData, not from the CmdDataSet argument. A missing
    ''' table leaves CommandMessage unchanged and still returns True. Any exception, such as a
    ''' failed cast in KeyValueList, is caught and turned into False.
    ''' </summary>
    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Try
            Trace("SetDlgData")
            m_cmdValueKeyValue = KeyValueList(CmdData)

            If Not IsNothing(m_cmdValueKeyValue) Then
                SetOutputString()
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Keeps the existing CommandMessage as a prefix, followed by a tab. Then, for each row, it
    ''' adds the parameter text, a tab and the formatted value, ending with a line break. For
    ''' example, a parameter text "Name=$Signal" with value " 17 " gives the line
    ''' "Signal&lt;tab&gt;17".
    ''' </summary>
    Private Sub SetOutputString()

        Dim aOutputString As New System.Text.StringBuilder
        aOutputString.Append(CommandMessage)
        aOutputString.Append(ControlChars.Tab)

        For x As Integer = 0 To m_cmdValueKeyValue.Count - 1
            ' Strips every "Name=" and every "$" from the parameter text to leave the display
            ' name.
            aOutputString.Append(m_cmdValueKeyValue.GetParameter(m_cmdValueKeyValue.ToArray(x).Key).Replace("Name=", String.Empty).Replace("$", String.Empty))

            aOutputString.Append(ControlChars.Tab)

            ' Keys are matched by substring in this order, so a key containing several of the
            ' markers takes the first branch. The state helpers look up their value under their
            ' own fixed key, not under the key matched here.
            If m_cmdValueKeyValue.ToArray(x).Key.Contains("IP_ADDRESS") Then
                aOutputString.AppendLine(GetIPAddressFromText(m_cmdValueKeyValue.GetValue(m_cmdValueKeyValue.ToArray(x).Key)))
            ElseIf m_cmdValueKeyValue.ToArray(x).Key.Contains("MODEMState") Then
                aOutputString.AppendLine(GetModemStateText())
            ElseIf m_cmdValueKeyValue.ToArray(x).Key.Contains("LoggedNetworkType") Then
                aOutputString.AppendLine(GetCurrentAccessTechnologyText())
            ElseIf m_cmdValueKeyValue.ToArray(x).Key.Contains("SIMState") Then
                aOutputString.AppendLine(GetSimStateText())
            ElseIf m_cmdValueKeyValue.ToArray(x).Key.Contains("PINState") Then
                aOutputString.AppendLine(GetPinStateText())
            Else
                aOutputString.AppendLine(m_cmdValueKeyValue.GetValue(m_cmdValueKeyValue.ToArray(x).Key).Trim)
            End If

        Next

        CommandMessage = aOutputString.ToString

    End Sub

    ''' <summary>
    ''' Returns the address in the canonical form produced by IPAddress; for example,
    ''' "FE80:0000:0000:0000:0000:0000:0000:0001" becomes "fe80::1". Null, empty or unparsable text
    ''' gives an empty string.
    ''' </summary>
    Private Function GetIPAddressFromText(ByVal aIPAddress As String) As String

        Dim aResult As String = String.Empty
        If Not String.IsNullOrEmpty(aIPAddress) Then
            Dim aAddress As System.Net.IPAddress = Nothing
            If System.Net.IPAddress.TryParse(aIPAddress, aAddress) Then
                Return aAddress.ToString
            End If
        End If

        Return aResult

    End Function
    ''' <summary>
    ''' Maps modem state codes 0 to 6 and 255 to resource texts; any other code yields an empty
    ''' string.
    ''' </summary>
    Private Function GetModemStateText() As String
        Dim aResult As String = String.Empty

        Select Case m_cmdValueKeyValue.GetValue("MODEMState")
            Case "0"
                aResult = My.Resources.IDS_MODEM_STATE_STATE_0
            Case "1"
                aResult = My.Resources.IDS_MODEM_STATE_STATE_1
            Case "2"
                aResult = My.Resources.IDS_MODEM_STATE_STATE_2
            Case "3"
                aResult = My.Resources.IDS_MODEM_STATE_STATE_3
            Case "4"
                aResult = My.Resources.IDS_MODEM_STATE_STATE_4
            Case "5"
                aResult = My.Resources.IDS_MODEM_STATE_STATE_5
            Case "6"
                aResult = My.Resources.IDS_MODEM_STATE_STATE_6
            Case "255"
                aResult = My.Resources.IDS_MODEM_STATE_STATE_255
        End Select

        Return aResult

    End Function

    ''' <summary>
    ''' Maps network type codes 0 to 5 to resource texts; any other code yields an empty string.
    ''' </summary>
    Private Function GetCurrentAccessTechnologyText() As String
        Dim aResult As String = String.Empty
        Select Case m_cmdValueKeyValue.GetValue("LoggedNetworkType")
            Case "0"
                aResult = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_0
            Case "1"
                aResult = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_1
            Case "2"
                aResult = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_2
            Case "3"
                aResult = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_3
            Case "4"
                aResult = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_4
            Case "5"
                aResult = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_5
        End Select

        Return aResult

    End Function
    ''' <summary>
    ''' Maps SIM state codes 0 to 15 and 255 to resource texts; any other code yields an empty
    ''' string.
    ''' </summary>
    Private Function GetSimStateText() As String
        Dim aResult As String = String.Empty
        Select Case m_cmdValueKeyValue.GetValue("SIMState")
            Case "0"
                aResult = My.Resources.IDS_SIM_STATE_STATE_0
            Case "1"
                aResult = My.Resources.IDS_SIM_STATE_STATE_1
            Case "2"
                aResult = My.Resources.IDS_SIM_STATE_STATE_2
            Case "3"
                aResult = My.Resources.IDS_SIM_STATE_STATE_3
            Case "4"
                aResult = My.Resources.IDS_SIM_STATE_STATE_4
            Case "5"
                aResult = My.Resources.IDS_SIM_STATE_STATE_5
            Case "6"
                aResult = My.Resources.IDS_SIM_STATE_STATE_6
            Case "7"
                aResult = My.Resources.IDS_SIM_STATE_STATE_7
            Case "8"
                aResult = My.Resources.IDS_SIM_STATE_STATE_8
            Case "9"
                aResult = My.Resources.IDS_SIM_STATE_STATE_9
            Case "10"
                aResult = My.Resources.IDS_SIM_STATE_STATE_10
            Case "11"
                aResult = My.Resources.IDS_SIM_STATE_STATE_11
            Case "12"
                aResult = My.Resources.IDS_SIM_STATE_STATE_12
            Case "13"
                aResult = My.Resources.IDS_SIM_STATE_STATE_13
            Case "14"
                aResult = My.Resources.IDS_SIM_STATE_STATE_14
            Case "15"
                aResult = My.Resources.IDS_SIM_STATE_STATE_15
            Case "255"
                aResult = My.Resources.IDS_SIM_STATE_STATE_255
        End Select

        Return aResult

    End Function
    ''' <summary>
    ''' Maps PIN state codes 0 to 5 to resource texts; any other code yields an empty string.
    ''' </summary>
    Private Function GetPinStateText() As String
        Dim aResult As String = String.Empty
        Select Case m_cmdValueKeyValue.GetValue("PINState")
            Case "0"
                aResult = My.Resources.IDS_PIN_STATE_STATE_0
            Case "1"
                aResult = My.Resources.IDS_PIN_STATE_STATE_1
            Case "2"
                aResult = My.Resources.IDS_PIN_STATE_STATE_2
            Case "3"
                aResult = My.Resources.IDS_PIN_STATE_STATE_3
            Case "4"
                aResult = My.Resources.IDS_PIN_STATE_STATE_4
            Case "5"
                aResult = My.Resources.IDS_PIN_STATE_STATE_5
        End Select

        Return aResult

    End Function
    ''' <summary>
    ''' Maps the value stored under "LOG_CELL_GPRS", codes 0 to 2, to resource texts; any other code
    ''' yields an empty string.
    ''' </summary>
    Private Function GetGPRSText() As String
        Dim aResult As String = String.Empty
        Select Case m_cmdValueKeyValue.GetValue("LOG_CELL_GPRS")
            Case "0"
                aResult = My.Resources.IDS_PIN_STATE_GPRS_0
            Case "1"
                aResult = My.Resources.IDS_PIN_STATE_GPRS_1
            Case "2"
                aResult = My.Resources.IDS_PIN_STATE_GPRS_2
        End Select

        Return aResult

    End Function
End Class
