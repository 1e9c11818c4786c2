Imports System.Collections.Generic

Imports NORLANIA.dMAP110.Common
Imports System.Windows.Forms
Imports NORLANIA.dMAP110.Chart

Public Class PINHandlerControl
    Inherits ComSettingsTypeControl

#Region "Constructor"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

#End Region

#Region "overridden public sub's and functions"

    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)

        SetType(rDynTabPage, rTranslation, rDlg)
        InitControls()
        FillComboBoxes()
        SetToolTipText()
        addToOrderControl()
        rDynTabPage.Controls.Add(grpCommSettings)

    End Sub

#End Region

#Region "overridden protected sub's and functions"

    Protected Overrides Sub InitControls()

        MyBase.InitControls()

    End Sub


    Protected Sub addToOrderControl()
        ' Add all controls to the Control Order Control so that the Tab handling is OK
        Dim oControl As Control

        ' Only the direct children of grpCommSettings are visited here.
        For Each oControl In grpCommSettings.Controls
            m_ControlOrderClass.registerControl(oControl, True)
        Next
    End Sub

    Protected Overrides Sub FillComboBoxes()

        m_Translation.GetKeyValues("EnDisabled", cboPINonSIM, Nothing)

        ' Don't facilitate Late binding Component for PIN handler (there are not so many so put them inside)

    End Sub

    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)

        If aValues.Contains("PIN_StatusRequest") Then
            tboPINStatusRequest.Text = aValues.GetValue("PIN_StatusRequest")
        End If

        If aValues.Contains("PIN_ProtectedAnswer") Then
            tboAnswerProtectedPIN.Text = aValues.GetValue("PIN_ProtectedAnswer")
        End If

        If aValues.Contains("PIN_NotProtectedAnswer") Then
            tboAnswerNotProtectedPIN.Text = aValues.GetValue("PIN_NotProtectedAnswer")
        End If

        If (aValues.Contains("TimeWindowSetting1")) Then
            ' Quick fix Normaly PIN on SIM order is first donc check on which device file is inited
            cboPINonSIM.SelectedValue = "1" 'firstvalue
            ' The dataset holds the inverse of what the combo shows, so a stored "0" selects "1".
            ' Values other than "0" and "1" pass through Invert unchanged.
            cboPINonSIM.SelectedValue = Invert(aValues.GetValue("TimeWindowSetting1"))
        End If

    End Sub

    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean

        ' The base values are written first so that the PIN settings below take precedence over
        ' them.
        MyBase.GetTabData(aValues)

        ' Saving the codes if they are visible
        If chbGSMPIN.Checked = True Then
            aValues.SetValue("GSMCode", tboGSMPIN.Text, False)
            ' This default is overwritten below when chbAnswerSuccess is checked, so keep the
            ' success-answer block after this one.
            aValues.SetValue("GSMAnswer", "OK", True)
        Else
            aValues.Remove("GSMCode")
        End If

        If chbAnswerSuccess.Checked = True Then
            aValues.SetValue("GSMAnswer", tboAnswerSuccess.Text, True)
        Else
            If chbGSMPIN.Checked = False Then
                ' GSMAnswer is dropped only when neither check box is checked. With only the GSM
                ' PIN checked, the "OK" set above stays.
                aValues.Remove("GSMAnswer")
            End If
        End If


        ' Check is necessary because if the values was inited with PinOnSim=1 there is no settings in the dataset
        ' But if dmap default is send then the value has to be show as inverted because inside the firmware it's inverted


        If aValues.Contains("TimeWindowSetting1") Then
            ' Written back inverted to match InitValues. Showing "1" stores "0". The key is only
            ' updated when the dataset already has it, never added.
            aValues.SetValue("TimeWindowSetting1", Invert(CStr(cboPINonSIM.SelectedValue)), False)
        End If

        ' *** removed PINonSIM and PINonSIM2***
        ' Because  PINonSIM and  PINonSIM2 doesn't exist in the dataset 
        ' Because TimeWindowSetting1 and TimeWindowSetting2 exist instead
        aValues.Remove("PINonSIM")
        ' Both keys are removed on every save, whatever the combo shows.
        aValues.Remove("PINonSIM2")


        ' Values are saved as TimeWindowSetting, so the combo box text can't be saved as TimeWindowSetting2

        If aValues.Contains("PIN_StatusRequest") Then
            ' These three keys are only updated when already present, so a dataset without them
            ' gets no new entries.
            aValues.SetValue("PIN_StatusRequest", tboPINStatusRequest.Text, False)
        End If

        If aValues.Contains("PIN_ProtectedAnswer") Then
            aValues.SetValue("PIN_ProtectedAnswer", tboAnswerProtectedPIN.Text, False)
        End If

        If aValues.Contains("PIN_NotProtectedAnswer") Then
            aValues.SetValue("PIN_NotProtectedAnswer", tboAnswerNotProtectedPIN.Text, False)
        End If

        Return True
    End Function

    Protected Overrides Sub CheckRules()

        ' Both branches hide the combo and its label. Only "1" makes the GSM PIN controls visible,
        ' while "0" leaves their visibility as it was.
        If CStr(cboPINonSIM.SelectedValue) = "1" Then
            chbGSMPIN.SetVisible(True)
            tboGSMPIN.SetVisible(True)
            tboGSMPIN.Enabled = chbGSMPIN.Checked

            chbAnswerSuccess.SetVisible(False)
            tboAnswerSuccess.SetVisible(False)

            lblPINonSIM.SetVisible(False)
            cboPINonSIM.SetVisible(False)

        ElseIf CStr(cboPINonSIM.SelectedValue) = "0" Then
            tboGSMPIN.Enabled = chbGSMPIN.Checked

            lblPINonSIM.SetVisible(False)
            cboPINonSIM.SetVisible(False)

            chbAnswerSuccess.SetVisible(False)
            tboAnswerSuccess.SetVisible(False)

        End If

        ' This applies after the branches above, whatever the combo value.
        If (m_DeviceInfo.isAdvantisGSM()) Then
            tboAnswerSuccess.SetVisible(False)
            chbAnswerSuccess.SetVisible(False)
        End If


    End Sub

