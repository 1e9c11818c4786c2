' Provides a PIN-handling settings tab that moves values between a key/value data set and the
' controls of one group box. InitType wires the references, fills the combo box and registers the
' controls, then places the group box on the tab page. InitValues loads the stored PIN and
' TimeWindowSetting1 values into the controls. GetTabData writes them back, together with the GSM
' PIN and answer keys that two checkboxes drive.
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common
Imports System.Windows.Forms

Public Class AdvPINHandlerControl

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' SetType must run first because FillComboBoxes reads m_Translation. The group box joins the
    ''' tab page only after its controls are filled and registered.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As System.Windows.Forms.Form)
        ' Setzen aller benötigten Referenzen 
        SetType(rDynTabPage, rTranslation, rDlg)

        ' Bestückung der Combo Boxen
        InitControls()
        FillComboBoxes()
        SetToolTipText()

        ' Registriere alle Controls
        AddToOrderControl()

        rDynTabPage.Controls.Add(grpCommSettings)

    End Sub

    Protected Overrides Sub InitControls()
        MyBase.InitControls()
    End Sub

    Protected Sub AddToOrderControl()
        ' Only direct children of the group box are registered; controls nested inside other
        ' containers are not visited.
        For Each amControl As Control In grpCommSettings.Controls
            m_ControlOrderClass.registerControl(amControl, True)
        Next
    End Sub


    Protected Overrides Sub FillComboBoxes()
        ' The EnDisabled entries become the combo box items that InitValues later selects by
        ' value.
        m_Translation.GetKeyValues("EnDisabled", cboPINonSIM, Nothing)
    End Sub

    ''' <summary>
    ''' Each control is filled only when its key exists, so a missing key leaves the control's
    ''' current content in place.
    ''' </summary>
    Protected Overrides Sub InitValues(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)

        If aValues.Contains("PIN_StatusRequest") = True Then
            tboPINStatusRequest.Text = aValues.GetValue("PIN_StatusRequest")
        End If
        If aValues.Contains("PIN_ProtectedAnswer") = True Then
            tboAnswerProtectedPIN.Text = aValues.GetValue("PIN_ProtectedAnswer")
        End If
        If aValues.Contains("PIN_NotProtectedAnswer") = True Then
            tboAnswerNotProtectedPIN.Text = aValues.GetValue("PIN_NotProtectedAnswer")
        End If
        If aValues.Contains("TimeWindowSetting1") = True Then
            cboPINonSIM.SelectedValue = "1"
            cboPINonSIM.SelectedValue = aValues.GetValue("TimeWindowSetting1")
        End If

    End Sub

    ''' <summary>
    ''' The base result is returned unchanged; this override only edits the data set. With the PIN
    ''' box checked and the success box unchecked, GSMAnswer stays "OK". With both unchecked,
    ''' GSMCode and GSMAnswer are removed.
    ''' </summary>
    Protected Overrides Function GetTabData(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) As Boolean
        GetTabData = MyBase.GetTabData(aValues)
        If chbGSMPIN.Checked = True Then
            aValues.SetValue("GSMCode", tboGSMPIN.Text, False)
            aValues.SetValue("GSMAnswer", "OK", True)
        Else
            aValues.Remove("GSMCode")
        End If

        If chbAnswerSuccess.Checked = True Then
            aValues.SetValue("GSMAnswer", tboAnswerSuccess.Text, True)
        Else
            ' nur löschen, wenn auch keine PIN gesetzt ist.
            If chbGSMPIN.Checked = False Then
                aValues.Remove("GSMAnswer")
            End If
        End If

        ' Für AdvPINHandling löschen

        If aValues.Contains("TimeWindowSetting1") = True Then
            ' Written only if the key is already present, so this setting is never added to a data
            ' set that lacked it.
            aValues.SetValue("TimeWindowSetting1", CStr(cboPINonSIM.SelectedValue), False)
        End If

        ' The setting is read from and written back to TimeWindowSetting1. Both PINonSIM keys are
        ' always dropped from the output.
        aValues.Remove("PINonSIM")
        aValues.Remove("PINonSIM2")

        ' Like TimeWindowSetting1, the PIN profile keys are updated only when present and never
        ' created here.
        If aValues.Contains("PIN_StatusRequest") = True Then
            aValues.SetValue("PIN_StatusRequest", tboPINStatusRequest.Text, False)
        End If
        If aValues.Contains("PIN_ProtectedAnswer") = True Then
            aValues.SetValue("PIN_ProtectedAnswer", tboAnswerProtectedPIN.Text, False)
        End If
        If aValues.Contains("PIN_NotProtectedAnswer") = True Then
            aValues.SetValue("PIN_NotProtectedAnswer", tboAnswerNotProtectedPIN.Text, False)
        End If

        Return GetTabData
    End Function

#Region "Check Rules"


    ''' <summary>
    ''' Visibility here does not depend on any selection: the PINonSIM and success-answer controls
    ''' are always hidden and the GSM PIN controls always shown.
    ''' </summary>
    Protected Overrides Sub CheckRules()

        tboGSMPIN.Enabled = chbGSMPIN.Checked
        lblPINonSIM.SetVisible(False)
        cboPINonSIM.SetVisible(False)

        tboAnswerSuccess.SetVisible(False)
        chbAnswerSuccess.SetVisible(False)

        chbGSMPIN.SetVisible(True)
        tboGSMPIN.SetVisible(True)

    End Sub

    Private Sub cboPINonSIM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPINonSIM.SelectedIndexChanged

        ConditionalCheckRules()

    End Sub

    Private Sub cboCallIdentification_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ConditionalCheckRules()

    End Sub

    Private Sub chbGSMPIN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbGSMPIN.CheckedChanged
        ' Repeats the CheckRules rule so the PIN box follows its checkbox at once.
        tboGSMPIN.Enabled = chbGSMPIN.Checked
    End Sub

    Private Sub chbAnswerSuccess_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbAnswerSuccess.CheckedChanged
        tboAnswerSuccess.Enabled = chbAnswerSuccess.Checked
    End Sub

#End Region

    ''' <summary>
    ''' "0" and "1" swap; any other string, such as "2", is returned unchanged.
    ''' </summary>
    Private Function invert(ByVal vValue As String) As String
        Select Case vValue
            Case "0" : Return "1"
            Case "1" : Return "0"
            Case Else : Return vValue
        End Select
    End Function


    ''' <summary>
    ''' Toggles the three PIN profile labels and text boxes together, then reruns CheckRules so its
    ''' fixed visibility rules still hold.
    ''' </summary>
    Public Sub enablePinProfile(ByVal enable As Boolean)

        lblAnswerNotProtectedPIN.SetVisible(enable)
        lblAnswerProtectedPIN.SetVisible(enable)
        lblPINStatusRequest.SetVisible(enable)
        tboAnswerNotProtectedPIN.SetVisible(enable)
        tboAnswerProtectedPIN.SetVisible(enable)
        tboPINStatusRequest.SetVisible(enable)
        CheckRules()
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpCommSettings.Enter

    End Sub
End Class
