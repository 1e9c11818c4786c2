''' <summary>
''' Edits the call identification settings: one combo box enables or disables the feature, and five
''' text fields hold the identification values, all read from and written to a key/value data set.
''' InitType fills the combo, registers the controls and adds the group to the tab page. InitValues
''' maps a stored "True" flag to combo value "1", and GetTabData reverses that mapping. Changing the
''' combo runs CheckRules, which shows or hides the group holding the five fields.
''' </summary>
Public Class AdvCallIdentificationControl

    Public Overloads Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, _
                                             ByRef rTranslation As Translation, _
                                             ByRef rDlg As Form)

        SetType(rDynTabPage, rTranslation, rDlg)

        InitControls()

        FillComboBoxes()

        SetToolTipText()

        addToOrderControl()

        ' The group goes onto the page only after its combo is filled and its controls are
        ' registered.
        rDynTabPage.Controls.Add(grpCommSettings)

    End Sub

#Region "Init"

    Protected Overrides Sub InitControls()
        MyBase.InitControls()
    End Sub

    Protected Sub addToOrderControl()
        ' Controls lists only direct children of grpCommSettings, so controls nested inside a
        ' child container are not registered by this loop.
        For Each lControl As Control In grpCommSettings.Controls
            m_ControlOrderClass.registerControl(lControl, True)
        Next
    End Sub

    Protected Overrides Sub FillComboBoxes()
        m_Translation.GetKeyValues("EnDisabled", cboCallIdentification)
    End Sub

    Protected Overrides Sub InitValues(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)
        If Not IsNothing(aValues) Then

            ' When the key is absent, the combo keeps whatever selection it already had.
            If aValues.Contains("CallIdentificationEnabled") Then
                cboCallIdentification.SelectedValue = "0"
                ' The comparison is exact and case-sensitive, so "true" or "1" leaves the combo at
                ' "0".
                If "True" = aValues.GetValue("CallIdentificationEnabled") Then
                    cboCallIdentification.SelectedValue = "1"
                Else
                    cboCallIdentification.SelectedValue = "0"
                End If
            End If
            ' Each text field is filled only if its key exists; otherwise its current text stays.
            If aValues.Contains("CallIdentification1") Then
                tboCallIdentification1.Text = aValues.GetValue("CallIdentification1")
            End If
            If aValues.Contains("CallIdentification2") Then
                tboCallIdentification2.Text = aValues.GetValue("CallIdentification2")
            End If
            If aValues.Contains("CallIdentification3") Then
                tboCallIdentification3.Text = aValues.GetValue("CallIdentification3")
            End If
            If aValues.Contains("CallIdentification4") Then
                tboCallIdentification4.Text = aValues.GetValue("CallIdentification4")
            End If
            If aValues.Contains("CallIdentification5") Then
                tboCallIdentification5.Text = aValues.GetValue("CallIdentification5")
            End If
        End If
    End Sub

#End Region

#Region "GetTabData"

    Protected Overrides Function GetTabData(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) As Boolean
        MyBase.GetTabData(aValues)

        ' With "1", the flag "True" and all five texts are written, empty ones included. Any other
        ' selection writes "False" and removes the five keys, so a disabled setting keeps no old
        ' values.
        If "1" = CStr(cboCallIdentification.SelectedValue) Then
            aValues.SetValue("CallIdentificationEnabled", "True", False)
            aValues.SetValue("CallIdentification1", tboCallIdentification1.Text, False)
            aValues.SetValue("CallIdentification2", tboCallIdentification2.Text, False)
            aValues.SetValue("CallIdentification3", tboCallIdentification3.Text, False)
            aValues.SetValue("CallIdentification4", tboCallIdentification4.Text, False)
            aValues.SetValue("CallIdentification5", tboCallIdentification5.Text, False)
        Else
            aValues.SetValue("CallIdentificationEnabled", "False", False)
            aValues.Remove("CallIdentification1")
            aValues.Remove("CallIdentification2")
            aValues.Remove("CallIdentification3")
            aValues.Remove("CallIdentification4")
            aValues.Remove("CallIdentification5")
        End If

        ' Always returns True, since nothing here is validated.
        Return True
    End Function

#End Region

#Region "Private"

    Protected Overrides Sub CheckRules()

        ' Any value other than "1" or "0", such as no selection, leaves the visibility unchanged.
        Select Case CStr(cboCallIdentification.SelectedValue)
            Case "1"
                gboCallIdentification.Visible = True
            Case "0"
                gboCallIdentification.Visible = False
        End Select

    End Sub

#End Region

    Private Sub cboCallIdentification_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCallIdentification.SelectedIndexChanged
        CheckRules()
    End Sub

End Class