#End Region

#Region "Control events"


    Private Sub cboPINonSIM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPINonSIM.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboCallIdentification_SelectedIndexChanged(sender As Object, e As EventArgs)
        ConditionalCheckRules()
    End Sub

    Private Sub chbGSMPIN_CheckedChanged(sender As Object, e As EventArgs) Handles chbGSMPIN.CheckedChanged
        tboGSMPIN.Enabled = chbGSMPIN.Checked
    End Sub

    Private Sub chbAnswerSuccess_CheckedChanged(sender As Object, e As EventArgs) Handles chbAnswerSuccess.CheckedChanged
        tboAnswerSuccess.Enabled = chbAnswerSuccess.Checked
    End Sub

#End Region


    ''' <summary>
    ''' Maps "0" to "1" and "1" to "0". Any other value, including empty, is returned as it is.
    ''' </summary>
    Private Function Invert(ByVal aValue As String) As String

        Select Case aValue
            Case "0"
                Return "1"
            Case "1"
                Return "0"
            Case Else
                Return aValue
        End Select

    End Function

    Public Sub enablePinProfile(ByVal aEnable As Boolean)
        lblAnswerNotProtectedPIN.SetVisible(aEnable)
        lblAnswerProtectedPIN.SetVisible(aEnable)
        lblPINStatusRequest.SetVisible(aEnable)

        tboAnswerNotProtectedPIN.SetVisible(aEnable)
        tboAnswerProtectedPIN.SetVisible(aEnable)
        tboPINStatusRequest.SetVisible(aEnable)

        ' This re-applies the GSM PIN visibility rules after the profile fields change.
        CheckRules()
    End Sub

End Class
