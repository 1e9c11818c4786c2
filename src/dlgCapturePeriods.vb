Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Capture periods of the two load profiles (seconds on the device, chosen from the translation
''' table "CapturePeriod"). GuiCmdCapturePeriods fills the combo boxes from the meter's key/value
''' list and takes the chosen periods back; the second profile's row is shown only for devices
''' that have one. A period the meter holds that the table lacks is added to the choices, so the
''' meter's value is shown as it is.
''' </summary>
Public Class dlgCapturePeriods
    Inherits System.Windows.Forms.Form

    Private Const TABLE_CAPTURE_PERIOD As String = "CapturePeriod"

    Friend WithEvents lblCapturePeriod_LP1 As Label
    Friend WithEvents cboCapturePeriod_LP1 As ComboBox
    Friend WithEvents lblCapturePeriod_LP2 As Label
    Friend WithEvents cboCapturePeriod_LP2 As ComboBox
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button

    Private ReadOnly m_GuiCmd As GuiCmdBase = Nothing

    ''' <summary>For the designer and the form browser.</summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal aGuiCmd As GuiCmdBase, ByVal aTitle As String)
        MyBase.New()
        InitializeComponent()
        m_GuiCmd = aGuiCmd
        MAPDialogTitle.UpdateTitle(Me, aTitle)
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        lblCapturePeriod_LP1 = New Label() With {.Name = "lblCapturePeriod_LP1", .Text = "Capture period load profile 1:", .AutoSize = True, .Location = New Point(12, 17), .TabIndex = 0}
        cboCapturePeriod_LP1 = New ComboBox() With {.Name = "cboCapturePeriod_LP1", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(190, 13), .Size = New Size(120, 21), .TabIndex = 1}
        lblCapturePeriod_LP2 = New Label() With {.Name = "lblCapturePeriod_LP2", .Text = "Capture period load profile 2:", .AutoSize = True, .Location = New Point(12, 47), .TabIndex = 2}
        cboCapturePeriod_LP2 = New ComboBox() With {.Name = "cboCapturePeriod_LP2", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(190, 43), .Size = New Size(120, 21), .TabIndex = 3}
        cmdOk = New Button() With {.Name = "cmdOk", .Text = "OK", .DialogResult = DialogResult.OK, .Size = New Size(80, 25), .Location = New Point(144, 82), .TabIndex = 4}
        cmdCancel = New Button() With {.Name = "cmdCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Size = New Size(80, 25), .Location = New Point(230, 82), .TabIndex = 5}
        cmdOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        Me.Controls.AddRange(New Control() {lblCapturePeriod_LP1, cboCapturePeriod_LP1, lblCapturePeriod_LP2, cboCapturePeriod_LP2, cmdOk, cmdCancel})
        Me.AcceptButton = cmdOk
        Me.CancelButton = cmdCancel
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(322, 119)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "dlgCapturePeriods"
        Me.Text = "Capture periods"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Shows the meter's capture periods (keys CapturePeriod and CapturePeriod2, seconds). The
    ''' second profile's row is hidden when the device has no second load profile.
    ''' </summary>
    Public Sub SetData(ByVal aData As CmdKeyValueDataSet)
        Dim lHas2nd As Boolean = m_GuiCmd Is Nothing OrElse m_GuiCmd.DeviceInfos Is Nothing OrElse m_GuiCmd.DeviceInfos.has2ndLoadProfile
        FillPeriods(cboCapturePeriod_LP1, aData.GetValue(GuiCmdCapturePeriods.csCAPTURE_PERIOD))
        FillPeriods(cboCapturePeriod_LP2, aData.GetValue(GuiCmdCapturePeriods.csCAPTURE_PERIOD2))
        lblCapturePeriod_LP2.Visible = lHas2nd
        cboCapturePeriod_LP2.Visible = lHas2nd
    End Sub

    ''' <summary>Writes the chosen periods (seconds) into the key/value list.</summary>
    Public Sub GetData(ByVal aData As CmdKeyValueDataSet)
        SetPeriod(aData, GuiCmdCapturePeriods.csCAPTURE_PERIOD, cboCapturePeriod_LP1)
        If cboCapturePeriod_LP2.Visible Then
            SetPeriod(aData, GuiCmdCapturePeriods.csCAPTURE_PERIOD2, cboCapturePeriod_LP2)
        End If
    End Sub

    Private Shared Sub SetPeriod(ByVal aData As CmdKeyValueDataSet, ByVal aKey As String, ByVal aComboBox As ComboBox)
        Dim lItem As KeyValueItem = TryCast(aComboBox.SelectedItem, KeyValueItem)
        If lItem IsNot Nothing AndAlso aData.Contains(aKey) Then
            aData.SetValue(aKey, lItem.Key, False)
        End If
    End Sub

    ''' <summary>
    ''' Fills a combo box with the periods of the translation table and selects aSeconds; a period
    ''' missing from the table is added as "&lt;n&gt; s".
    ''' </summary>
    Private Sub FillPeriods(ByVal aComboBox As ComboBox, ByVal aSeconds As String)
        aComboBox.Items.Clear()
        Dim lPeriods As Collection = Nothing
        If m_GuiCmd IsNot Nothing Then
            lPeriods = m_GuiCmd.MAP110Client.objTranslation.GetKeyValuesCollection(TABLE_CAPTURE_PERIOD)
        End If
        Dim lSelected As KeyValueItem = Nothing
        If lPeriods IsNot Nothing Then
            For Each lItem As KeyValueItem In lPeriods
                aComboBox.Items.Add(lItem)
                If lItem.Key = aSeconds Then lSelected = lItem
            Next
        End If
        If lSelected Is Nothing AndAlso Not String.IsNullOrEmpty(aSeconds) Then
            lSelected = New KeyValueItem(aSeconds, aSeconds & " s")
            aComboBox.Items.Add(lSelected)
        End If
        aComboBox.DisplayMember = "Value"
        aComboBox.SelectedItem = lSelected
    End Sub

End Class
