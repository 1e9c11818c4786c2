''' <summary>
''' The constructor the main window calls for a cockpit dialog (StartProgressDlg creates the
''' dialog of ICmdCockpitBase.GetDialogType with the command as its single argument).
''' </summary>
Partial Class dlgVector2

    Public Sub New(ByVal aGuiCmd As GuiCmdReadVector2)
        Me.New(aGuiCmd.MAP110Client.objTranslation, aGuiCmd)
    End Sub

End Class
