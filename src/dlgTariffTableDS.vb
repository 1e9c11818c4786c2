' Dialog that shows and edits one tariff table held by a GuiCmdTariffTableDS command: current and
' future price grids, block thresholds, tariff names, standing charges, the future activation
' time, and block and billing periods. SetDlgData copies the command's values into the controls,
' and GetDlgData copies the edited values back. Validating handlers keep charges and period
' durations in range before focus can leave a control. The toolbar loads or saves the command's
' tariff as XML. The two nested grid classes label their rows and columns and check cell input.
Imports NORLANIA.General.Common
Imports System.ComponentModel
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common

Partial Public Class dlgTariffTableDS


    ''' <summary>
    ''' Command whose data this dialog shows and edits; it is set only in the constructor and read
    ''' through GuiCmd.
    ''' </summary>
    Private m_CmdTariffTable As GuiCmdTariffTableDS = Nothing
    Private ReadOnly Property GuiCmd() As GuiCmdTariffTableDS
        Get
            Return m_CmdTariffTable
        End Get
    End Property

    ''' <summary>
    ''' Casts rGuiCmd to GuiCmdTariffTableDS, and the cast throws if it is another command type. If
    ''' rGuiCmd is Nothing, the field stays Nothing and SetDlgData and GetDlgData do nothing.
    ''' </summary>
    Public Sub New(ByRef rGuiCmd As GuiCmdBase, Optional ByVal aTitle As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_CmdTariffTable = CType(rGuiCmd, GuiCmdTariffTableDS)
        ' aTitle defaults to an empty string when the caller gives none.
        MAPDialogTitle.UpdateTitle(Me, aTitle)
    End Sub

    ''' <summary>
    ''' Sets the data to the dialog controls.
    ''' </summary>
    Public Sub SetDlgData()

        ' Fills controls from the command. Grids bind directly to the command's collections, so
        ' edits made in a grid reach those collections without GetDlgData.
        If Not IsNothing(GuiCmd) Then
            Me.dgvCurrentPriceInfo.DataSource = GuiCmd.CurrentPriceInfo
            Me.dgvFuturePriceInfo.DataSource = GuiCmd.FuturePriceInfo

            Me.dgvCurrentBlockThresholds.DataSource = GuiCmd.CurrentBlockThresholds
            Me.dgvFutureBlockThresholds.DataSource = GuiCmd.FutureBlockThresholds

            ' Editing is allowed only for a write command that has no dialog result yet; every
            ' other case makes the fields read-only and disables the open-file button, so a file
            ' load cannot replace the shown data.
            If GuiCmd.CommandType = GuiCmdBase.CommandTypes.WriteCmd And _
                GuiCmd.DlgResult = DialogResult.None Then
                SetClearReadOnly(False)
            Else
                SetClearReadOnly(True)
                Me.TariffOpenToolBarButton.Enabled = False
            End If

            Me.mtbCurrentTariffName.Text = GuiCmd.CurrentTariffName
            Me.mtbFutureTariffName.Text = GuiCmd.FutureTariffName
            ' One stored DateTime feeds both pickers; GetDlgData later takes the date from the
            ' first picker and the time from the second.
            Me.dtpFutureActivationDate.Value = GuiCmd.FutureActivationDate
            Me.dtpFutureActivationTime.Value = GuiCmd.FutureActivationDate
            Me.mtbCurrentStandingCharge.Text = GuiCmd.CurrentStandingCharge.ToString()
            Me.mtbFutureStandingCharge.Text = GuiCmd.FutureStandingCharge.ToString()

            Me.dtpBlockPeriodStartDate.Value = GuiCmd.BlockPeriodStartDate
            ' NumericUpDown.Value throws if the stored duration lies outside the control's
            ' Minimum..Maximum.
            Me.nudBlockPeriodDuration.Value = CType(GuiCmd.BlockPeriodDuration, Integer)
            ' The enum values must be the combo's items before SelectedItem is set, or there is
            ' nothing to select.
            Me.cboBlockPeriodDurationType.DataSource = [Enum].GetValues(GetType(GuiCmdTariffTableDS.PeriodDurationType))
            Me.cboBlockPeriodDurationType.SelectedItem = GuiCmd.BlockPeriodDurationType
            Me.dtpCurrentBlockPeriodStartDate.Value = GuiCmd.CurrentBlockPeriodStartDate
            Me.dtpCurrentBlockPeriodEndDate.Value = GuiCmd.CurrentBlockPeriodEndDate

            Me.dtpBillingPeriodStartDate.Value = GuiCmd.BillingPeriodStartDate
            Me.nudBillingPeriodDuration.Value = CType(GuiCmd.BillingPeriodDuration, Integer)
            Me.cboBillingPeriodDurationType.DataSource = [Enum].GetValues(GetType(GuiCmdTariffTableDS.PeriodDurationType))
            Me.cboBillingPeriodDurationType.SelectedItem = GuiCmd.BillingPeriodDurationType
            Me.dtpCurrentBillingPeriodStartDate.Value = GuiCmd.CurrentBillingPeriodStartDate
            Me.dtpCurrentBillingPeriodEndDate.Value = GuiCmd.CurrentBillingPeriodEndDate
        End If

    End Sub

    ''' <summary>
    ''' Gets the data from the dialog controls.
    ''' </summary>
    Public Sub GetDlgData()
        ' Copies every control value back into the command. Callers are expected to use it after
        ' OK, once the Validating handlers have accepted the inputs.
        If Not IsNothing(GuiCmd) Then
            ' PadRight(12) pads names to at least 12 characters and leaves longer names unchanged;
            ' for example, "Std" becomes "Std" followed by nine spaces.
            GuiCmd.CurrentTariffName = Me.mtbCurrentTariffName.Text.PadRight(12)
            GuiCmd.FutureTariffName = Me.mtbFutureTariffName.Text.PadRight(12)

            ' Date from the date picker plus hour, minute and second from the time picker;
            ' milliseconds are dropped.
            GuiCmd.FutureActivationDate = New DateTime(dtpFutureActivationDate.Value.Year, _
                                                       dtpFutureActivationDate.Value.Month, _
                                                       dtpFutureActivationDate.Value.Day, _
                                                       dtpFutureActivationTime.Value.Hour, _
                                                       dtpFutureActivationTime.Value.Minute, _
                                                       dtpFutureActivationTime.Value.Second)

            ' CDbl parses the text with the current culture; mtbStandingCharge_Validating has
            ' already held each box to a number from 0 to 999.999.
            GuiCmd.CurrentStandingCharge = CDbl(Me.mtbCurrentStandingCharge.Text)
            GuiCmd.FutureStandingCharge = CDbl(Me.mtbFutureStandingCharge.Text)

            GuiCmd.BlockPeriodStartDate = Me.dtpBlockPeriodStartDate.Value
            ' The Validating handler caps durations at 12 or 115, so the narrowing to UInt16 stays
            ' in range.
            GuiCmd.BlockPeriodDuration = CType(Me.nudBlockPeriodDuration.Value, UInt16)
            GuiCmd.BlockPeriodDurationType = CType(Me.cboBlockPeriodDurationType.SelectedItem, GuiCmdTariffTableDS.PeriodDurationType)
            GuiCmd.CurrentBlockPeriodStartDate = Me.dtpCurrentBlockPeriodStartDate.Value
            GuiCmd.CurrentBlockPeriodEndDate = Me.dtpCurrentBlockPeriodEndDate.Value
            GuiCmd.CurrentBillingPeriodEndDate = Me.dtpCurrentBillingPeriodEndDate.Value

            GuiCmd.BillingPeriodStartDate = Me.dtpBillingPeriodStartDate.Value
            GuiCmd.BillingPeriodDuration = CType(Me.nudBillingPeriodDuration.Value, UInt16)
            GuiCmd.BillingPeriodDurationType = CType(Me.cboBillingPeriodDurationType.SelectedItem, GuiCmdTariffTableDS.PeriodDurationType)
            GuiCmd.CurrentBillingPeriodStartDate = Me.dtpCurrentBillingPeriodStartDate.Value
            GuiCmd.CurrentBillingPeriodEndDate = Me.dtpCurrentBillingPeriodEndDate.Value
        End If
    End Sub

    ''' <summary>
    ''' Toggles read-only only on the grids and text boxes; date pickers, numeric boxes and combos
    ''' stay editable either way.
    ''' </summary>
    Private Sub SetClearReadOnly(ByVal flag As Boolean)
        Me.dgvCurrentPriceInfo.ReadOnly = flag
        Me.dgvFuturePriceInfo.ReadOnly = flag
        Me.dgvCurrentBlockThresholds.ReadOnly = flag
        Me.dgvFutureBlockThresholds.ReadOnly = flag

        Me.mtbCurrentTariffName.ReadOnly = flag
        Me.mtbFutureTariffName.ReadOnly = flag
        Me.mtbCurrentStandingCharge.ReadOnly = flag
        Me.mtbFutureStandingCharge.ReadOnly = flag
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        ' The caller reads DialogResult after the form closes to tell Cancel from OK.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by both standing-charge boxes. Setting e.Cancel keeps focus in the box until the text
    ''' is valid. For example, "-0.5" fails the minimum, "1000" fails the maximum, and "12.5" passes
    ''' and clears the error.
    ''' </summary>
    Private Sub mtbStandingCharge_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) _
         Handles mtbCurrentStandingCharge.Validating, _
                 mtbFutureStandingCharge.Validating

        Dim txtbox As MaskedTextBox = CType(sender, MaskedTextBox)
        Dim dblTemp As Double

        ' TryParse uses the current culture, the same as CDbl in GetDlgData.
        If Not Double.TryParse(txtbox.Text, dblTemp) Then
            Me.erpTariff.SetError(txtbox, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            e.Cancel = True
        Else
            If dblTemp < 0.0 Then
                Me.erpTariff.SetError(txtbox, MessageCenter.GetMessage("IDS_RULE_MinValue") + " 0")
                e.Cancel = True
            ElseIf dblTemp > 999.999 Then
                Me.erpTariff.SetError(txtbox, MessageCenter.GetMessage("IDS_RULE_MaxValue") + " 999.999")
                e.Cancel = True
            Else
                Me.erpTariff.SetError(txtbox, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by the block and billing duration panels; sender selects which combo and numeric box
    ''' are checked.
    ''' </summary>
    Private Sub pnlPeriodDuration_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) _
        Handles pnlBlockPeriodDuration.Validating, _
                        pnlBillingPeriodDuration.Validating
        Dim nMaxValue As Decimal
        Dim ambType As GuiCmdTariffTableDS.PeriodDurationType
        Dim numtxtbox As NumericUpDown = Nothing

        If sender Is Me.pnlBlockPeriodDuration Then
            ambType = CType(cboBlockPeriodDurationType.SelectedValue, GuiCmdTariffTableDS.PeriodDurationType)
            numtxtbox = Me.nudBlockPeriodDuration
        Else
            ambType = CType(cboBillingPeriodDurationType.SelectedValue, GuiCmdTariffTableDS.PeriodDurationType)
            numtxtbox = Me.nudBillingPeriodDuration
        End If

        ' The limit is 12 when the type is Months and 115 for any other type. For example, 13 with
        ' Months shows the max-value message with " 12" and cancels.
        If ambType = GuiCmdTariffTableDS.PeriodDurationType.Months Then
            nMaxValue = 12
        Else
            nMaxValue = 115
        End If

        If numtxtbox.Value > nMaxValue Then
            Me.erpTariff.SetError(numtxtbox, MessageCenter.GetMessage("IDS_RULE_MaxValue") + " " + CStr(nMaxValue))
            e.Cancel = True
        Else
            Me.erpTariff.SetError(numtxtbox, Nothing)
        End If
    End Sub

    Private Sub tbTariff_ButtonClick(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) _
                                         Handles tbTariff.ButtonClick

        ' Buttons are told apart by their Tag string, not by reference.
        If e.Button.Tag IsNot Nothing Then
            Select Case e.Button.Tag.ToString()
                Case "TariffOpenToolBarButton"
                    Dim sFileName As String = Nothing
                    Me.OpenTariffFileDialog.Filter = FileFilterUtility.GetFileFilter(FileFilterUtility.TypeOfFilter.XML)
                    Me.OpenTariffFileDialog.FilterIndex = 1
                    ' If the user cancels the file dialog, sFileName stays Nothing and nothing is
                    ' loaded.
                    If Me.OpenTariffFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        sFileName = Me.OpenTariffFileDialog.FileName
                    End If

                    If Not sFileName Is Nothing AndAlso sFileName.Length > 0 Then
                        Try
                            ' Load errors appear as a plain message box with the tariff title;
                            ' save errors below go through MessageDialog at Error severity,
                            ' centred on the dialog.
                            GuiCmd.LoadFromXml(sFileName)
                        Catch ex As Exception
                            MessageBox.Show(Me, ex.Message, My.Resources.IDS_TARIFF_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End Try
                    End If

                Case "TariffSaveToolBarButton"
                    Me.SaveTariffFileDialog.Filter = FileFilterUtility.GetFileFilter(FileFilterUtility.TypeOfFilter.XML)
                    Me.SaveTariffFileDialog.FilterIndex = 1
                    If Me.SaveTariffFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Try
                            GuiCmd.SaveToXml(Me.SaveTariffFileDialog.FileName)
                        Catch ex As Exception
                            General.Client.GUILayer.Windows.MessageDialog.Show(Me, ex, General.Client.GUILayer.Windows.MessageDialog.ReportSeverityLevels.Error, FormStartPosition.CenterParent)
                        End Try
                    End If

            End Select
        End If

    End Sub


    ''' <summary>
    ''' Grid for rate prices: it hides the ID column, labels each row by its ID and accepts only
    ''' doubles from 0 to 999.999.
    ''' </summary>
    Friend Class DgvPriceInfo
        Inherits DataGridView

        Public Sub New()
            MyBase.New()
        End Sub

        Private Sub DgvPriceInfo_DataBindingComplete(ByVal sender As Object, _
                                                     ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles Me.DataBindingComplete
            For Each oRow As DataGridViewRow In CType(sender, DataGridView).Rows
                ' Needs an "ID" column in the bound data; a row with ID 2 gets the header "Rate
                ' 2".
                oRow.HeaderCell.Value = "Rate " & oRow.Cells("ID").Value.ToString()
            Next
        End Sub

        Private Sub DgvPriceInfo_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnAdded
            If e.Column.Name = "ID" Then
                e.Column.Visible = False
            ElseIf e.Column.Name.StartsWith("Block") Then
                ' The header uses only the last character of the column name, so "Block3" becomes
                ' "Block 3".
                e.Column.HeaderText = "Block " + e.Column.Name.Substring(e.Column.Name.Length - 1)
            ElseIf e.Column.Name.StartsWith("UseThreshold") Then
                e.Column.HeaderText = "Use Threshold"
            End If
        End Sub

        Private Sub DgvPriceInfo_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles Me.CellValidating
            ' Only cells whose value type is Double are checked; cells of other types are accepted
            ' here unchanged.
            If CType(sender, DataGridView).CurrentCell.ValueType Is GetType(Double) Then
                Dim colVal As Double
                If Not Double.TryParse(e.FormattedValue.ToString(), colVal) Then
                    ' The error is shown on the whole row, and e.Cancel keeps the cell in edit
                    ' mode.
                    CType(sender, DataGridView).CurrentRow.ErrorText = MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT")
                    e.Cancel = True
                ElseIf colVal < 0.0 Then
                    CType(sender, DataGridView).CurrentRow.ErrorText = MessageCenter.GetMessage("IDS_RULE_MinValue") + " 0"
                    e.Cancel = True
                ElseIf colVal > 999.999 Then
                    CType(sender, DataGridView).CurrentRow.ErrorText = MessageCenter.GetMessage("IDS_RULE_MaxValue") + " 999.999"
                    e.Cancel = True
                End If
            End If
        End Sub

        Private Sub DgvPriceInfo_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellEndEdit
            ' Clears the row error once an edit is accepted or abandoned.
            CType(sender, DataGridView).CurrentRow.ErrorText = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' Grid for block thresholds: it hides ID, gives each column a block-to-block header and
    ''' accepts only unsigned integers.
    ''' </summary>
    Friend Class DgvThreshold
        Inherits DataGridView

        Public Sub New()
            MyBase.New()
        End Sub


        Private Sub DgvPriceInfo_DataBindingComplete(ByVal sender As Object, _
                                                     ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles Me.DataBindingComplete
            For Each oRow As DataGridViewRow In CType(sender, DataGridView).Rows
                ' Every row gets the same header, whatever its content.
                oRow.HeaderCell.Value = "Threshold"
            Next
        End Sub

        Private Sub DgvPriceInfo_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnAdded
            If e.Column.Name = "ID" Then
                e.Column.Visible = False
            ElseIf e.Column.Name.StartsWith("Threshold") Then
                ' Column names starting with "Threshold" must end in a digit, or CUInt throws;
                ' "Threshold1" gives the header "Block 1 to 2".
                Dim nValue As UInteger = CUInt(e.Column.Name.Substring(e.Column.Name.Length - 1))
                e.Column.HeaderText = "Block " & nValue & " to " & nValue + 1
            End If
        End Sub

        Private Sub DgvPriceInfo_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles Me.CellValidating
            Dim temp As UInteger
            ' Any text that parses as UInteger is accepted; negative numbers, decimals and blanks
            ' are rejected.
            If Not UInteger.TryParse(e.FormattedValue.ToString(), temp) Then
                CType(sender, DataGridView).CurrentRow.ErrorText = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT")
                e.Cancel = True
            End If
        End Sub

        Private Sub DgvPriceInfo_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellEndEdit
            CType(sender, DataGridView).CurrentRow.ErrorText = Nothing
        End Sub

    End Class

End Class
