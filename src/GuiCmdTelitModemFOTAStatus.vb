' Reads FOTA status values as key/value pairs and turns them into a status text. No dialog is
' involved: CreateDlg returns Nothing and GetDlgData only reports success. SetDlgData casts the
' command data to a key/value set and, when that works, has SetOutputString build a new
' CommandMessage. Each of the four status keys that is present adds a labelled line "(code) text"
' through its own lookup method.
Imports System.Text
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common

Public Class GuiCmdTelitModemFOTAStatus
    Inherits GuiCmdKeyValueReadWriteBase

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As Form
        ' No form is created, so the command shows no dialog window.
        Return Nothing
    End Function

    Protected Overrides Function GetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
        ' There is no dialog to read back, so this always reports success.
        Return True
    End Function

    Protected Overrides Function SetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
        Try
            Trace("SetDlgData")
            ' TryCast yields Nothing when CmdData is not a CmdKeyValueDataSet; CommandMessage is
            ' then left unchanged and True is still returned.
            m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)

            If Not IsNothing(m_CmdValueKeyValue) Then
                SetOutputString()
            End If
            Return True
        Catch ex As Exception
            ' An exception is reported as False. CommandMessage is assigned only at the end of
            ' SetOutputString, so a failure partway through leaves the old message in place.
            Return False
        End Try

    End Function

    Private Sub SetOutputString()

        Dim retVal As New StringBuilder
        ' The new text extends the existing command message, separated from it by a tab.
        retVal.Append(CommandMessage)
        retVal.Append(ControlChars.Tab)

        ' Each key is optional and adds its line only when present. The order is fixed: firmware
        ' file, current state, last state, error.
        If m_CmdValueKeyValue.Contains("FIRMWARE_FILE") Then
            retVal.Append(My.Resources.IDS_Telit_Firmware)
            retVal.Append(ControlChars.Tab)
            ' AppendLine ends each status line with a line break, so every present key gets its
            ' own line.
            retVal.AppendLine(GetFirmwareFileStatusText())
        End If

        If m_CmdValueKeyValue.Contains("CURRENT_STATUS") Then
            retVal.Append(My.Resources.IDS_Telit_CurrentFotaState)
            retVal.Append(ControlChars.Tab)
            retVal.AppendLine(GetCurrentFotaStateText())
        End If

        If m_CmdValueKeyValue.Contains("LAST_STATUS") Then
            retVal.Append(My.Resources.IDS_Telit_LastFotaState)
            retVal.Append(ControlChars.Tab)
            retVal.AppendLine(GetLastFotaStateText())
        End If

        If m_CmdValueKeyValue.Contains("ERROR_STATUS") Then
            retVal.Append(My.Resources.IDS_Telit_FotaError)
            retVal.Append(ControlChars.Tab)
            ' The error line carries two tabs between its label and value, where the other lines
            ' carry one.
            retVal.Append(ControlChars.Tab)
            retVal.AppendLine(GetErrorStateText())
        End If

        ' Example: message "FOTA" with only FIRMWARE_FILE "1" becomes "FOTA", tab, the firmware
        ' label, tab, "(1) " plus the code-1 text and a line break.
        CommandMessage = retVal.ToString

    End Sub

    Private Function GetFirmwareFileStatusText() As String

        Dim retVal As String = String.Empty

        ' The value is matched as exact text. A code outside 0–2, or one with padding such as "
        ' 1", matches no case and leaves an empty value after the label.
        Dim firmwareFileState As String = m_CmdValueKeyValue.GetValue("FIRMWARE_FILE")

        ' Each known code shows its raw value in parentheses followed by the matching resource
        ' text.
        Select Case firmwareFileState
            Case "0"
                retVal = String.Format("({0}) {1}", firmwareFileState, My.Resources.IDS_Telit_Firmware_0)
            Case "1"
                retVal = String.Format("({0}) {1}", firmwareFileState, My.Resources.IDS_Telit_Firmware_1)
            Case "2"
                retVal = String.Format("({0}) {1}", firmwareFileState, My.Resources.IDS_Telit_Firmware_2)
        End Select

        Return retVal

    End Function

    Private Function GetCurrentFotaStateText() As String

        Dim retVal As String = String.Empty

        ' Codes "0" to "6" are recognised here; any other value returns an empty string.
        Dim currentState As String = m_CmdValueKeyValue.GetValue("CURRENT_STATUS")

        Select Case currentState
            Case "0"
                retVal = String.Format("({0}) {1}", currentState, My.Resources.IDS_Telit_CurrentFotaState_0)
            Case "1"
                retVal = String.Format("({0}) {1}", currentState, My.Resources.IDS_Telit_CurrentFotaState_1)
            Case "2"
                retVal = String.Format("({0}) {1}", currentState, My.Resources.IDS_Telit_CurrentFotaState_2)
            Case "3"
                retVal = String.Format("({0}) {1}", currentState, My.Resources.IDS_Telit_CurrentFotaState_3)
            Case "4"
                retVal = String.Format("({0}) {1}", currentState, My.Resources.IDS_Telit_CurrentFotaState_4)
            Case "5"
                retVal = String.Format("({0}) {1}", currentState, My.Resources.IDS_Telit_CurrentFotaState_5)
            Case "6"
                retVal = String.Format("({0}) {1}", currentState, My.Resources.IDS_Telit_CurrentFotaState_6)
        End Select

        Return retVal

    End Function

    Private Function GetLastFotaStateText() As String

        Dim retVal As String = String.Empty

        ' The last state uses the same seven codes, "0" to "6", but with its own resource texts;
        ' unknown values give an empty string.
        Dim lastState As String = m_CmdValueKeyValue.GetValue("LAST_STATUS")

        Select Case lastState
            Case "0"
                retVal = String.Format("({0}) {1}", lastState, My.Resources.IDS_Telit_LastFotaState_0)
            Case "1"
                retVal = String.Format("({0}) {1}", lastState, My.Resources.IDS_Telit_LastFotaState_1)
            Case "2"
                retVal = String.Format("({0}) {1}", lastState, My.Resources.IDS_Telit_LastFotaState_2)
            Case "3"
                retVal = String.Format("({0}) {1}", lastState, My.Resources.IDS_Telit_LastFotaState_3)
            Case "4"
                retVal = String.Format("({0}) {1}", lastState, My.Resources.IDS_Telit_LastFotaState_4)
            Case "5"
                retVal = String.Format("({0}) {1}", lastState, My.Resources.IDS_Telit_LastFotaState_5)
            Case "6"
                retVal = String.Format("({0}) {1}", lastState, My.Resources.IDS_Telit_LastFotaState_6)
        End Select

        Return retVal

    End Function

    Private Function GetErrorStateText() As String

        Dim retVal As String = String.Empty

        ' Codes "0" to "13" are recognised. Any other value, including a missing one, produces an
        ' empty string.
        Dim errorState As String = m_CmdValueKeyValue.GetValue("ERROR_STATUS")

        Select Case errorState
                'Sucess
            Case "0"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_0)
                'Fota Command Error
            Case "1"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_1)
                'Version Control Error
            Case "2"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_2)
                'Fota Flash Error
            Case "3"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_3)
                'Modem Status Error
            Case "4"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_4)
            Case "5"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_5)
            Case "6"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_6)
            Case "7"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_7)
            Case "8"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_8)
            Case "9"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_9)
            Case "10"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_10)
            Case "11"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_11)
            Case "12"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_12)
            Case "13"
                retVal = String.Format("({0}) {1}", errorState, My.Resources.IDS_Telit_FotaError_13)
        End Select

        Return retVal

    End Function

End Class
