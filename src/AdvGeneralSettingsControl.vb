' Binds three integer settings from a command key/value dataset ("M_ModemReset",
' "M_StartModemReset", "M_InitStrDelay") to text boxes on a dynamic tab page. InitType sets the
' control up and places its group box on the page. InitValues then copies the stored values into
' the boxes, and GetTabData writes the edited text back. Each box is range-checked on every text
' change, and each check uses the same bounds as that box's tooltip.
Partial Public Class AdvGeneralSettingsControl
    Inherits ComSettingsTypeControl

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        Me.SetType(rDynTabPage, rTranslation, rDlg)
        Me.InitControls()
        Me.SetToolTipText()
        ' The HasEnbleDisableCheckBox flag is cleared after setup, so this page has no
        ' enable/disable check box.
        Me.HasEnbleDisableCheckBox = False
        ' Only the group box is added to the tab page, so every control shown must sit inside
        ' grpCommSettings.
        rDynTabPage.Controls.Add(Me.grpCommSettings)
    End Sub

    Protected Overrides Sub SetToolTipText()
        MyBase.SetToolTipText()

        ' These ranges repeat the CheckIntError bounds in the TextChanged handlers, so changing a
        ' limit means updating both places.
        tboInitStringDelay.SetToolTip(GetTextIntBetween("0", "255"))
        tboModemReset.SetToolTip(GetTextIntBetween("0", "24"))
        tboStartModemReset.SetToolTip(GetTextIntBetween("0", "1439"))

    End Sub

    Protected Overrides Sub InitControls()
        ' Initialize Layout
        Me.lblModemReset.LinkedControl = tboModemReset
        Me.lblStartModemReset.LinkedControl = tboStartModemReset
    End Sub

    '================================================================================
    Protected Overrides Sub InitValues(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)
        ' Fill Textboxes with command values
        If aValues.Contains("M_ModemReset") Then
            ' A key missing from the dataset leaves its text box with whatever text it already
            ' had.
            Me.tboModemReset.Text = aValues.GetValue("M_ModemReset")
        End If
        If aValues.Contains("M_StartModemReset") Then
            Me.tboStartModemReset.Text = aValues.GetValue("M_StartModemReset")
        End If
        If aValues.Contains("M_InitStrDelay") Then
            Me.tboInitStringDelay.Text = aValues.GetValue("M_InitStrDelay")
        End If
    End Sub

    '================================================================================
    Protected Overrides Sub CheckRules()
        ' Check cross constraints for data and set enable / disable state
    End Sub

    '================================================================================
    Protected Overrides Function GetTabData(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) As Boolean

        If aValues.Contains("M_ModemReset") Then
            ' Only keys already in the dataset are updated, so an edit to a box whose key is
            ' absent is not stored.
            aValues.SetValue("M_ModemReset", Me.tboModemReset.Text, False)
        End If
        If aValues.Contains("M_StartModemReset") Then
            aValues.SetValue("M_StartModemReset", Me.tboStartModemReset.Text, False)
        End If
        If aValues.Contains("M_InitStrDelay") Then
            aValues.SetValue("M_InitStrDelay", Me.tboInitStringDelay.Text, False)
        End If
    End Function

    '-----------------------------------------------------------------------------
    Private Sub tboStartModemReset_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboStartModemReset.TextChanged
        ' The text is checked on each keystroke against 0 to 1439, matching the tooltip.
        CheckIntError(Me.tboStartModemReset, 0, 1439)
    End Sub

    Private Sub tboModemReset_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboModemReset.TextChanged
        CheckIntError(Me.tboModemReset, 0, 24)
    End Sub

    Private Sub tboInitStringDelay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboInitStringDelay.TextChanged
        CheckIntError(Me.tboInitStringDelay, 0, 255)
    End Sub

End Class
