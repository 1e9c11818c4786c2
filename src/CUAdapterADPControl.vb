' Provides a settings tab for clock control mode, the IEC clock master, the display codes and the
' IEC and HDLC device addresses, built on the shared ComSettingsTypeControl base. InitType builds
' the tab once. InitValues then copies values from a CmdKeyValueDataSet into the controls, and
' GetTabData writes them back under the same keys. TextChanged handlers enforce the lengths and
' ranges that the tooltips announce. Keystroke filtering on the HDLC address starts only after
' InitValues has run.
Imports NORLANIA.dMAP110.Common
Imports System.Windows.Forms
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Public Class CUAdapterADPControl
    Inherits ComSettingsTypeControl

    ''' <summary>
    ''' setType runs first with the tab page, translation and dialog. Controls are registered for
    ''' ordering before InitControls, and the group box is added to the tab page last.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        'base initializing
        setType(rDynTabPage, rTranslation, rDlg)
        'fill combo boxes
        fillComboBoxes()
        'set tooltip texts
        setToolTipText()
        'add all controls to namespace controls
        addToOrderControl()
        'initializing of controls
        InitControls()
        'add to tab
        rDynTabPage.Controls.Add(grpCommSettings)
    End Sub

    Protected Overrides Sub setToolTipText()
        MyBase.setToolTipText()
        ' These tooltips match the checks below: the range 1 to 16381 and the 15 and 30 character
        ' truncations. The two 12 character display code limits have no handler in this class.
        tboCUPhyshdlcDevice.setToolTip(getTextIntBetween("1", "16381"))
        tboCUPhysIECDevice.setToolTip(getTextStringMaxLength("15"))
        tboIECClockMaster.setToolTip(getTextStringMaxLength("30"))
        tboDisplayCodeTime.setToolTip(getTextStringMaxLength("12"))
        tboDisplayCodeDate.setToolTip(getTextStringMaxLength("12"))
    End Sub

    'add controls to namespace controls
    Protected Sub addToOrderControl()
        Dim myControl As Control
        ' Only direct children of the group box are registered, because nested containers are not
        ' walked.
        For Each myControl In grpCommSettings.Controls
            m_ControlOrderClass.registerControl(myControl)
        Next
    End Sub

    'fill controls with values
    Protected Overrides Sub fillComboBoxes()
        ' The list is filled under the same key that InitValues uses to set SelectedValue.
        m_Translation.GetKeyValues("ClockControlMode", cboMode)

    End Sub

    'refresh values in controls
    Protected Overrides Sub InitValues(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)

        ' Each value is copied only when its key exists, so a missing key leaves that control's
        ' current content unchanged.
        If aValues.Contains("ClockControlMode") Then
            cboMode.SelectedValue = aValues.GetValue("ClockControlMode")
        End If

        If aValues.Contains("MasterAddress") Then
            tboIECClockMaster.Text = aValues.GetValue("MasterAddress")
        End If

        If aValues.Contains("DisplayCodeTime") Then
            tboDisplayCodeTime.Text = aValues.GetValue("DisplayCodeTime")
        End If

        If aValues.Contains("DisplayCodeDate") Then
            tboDisplayCodeDate.Text = aValues.GetValue("DisplayCodeDate")
        End If

        If aValues.Contains("IEC_DeviceAddress") Then
            tboCUPhysIECDevice.Text = aValues.GetValue("IEC_DeviceAddress")
        End If

        If aValues.Contains("HDLC_DeviceAddress") Then
            tboCUPhyshdlcDevice.Text = aValues.GetValue("HDLC_DeviceAddress")
        End If

        m_IsInitialised = True
    End Sub

    'refresh values in Server
    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        ' The mode is stored as a string via CStr. All text fields are passed as typed, with no
        ' check here.
        aValues.SetValue("ClockControlMode", CStr(cboMode.SelectedValue), False)
        aValues.SetValue("MasterAddress", tboIECClockMaster.Text, False)
        aValues.SetValue("DisplayCodeDate", tboDisplayCodeDate.Text, False)
        aValues.SetValue("DisplayCodeTime", tboDisplayCodeTime.Text, False)

        aValues.SetValue("IEC_DeviceAddress", tboCUPhysIECDevice.Text, False)
        aValues.SetValue("HDLC_DeviceAddress", tboCUPhyshdlcDevice.Text, False)
    End Function

    Private Sub tboCUPhyshdlcDevice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tboCUPhyshdlcDevice.TextChanged
        checkIntError(tboCUPhyshdlcDevice, 1, 16381)
    End Sub

    Protected Overrides Sub CheckRules()
    End Sub

    Private Sub tboCUPhysIECDevice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tboCUPhysIECDevice.TextChanged
        ' Pasting 20 characters keeps the first 15 and puts the caret at the end. Setting Text
        ' raises TextChanged again, but the length is then 15, so it stops.
        If tboCUPhysIECDevice.Text.Length > 15 Then
            tboCUPhysIECDevice.Text = tboCUPhysIECDevice.Text.Substring(0, 15)
            tboCUPhysIECDevice.SelectionStart = 15
        End If
    End Sub

    Private Sub tboIECClockMaster_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tboIECClockMaster.TextChanged
        If tboIECClockMaster.Text.Length > 30 Then
            tboIECClockMaster.Text = tboIECClockMaster.Text.Substring(0, 30)
            tboIECClockMaster.SelectionStart = 30
        End If
    End Sub

    Private Sub tboCUPhyshdlcDevice_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles tboCUPhyshdlcDevice.KeyPress
        ' Static keeps one validator for all calls. Before InitValues sets the flag, every
        ' keystroke passes.
        Static myValidation As New KeyValidation(CharValidationTypes.CVT_Integer)


        If m_IsInitialised = True Then
            e.Handled = Not myValidation.Validate(e.KeyChar)
        End If
    End Sub

#Region "Variable Definition"
    Private m_IsInitialised As Boolean = False
#End Region

End Class
