' Shows IPT status in a Windows Forms dialog. CreateDlg hands back the single form held by the
' object, and SetDlgData fills it from the device values. GetDlgData returns True once the form
' casts to dlgItpStatus, and ValidateDlgData always returns True; neither puts anything back into
' the values.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Public Class GuiCmdIptStatus
    Inherits GuiCmdBaseReadWrite

    ''' <summary>
    ''' Created together with the command object, so every CreateDlg call returns this same form.
    ''' </summary>
    Private m_dlg As New dlgItpStatus
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateDlg(ByRef values As Collections.Specialized.NameValueCollection) As System.Windows.Forms.Form
        Return m_dlg
    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef values As Collections.Specialized.NameValueCollection) As Boolean
        Dim lDlg As dlgItpStatus = Nothing
        Try
            lDlg = DirectCast(dlg, dlgItpStatus)
            Return True
        Catch ex As System.Exception
        End Try
        Return False
    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef values As Collections.Specialized.NameValueCollection) As Boolean
        Dim lDlg As dlgItpStatus = Nothing
        Try
            lDlg = DirectCast(dlg, dlgItpStatus)
            ' The Status value is the key into the CU_IPTStatus key-value list, and that item's
            ' Value is shown; Address is shown as is. Any exception from the cast, the lookup or a
            ' missing entry is swallowed and turns into False.
            Dim kvals = TranslationManager.GetCommandKeyValuesCollection("CU_IPTStatus", Nothing)
            Dim status = values.Item("Status")
            Dim statusstring = DirectCast(kvals.Item(status), KeyValueItem).Value
            lDlg.IptStatusTextBox.Text = statusstring
            lDlg.IptRedirectTextBox.Text = values.Item("Address")
            Return True
        Catch ex As System.Exception
        End Try
        Return False
    End Function


    Protected Overrides Function ValidateDlgData(ByRef dlg As System.Windows.Forms.Form) As Boolean
        Return True
    End Function

End Class
