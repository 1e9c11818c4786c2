' A settings tab control edits a transmit buffer size in a text box and a port setup choice in a
' combo box, reading both from a key/value data set and writing them back. InitType links the
' labels, fills the combo from translation key values and sets tooltips, then puts the group box
' on the tab page. InitValues loads the values and sets m_IsInitialised, which switches on the
' keystroke filter. GetTabData copies the same two control values into the first-channel and CH2
' keys.
Imports System.Windows.Forms
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows

Public Class GeneralSettingsControl
    Inherits ComSettingsTypeControl

    Private m_IsInitialised As Boolean = False

    Sub New()

        ' Dieser Aufruf ist für den Designer.
        InitializeComponent()
        HasEnbleDisableCheckBox = False
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        ' The steps run in this order so the group box is added to the tab page only after its
        ' controls are linked, filled and given tooltips.
        setType(rDynTabPage, rTranslation, rDlg)

        InitControls()

        'fill combo boxes
        fillComboBoxes()

        'set Tooltip
        setToolTipText()

        rDynTabPage.Controls.Add(Me.grpCommSettings)
    End Sub


    Protected Overrides Sub setToolTipText()
        ' The tooltip names the same 62 to 248 range that the TextChanged handler checks.
        MyBase.setToolTipText()

        'set tooltip
        tboTransmitBuffer.setToolTip(getTextIntBetween("62", "248"))
    End Sub

    Protected Overrides Sub InitControls()
        lblTransmitBuffer.LinkedControl = tboTransmitBuffer
        lblIECPortSetup.LinkedControl = cboIECPortSetup
    End Sub

    Protected Overrides Sub fillComboBoxes()
        'fill combobox
        Me.m_Translation.GetKeyValues("IECPortSetup", cboIECPortSetup, Nothing)
    End Sub

    ''' <summary>
    ''' read aValues and populate the dlg
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)
        If aValues.Contains("HDLC_TransmitBufferSize") Then tboTransmitBuffer.Text = aValues.GetValue("HDLC_TransmitBufferSize")
        ' For firmware D42 or D43 the port setup value is not loaded. For any other firmware the
        ' combo is set only if the key is present.
        If m_sCuFirmware <> "D42" AndAlso m_sCuFirmware <> "D43" Then
            If aValues.Contains("IEC_PortSetup") Then cboIECPortSetup.SelectedValue = aValues.GetValue("IEC_PortSetup")
        Else
            lblIECPortSetup.setVisible(False)
        End If
        lblIECPortSetup.setVisible(False)
        ' Until this flag is set, the KeyPress handler lets every character through.
        m_IsInitialised = True
    End Sub

    Protected Overrides Sub CheckRules()
        ' For IEC-only setups the buffer is locked at 128, which lies inside the 62 to 248 range
        ' the TextChanged check applies.
        If m_IsIECOnly Then
            tboTransmitBuffer.Enabled = False
            tboTransmitBuffer.Text = "128"
        End If
    End Sub

    Private Sub tboTransmitBuffer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboTransmitBuffer.TextChanged
        checkIntError(tboTransmitBuffer, 62, 248)
    End Sub

    ''' <summary>
    ''' get all controls and write the values in aValues
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean

        ' A key is written only if it already exists, so no new keys are added. One text box feeds
        ' both the HDLC and CH2HDLC buffer keys.
        If aValues.Contains("HDLC_TransmitBufferSize") Then aValues.SetValue("HDLC_TransmitBufferSize", tboTransmitBuffer.Text, False)
        If aValues.Contains("CH2HDLC_TransmitBufferSize") Then aValues.SetValue("CH2HDLC_TransmitBufferSize", tboTransmitBuffer.Text, False)
        If aValues.Contains("IEC_PortSetup") Then aValues.SetValue("IEC_PortSetup", CStr(cboIECPortSetup.SelectedValue), False)
        If aValues.Contains("CH2IEC_PortSetup") Then aValues.SetValue("CH2IEC_PortSetup", CStr(cboIECPortSetup.SelectedValue), False)

    End Function

    Private Sub cboIECPortSetup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIECPortSetup.SelectedIndexChanged
    End Sub


    Private Sub tboTransmitBuffer_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboTransmitBuffer.KeyPress
        ' Static creates the validator on the first keypress and reuses it for later ones.
        Static oKeyValidation As New KeyValidation(CharValidationTypes.OnlyPositiveIntegers, CharacterCasing.Normal, False, True, True)
        If m_IsInitialised Then e.Handled = Not oKeyValidation.Validate(e.KeyChar)
    End Sub

End Class
