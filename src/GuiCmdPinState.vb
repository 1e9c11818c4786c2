' Turns the result of a key-value command about PIN, modem, SIM and network state into a text
' message. When SetDlgData runs with key-value data, SetOutputString appends tab-separated label
' and value rows to CommandMessage; no dialog is created or read. Small lookup functions map the
' coded values to resource texts, and each gives an empty string for any code it does not list.
' Rows whose key may be absent are written only when Contains finds the key.
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdPinState

    Inherits GuiCmdKeyValueReadWriteBase

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="aMainFrame">The reference to the MainFrame</param>
    ''' <param name="aCommandName">The name of the command to be created</param>
    ''' <remarks></remarks>
    Public Sub New( _
            ByRef aMainFrame As dMAP110, _
            ByVal aCommandName As String, _
            ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    ''' <summary>
    ''' Implements Window for displaying resuts
    ''' </summary>
    ''' <param name="aCmdDataSet">Command data set of the command to show</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As System.Windows.Forms.Form
        ' No Windows Forms dialog is created; the result is shown through CommandMessage, which
        ' SetDlgData builds.
        Return Nothing
    End Function

    ''' <summary>
    ''' No implementation is needed
    ''' </summary>
    ''' <param name="aDlg"></param>
    ''' <param name="CmdDataSet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        ' There is nothing to read back because no dialog exists, so this always reports success.
        Return True
    End Function

    ''' <summary>
    ''' Sets output values of this command to Window
    ''' </summary>
    ''' <param name="aDlg"></param>
    ''' <param name="CmdDataSet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Try
            Trace("SetDlgData")
            ' Data of any other type gives Nothing, so the message stays as it is and the method
            ' still returns True; an exception while building the message makes it return False.
            m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)
            If Not (IsNothing(m_CmdValueKeyValue)) Then
                SetOutputString()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub SetOutputString()
        Dim Msg As New System.Text.StringBuilder
        ' The existing message is kept and followed by a tab, so the first row written below
        ' continues its line.
        Msg.Append(CommandMessage)
        Msg.Append(ControlChars.Tab)
        ' The PIN, modem and SIM rows are optional: each is written only if its key is present, so
        ' a reply without one of them just has fewer rows.
        If m_CmdValueKeyValue.Contains("PINState") Then
            Msg.Append(My.Resources.IDS_PIN_STATE_STATE)
            Msg.Append(ControlChars.Tab)
            Msg.AppendLine(GetPinStateText)
        End If
        If m_CmdValueKeyValue.Contains("MODEMState") Then
            Msg.Append(My.Resources.IDS_MODEM_STATE_STATE)
            Msg.Append(ControlChars.Tab)
            Msg.AppendLine(GetModemStateText)
        End If
        If m_CmdValueKeyValue.Contains("SIMState") Then
            Msg.Append(My.Resources.IDS_SIM_STATE_STATE)
            Msg.Append(ControlChars.Tab)
            Msg.AppendLine(GetSimStateText)
        End If
        ' The IMSI, IMEI and SIM ID rows are written every time, with whatever GetValue returns
        ' for the key. The IMSI and IMEI labels are fixed strings, not resources.
        Msg.Append("IMSI")
        Msg.Append(ControlChars.Tab)
        Msg.AppendLine(m_CmdValueKeyValue.GetValue("IMSI"))
        Msg.Append("IMEI")
        Msg.Append(ControlChars.Tab)
        Msg.AppendLine(m_CmdValueKeyValue.GetValue("IMEI"))
        Msg.Append(My.Resources.IDS_PIN_STATE_SIM_ID)
        Msg.Append(ControlChars.Tab)
        Msg.AppendLine(m_CmdValueKeyValue.GetValue("SIM_ID"))
        ' The network type row is optional and shows the mapped text, not the raw code.
        If m_CmdValueKeyValue.Contains("LoggedNetworkType") Then
            Msg.Append(My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE)
            Msg.Append(ControlChars.Tab)
            Msg.AppendLine(GetCurrentAccessTechnologyText)
        End If
        ' Signal strength is written raw, followed by a space and the unit text from resources. A
        ' value of -75 gives -75, a space, then the unit.
        If m_CmdValueKeyValue.Contains("ReceivedSignalStrength") Then
            Msg.Append(My.Resources.IDS_PIN_STATE_RECEIVED_SIGNAL_STRENGTH)
            Msg.Append(ControlChars.Tab)
            Msg.Append(m_CmdValueKeyValue.GetValue("ReceivedSignalStrength"))
            Msg.Append(" ")
            Msg.AppendLine(My.Resources.Unit_dBm)
        End If
        CommandMessage = Msg.ToString
    End Sub

    ''' <summary>
    ''' Maps the MODEMState code to resource text by exact string match. Codes 0 to 6 and 255 are
    ''' known; anything else, such as 7 or 01, gives an empty string, and the row then shows only
    ''' its label.
    ''' </summary>
    Private Function GetModemStateText() As String
        Dim res As String = String.Empty
        Select Case m_CmdValueKeyValue.GetValue("MODEMState")
            Case "0"
                res = My.Resources.IDS_MODEM_STATE_STATE_0
            Case "1"
                res = My.Resources.IDS_MODEM_STATE_STATE_1
            Case "2"
                res = My.Resources.IDS_MODEM_STATE_STATE_2
            Case "3"
                res = My.Resources.IDS_MODEM_STATE_STATE_3
            Case "4"
                res = My.Resources.IDS_MODEM_STATE_STATE_4
            Case "5"
                res = My.Resources.IDS_MODEM_STATE_STATE_5
            Case "6"
                res = My.Resources.IDS_MODEM_STATE_STATE_6
            Case "255"
                res = My.Resources.IDS_MODEM_STATE_STATE_255
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Maps LoggedNetworkType codes 0 to 5 to text by exact match; any other value gives an empty
    ''' string.
    ''' </summary>
    Private Function GetCurrentAccessTechnologyText() As String
        Dim res As String = String.Empty
        Select Case m_CmdValueKeyValue.GetValue("LoggedNetworkType")
            Case "0"
                res = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_0
            Case "1"
                res = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_1
            Case "2"
                res = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_2
            Case "3"
                res = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_3
            Case "4"
                res = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_4
            Case "5"
                res = My.Resources.IDS_PIN_STATE_LOGGED_NETWORK_TYPE_5
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Maps SIMState codes 0 to 15 and 255 to text. Codes 16 to 254, or any value that is not one
    ''' of these exact strings, give an empty string.
    ''' </summary>
    Private Function GetSimStateText() As String
        Dim res As String = String.Empty
        Select Case m_CmdValueKeyValue.GetValue("SIMState")
            Case "0"
                res = My.Resources.IDS_SIM_STATE_STATE_0
            Case "1"
                res = My.Resources.IDS_SIM_STATE_STATE_1
            Case "2"
                res = My.Resources.IDS_SIM_STATE_STATE_2
            Case "3"
                res = My.Resources.IDS_SIM_STATE_STATE_3
            Case "4"
                res = My.Resources.IDS_SIM_STATE_STATE_4
            Case "5"
                res = My.Resources.IDS_SIM_STATE_STATE_5
            Case "6"
                res = My.Resources.IDS_SIM_STATE_STATE_6
            Case "7"
                res = My.Resources.IDS_SIM_STATE_STATE_7
            Case "8"
                res = My.Resources.IDS_SIM_STATE_STATE_8
            Case "9"
                res = My.Resources.IDS_SIM_STATE_STATE_9
            Case "10"
                res = My.Resources.IDS_SIM_STATE_STATE_10
            Case "11"
                res = My.Resources.IDS_SIM_STATE_STATE_11
            Case "12"
                res = My.Resources.IDS_SIM_STATE_STATE_12
            Case "13"
                res = My.Resources.IDS_SIM_STATE_STATE_13
            Case "14"
                res = My.Resources.IDS_SIM_STATE_STATE_14
            Case "15"
                res = My.Resources.IDS_SIM_STATE_STATE_15
            Case "255"
                res = My.Resources.IDS_SIM_STATE_STATE_255
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Maps PINState codes 0 to 5 to text by exact match; any other value gives an empty string.
    ''' </summary>
    Private Function GetPinStateText() As String
        Dim res As String = String.Empty
        Select Case m_CmdValueKeyValue.GetValue("PINState")
            Case "0"
                res = My.Resources.IDS_PIN_STATE_STATE_0
            Case "1"
                res = My.Resources.IDS_PIN_STATE_STATE_1
            Case "2"
                res = My.Resources.IDS_PIN_STATE_STATE_2
            Case "3"
                res = My.Resources.IDS_PIN_STATE_STATE_3
            Case "4"
                res = My.Resources.IDS_PIN_STATE_STATE_4
            Case "5"
                res = My.Resources.IDS_PIN_STATE_STATE_5
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Maps LOG_CELL_GPRS codes 0 to 2 to text in the same way; other values give an empty string.
    ''' </summary>
    Private Function GetGPRSText() As String
        Dim res As String = String.Empty
        Select Case m_CmdValueKeyValue.GetValue("LOG_CELL_GPRS")
            Case "0"
                res = My.Resources.IDS_PIN_STATE_GPRS_0
            Case "1"
                res = My.Resources.IDS_PIN_STATE_GPRS_1
            Case "2"
                res = My.Resources.IDS_PIN_STATE_GPRS_2
        End Select
        Return res
    End Function

End Class
