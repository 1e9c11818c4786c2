' Adds an external-device combo box to the inherited RS232 channel tab and maps it to the
' "ExternalDevice3" entry of the command data set. InitType builds, fills and tooltips the
' controls, registers the settings group's children for ordering, then places the group on the tab
' page. InitValues loads the entry and GetTabData writes it back, each only when the key already
' exists.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows

Public Class Channel2RS485Control
    Inherits Channel2RS232Control

#Region "Public Methods"

    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, _
                         ByRef rTranslation As Translation, _
                         ByRef rDlg As System.Windows.Forms.Form)
        setType(rDynTabPage, rTranslation, rDlg)
        Me.InitControls()
        Me.fillComboBoxes()
        Me.setToolTipText()

        addToOrderControl()
        rDynTabPage.Controls.Add(grpCommSettings)
    End Sub

    ''' <summary>
    ''' Only direct children of grpCommSettings are registered; controls nested inside child
    ''' containers are not visited.
    ''' </summary>
    Protected Sub addToOrderControl()
        For Each ctrl As Windows.Forms.Control In grpCommSettings.Controls
            Me.m_ControlOrderClass.registerControl(ctrl, True)
        Next

    End Sub

#End Region
#Region "Protected Methods"

    Protected Overrides Sub InitControls()

        MyBase.InitControls()
        Me.lblExternalDevice.LinkedControl = cboExternalDevice

    End Sub

    Protected Overrides Sub fillComboBoxes()
        MyBase.fillComboBoxes()
        ' The combo's choices come from the translation key "ExternalDevice".
        Me.m_Translation.GetKeyValues("ExternalDevice", cboExternalDevice, Nothing)
    End Sub

    Protected Overrides Sub InitValues(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)

        MyBase.InitValues(aValues)
        If aValues.Contains("ExternalDevice3") Then
            cboExternalDevice.SelectedValue = aValues.GetValue("ExternalDevice3")
        End If

    End Sub

    Protected Overrides Sub CheckRules()

        MyBase.CheckRules()
        ' Set after the base rules run, so the combo ends up disabled whatever those rules did.
        Me.cboExternalDevice.Enabled = False

    End Sub

    ''' <summary>
    ''' Each change of the initial-protocol selection re-runs the rule check through
    ''' ConditionalCheckRules.
    ''' </summary>
    Private Sub cboInitialProtocol_ValueMemberChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInitialProtocol.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

#End Region

    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        ' The base result is ignored; this method always returns True.
        MyBase.GetTabData(aValues)
        If aValues.Contains("ExternalDevice3") Then
            aValues.SetValue("ExternalDevice3", CStr(cboExternalDevice.SelectedValue), False)
        End If
        Return True
    End Function

End Class
