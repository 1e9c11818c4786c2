' Read/write command that shows a primary values adaption dialog. SetDlgData hands the dialog the
' translation manager, the command name and the values, and GetDlgData copies the edited values
' back into the same collection.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Client.GUILayer.Windows.Common

Public Class GuiCmdPVA
    Inherits GuiCmdBaseReadWrite

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateDlg(ByRef values As System.Collections.Specialized.NameValueCollection) As System.Windows.Forms.Form
        Dim dlg As New dlgPrimaryValuesAdaption(Me)
        Return dlg
    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean
        Try
            ' DirectCast throws for a different dialog type; that error, or any error in
            ' InitValues, is caught and reported as False.
            DirectCast(dlg, dlgPrimaryValuesAdaption).InitValues(Me.TranslationManager, Me.CommandName, values)
            SetDlgData = True
        Catch ex As Exception
            SetDlgData = False
        End Try
    End Function

    Protected Overrides Function ValidateDlgData(ByRef dlg As System.Windows.Forms.Form) As Boolean
        ' No checks are made, so every dialog input is accepted.
        Return True
    End Function

    Protected Overrides Function GetOutputString(ByRef values As System.Collections.Specialized.NameValueCollection) As String
        ' The log output is the command text alone; the values are not included.
        Return Me.CommandText
    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean
        Try
            DirectCast(dlg, dlgPrimaryValuesAdaption).GetValues(values)
            GetDlgData = True
        Catch ex As Exception
            GetDlgData = False
        End Try
    End Function
End Class
