Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Choice of the preparation steps of a meter (set the clock, reset energy and demand, counters,
''' error register, stored values, load profiles, event logs, alarms). GuiCmdPrepareMeter fills
''' the check boxes from the settings and the meter, and writes the checked steps. The check
''' boxes are direct children of the form, in the order the summary lists them.
''' </summary>
Public Class dlgPrepareMeter
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkTimeDate As CheckBox
    Friend WithEvents chkResetEnergyAndDemand As CheckBox
    Friend WithEvents chkResetCounters As CheckBox
    Friend WithEvents chkResetError As CheckBox
    Friend WithEvents chkResetStoredValues As CheckBox
    Friend WithEvents chkResetLoadProfiles As CheckBox
    Friend WithEvents chkResetEventLogs As CheckBox
    Friend WithEvents chkResetAlert As CheckBox
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button

    ''' <summary>
    ''' Nothing when the form is built by the parameterless constructor.
    ''' </summary>
    Private ReadOnly m_GuiCmd As GuiCmdPrepareMeter = Nothing

    ''' <summary>For the designer and the form browser.</summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal aGuiCmd As GuiCmdPrepareMeter, ByVal aTitle As String)
        MyBase.New()
        InitializeComponent()
        m_GuiCmd = aGuiCmd
        ' Comes after InitializeComponent, which sets Me.Text to "Prepare meter"; placed earlier,
        ' the given title would be overwritten.
        MAPDialogTitle.UpdateTitle(Me, aTitle)
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        chkTimeDate = CreateCheckBox("chkTimeDate", "Set time and date", 0)
        chkResetEnergyAndDemand = CreateCheckBox("chkResetEnergyAndDemand", "Reset energy and demand registers", 1)
        chkResetCounters = CreateCheckBox("chkResetCounters", "Reset counters", 2)
        chkResetError = CreateCheckBox("chkResetError", "Reset error register", 3)
        chkResetStoredValues = CreateCheckBox("chkResetStoredValues", "Reset stored values", 4)
        chkResetLoadProfiles = CreateCheckBox("chkResetLoadProfiles", "Reset load profiles", 5)
        chkResetEventLogs = CreateCheckBox("chkResetEventLogs", "Reset event logs", 6)
        chkResetAlert = CreateCheckBox("chkResetAlert", "Reset alarms", 7)

        cmdOk = New Button() With {.Name = "cmdOk", .Text = "OK", .DialogResult = DialogResult.OK, .Size = New Size(80, 25), .Location = New Point(150, 230), .TabIndex = 8}
        cmdCancel = New Button() With {.Name = "cmdCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Size = New Size(80, 25), .Location = New Point(236, 230), .TabIndex = 9}
        cmdOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        Me.Controls.AddRange(New Control() {chkTimeDate, chkResetEnergyAndDemand, chkResetCounters, chkResetError,
                                           chkResetStoredValues, chkResetLoadProfiles, chkResetEventLogs, chkResetAlert, cmdOk, cmdCancel})
        Me.AcceptButton = cmdOk
        Me.CancelButton = cmdCancel
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(328, 267)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "dlgPrepareMeter"
        Me.Text = "Prepare meter"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The index sets both the row and the tab order. Boxes start at 14 pixels and are 26 apart, so
    ''' index 7 lands at 14 + 7 * 26 = 196, above the buttons at 230. The buttons take tab indexes 8
    ''' and 9.
    ''' </summary>
    Private Shared Function CreateCheckBox(ByVal aName As String, ByVal aText As String, ByVal aIndex As Integer) As CheckBox
        Return New CheckBox() With {.Name = aName, .Text = aText, .AutoSize = True, .Location = New Point(16, 14 + aIndex * 26), .TabIndex = aIndex}
    End Function

    ''' <summary>OK only while at least one step is chosen.</summary>
    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles chkTimeDate.CheckedChanged, chkResetEnergyAndDemand.CheckedChanged, chkResetCounters.CheckedChanged,
                                                                                chkResetError.CheckedChanged, chkResetStoredValues.CheckedChanged, chkResetLoadProfiles.CheckedChanged,
                                                                                chkResetEventLogs.CheckedChanged, chkResetAlert.CheckedChanged, chkResetStoredValues.EnabledChanged,
                                                                                chkResetLoadProfiles.EnabledChanged, chkResetAlert.EnabledChanged
        ' Only check boxes that are both enabled and checked count. The handler also runs on
        ' EnabledChanged of three boxes, so disabling a checked box re-evaluates OK. For example,
        ' if only chkResetLoadProfiles is checked and then disabled, no box counts and OK is
        ' disabled. The scan stops at the first box that counts.
        Dim lAny As Boolean = False
        For Each lControl As Control In Me.Controls
            Dim lCheckBox As CheckBox = TryCast(lControl, CheckBox)
            If Not IsNothing(lCheckBox) AndAlso lCheckBox.Enabled AndAlso lCheckBox.Checked Then
                lAny = True
                Exit For
            End If
        Next
        cmdOk.Enabled = lAny
    End Sub

End Class
