' Drives a channel settings tab. InitType sets the type, initialises controls, fills the combo
' boxes from translation keys and sets tooltips, then adds grpCommSettings to the tab page. Values
' come in through InitValues and go back out through GetTabData under the keys OperatingMode and
' MBus. CheckRules hides the serial-line labels and locks parity for certain selections.
Imports NORLANIA.dMAP110.Common

Public Class ChannelMBusControl

	Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
		setType(rDynTabPage, rTranslation, rDlg)

		'initializing the Controls
		InitControls()

		'adding to order control
		addToOrderControl()

		'filling the comboboxes
		fillComboBoxes()

		'setting the tooltip text
		setToolTipText()

		'adding to order control
		addToOrderControl()

		'add Commsetting group box to tabpage
		rDynTabPage.Controls.Add(grpCommSettings)
	End Sub

	''' <summary>
	''' Registers each control currently inside grpCommSettings with the order control; InitType
	''' calls this both before and after filling combo boxes and setting tooltips.
	''' </summary>
	Protected Sub addToOrderControl()

		Dim c As Control

		For Each c In grpCommSettings.Controls
			m_ControlOrderClass.registerControl(c, True)
		Next

	End Sub

	Protected Sub InitControls()

		'init base controls
		MyBase.InitControls()

		' Links each label to its combo box, whose Enabled state CheckRules later switches
		' together with the label.
		lblOperatingMode.LinkedControl = cboOperatingMode
		lblParity.LinkedControl = cboParity
	End Sub

	Protected Overrides Sub fillComboBoxes()

		'fill base controls
		MyBase.fillComboBoxes()

		' Operating mode values "0" and "16" are left out of the list, while parity gets every
		' key.
		Dim ExcludeValues() As String = {"0", "16"}
		m_Translation.GetKeyValues("OperatingMode", cboOperatingMode, ExcludeValues)
		m_Translation.GetKeyValues("Parity", cboParity, Nothing)
	End Sub

	Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)

		'init base controls
		MyBase.InitValues(aValues)

		' Only keys present in the data set are applied, so a missing key keeps the current
		' selection; parity is read from the key "MBus".
		If aValues.Contains("OperatingMode") Then cboOperatingMode.SelectedValue = aValues.GetValue("OperatingMode")
		If aValues.Contains("MBus") Then cboParity.SelectedValue = aValues.GetValue("MBus")
	End Sub

	Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean

		'init base controls
		MyBase.GetTabData(aValues)

		' Writes back only keys that already exist, so no new keys are added; the function returns
		' True whatever the base call returned.
		If AValues.Contains("OperatingMode") Then
			AValues.SetValue("OperatingMode", CType(cboOperatingMode.SelectedValue, String), False)
		End If

		If AValues.Contains("MBus") Then
			AValues.SetValue("MBus", CType(cboParity.SelectedValue, String), False)
		End If

		Return True
	End Function

	Protected Overloads Overrides Sub CheckRules()

		' Do default 232 controls setup
		MyBase.CheckRules()

		' Hide unneccessary 232 stuff
		lblDTRLine.setVisible(False)
		lblCTSLine.setVisible(False)
		lblExtDevice.setVisible(False)

		' Disable parity on optical interface
		If CStr(cboOperatingMode.SelectedValue) = "0" OrElse CStr(cboInitialProtocol.SelectedValue) = "23" Then
			cboParity.Enabled = False
			lblParity.Enabled = False
			cboParity.SelectedValue = "1"
		Else
			cboParity.Enabled = True
			lblParity.Enabled = True
		End If

	End Sub

	Private Sub cboOperatingMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOperatingMode.SelectedIndexChanged
		' Re-evaluates the rules on each operating mode change, so the parity lock follows the
		' selection.
		ConditionalCheckRules()
	End Sub
End Class
