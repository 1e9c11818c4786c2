#Region " Imports.. "
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

#End Region

Partial Public Class dlgTariffTable
    ''' <summary>
    ''' Stays Nothing if no command is given, and then SetDlgData and GetDlgData do nothing.
    ''' </summary>
    Private m_CmdTariffTable As GuiCmdTariffTable = Nothing
    ''' <summary>
    ''' The command is assigned to a GuiCmdTariffTable field, so the caller must pass that type or
    ''' the conversion throws here.
    ''' </summary>
    Public Sub New(ByRef rGuiCmd As GuiCmdBase, Optional ByVal aTitle As String = "")
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_CmdTariffTable = rGuiCmd
        'Setting the dialog title. i.e. Channel- A2
        MAPDialogTitle.UpdateTitle(Me, aTitle)
    End Sub
    Friend Class DgvPriceInfo
        Inherits DataGridView

        ''' <summary>
        ''' Sets the heading of the row.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DgvPriceInfo_DataBindingComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles MyBase.DataBindingComplete
            Dim dataGridView As DataGridView = sender
            'This has to be done on binding, as the IDs are not set before.
            For Each row As DataGridViewRow In dataGridView.Rows
                Dim cell As DataGridViewCell = row.HeaderCell
                ' Requires an "ID" column in the bound data. The header reads "Rate " plus that
                ' row's ID, for example "Rate 1".
                cell.Value = "Rate " + row.Cells("ID").Value.ToString
            Next
        End Sub

        ''' <summary>
        ''' Makes the ID column invisible and sets the column headers.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DgvPriceInfo_ColumnAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles MyBase.ColumnAdded
            If e.Column.Name = "ID" Then
                e.Column.Visible = False
            ElseIf e.Column.Name.StartsWith("Block") Then
                ' Only the last character of the column name is used, so the header is right only
                ' for single-digit names. For example, "Block3" gives "Block 3".
                e.Column.HeaderText = "Block " + e.Column.Name.Substring(e.Column.Name.Length - 1)
            ElseIf e.Column.Name.StartsWith("UseThreshold") Then
                e.Column.HeaderText = "Use Threshold"
            End If
        End Sub

        ''' <summary>
        ''' Checks whether the data entered in the cell is valid, shows an errormessage if not.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DgvPriceInfo_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles MyBase.CellValidating
            ' Only Double-typed cells are range-checked. Cells of any other type are accepted as
            ' entered.
            If CType(sender, DataGridView).CurrentCell.ValueType Is GetType(Double) Then
                Dim value As Double
                If Not (Double.TryParse(e.FormattedValue.ToString(), value)) Then
                    CType(sender, DataGridView).CurrentRow.ErrorText = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT")
                    e.Cancel = True
                ElseIf value < 0 Then
                    CType(sender, DataGridView).CurrentRow.ErrorText = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_RULE_MinValue") + " 0"
                    e.Cancel = True
                ElseIf value > 999.999 Then
                    CType(sender, DataGridView).CurrentRow.ErrorText = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_RULE_MaxValue") + " 999.999"
                    e.Cancel = True
                End If
            End If
        End Sub

        ''' <summary>
        ''' Remove the error message from a corrected cell.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DgvPriceInfo_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MyBase.CellEndEdit
            ' A cancelled CellValidating keeps the cell in edit mode, so this only runs once the
            ' value is valid and the row error can be cleared.
            CType(sender, DataGridView).CurrentRow.ErrorText = Nothing
        End Sub
    End Class
    Friend Class DgvThreshold
        Inherits DataGridView

        ''' <summary>
        ''' Sets the heading of the row.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DgvPriceInfo_DataBindingComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles MyBase.DataBindingComplete
            ' Every threshold row gets the same header, regardless of ID.
            Dim dataGridView As DataGridView = sender
            For Each row As DataGridViewRow In dataGridView.Rows
                Dim cell As DataGridViewCell = row.HeaderCell
                cell.Value = "Threshold"
            Next
        End Sub

        ''' <summary>
        ''' Makes the ID column invisible and sets the column headers.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DgvPriceInfo_ColumnAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles MyBase.ColumnAdded
            ' ID stays bound but hidden.
            If e.Column.Name = "ID" Then
                e.Column.Visible = False
            ElseIf e.Column.Name.StartsWith("Threshold") Then
                ' The column name must end in a digit, because CType throws on any other
                ' character. For example, "Threshold2" gives the header "Block 2 to 3".
                Dim colNumber As UInteger = CType(e.Column.Name.Substring(e.Column.Name.Length - 1), UInteger)
                e.Column.HeaderText = "Block " + colNumber.ToString + " to " + ((colNumber + 1)).ToString
            End If
        End Sub

        ''' <summary>
        ''' Checks whether the data entered in the cell is valid, shows an errormessage if not.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DgvPriceInfo_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles MyBase.CellValidating
            Dim value As UInteger
            ' Any text that parses as an unsigned integer is accepted, from 0 to 4294967295.
            ' Negative numbers and decimals are rejected.
            If Not (UInteger.TryParse(e.FormattedValue.ToString(), value)) Then
                CType(sender, DataGridView).CurrentRow.ErrorText = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT")
                e.Cancel = True
            End If
        End Sub

        ''' <summary>
        ''' Remove the error message from a corrected cell.
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub DgvPriceInfo_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MyBase.CellEndEdit
            CType(sender, DataGridView).CurrentRow.ErrorText = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' Grids are bound before the read-only state is applied, so the grids' ReadOnly covers the
    ''' columns that binding creates.
    ''' </summary>
    Public Sub SetDlgData()
        If Not IsNothing(m_CmdTariffTable) Then
            'This code goes line by line as it would change to visual databinding if code gen is changed.
            dgvCurrentPriceInfo.DataSource = m_CmdTariffTable.CurrentPriceInfo
            dgvFuturePriceInfo.DataSource = m_CmdTariffTable.FuturePriceInfo
            dgvCurrentBlockThresholds.DataSource = m_CmdTariffTable.CurrentBlockThresholds
            dgvFutureBlockThresholds.DataSource = m_CmdTariffTable.FutureBlockThresholds

            'If the command is "Write" and no dlg.result is ever given i.e. can be written OR on the first go if it 
            'is a "read" command, then the page is writable. In any other case the page is read-only.
            If (m_CmdTariffTable.CommandType = GuiCmdBase.CommandTypes.WriteCmd) And (m_CmdTariffTable.DlgResult = System.Windows.Forms.DialogResult.None) Then
                SetClearReadOnly(False)
            Else
                SetClearReadOnly(True)
            End If

            ' Current Tariff Name and Future Tariff Name
            mtbCurrentTariffName.Text = m_CmdTariffTable.CurrentTariffName
            mtbFutureTariffName.Text = m_CmdTariffTable.FutureTariffName

            'Activation Date on which Future Tariffs become active
            dtpFutureActivationDate.Value = m_CmdTariffTable.FutureActivationDate
            'Activation Time for that day
            dtpFutureActivationTime.Value = m_CmdTariffTable.FutureActivationTime
            ' Current Standing Charge
            mtbCurrentStandingCharge.Text = m_CmdTariffTable.CurrentStandingCharge.ToString
            ' Future Standing Charge
            mtbFutureStandingCharge.Text = m_CmdTariffTable.FutureStandingCharge.ToString

            ' Block Period Start Date
            dtpBlockPeriodStartDate.Value = m_CmdTariffTable.BlockPeriodStartDate
            ' Duration of block Period
            nudBlockPeriodDuration.Value = m_CmdTariffTable.BlockPeriodDuration
            ' Block Period Duration Type
            cboBlockPeriodDurationType.DataSource = [Enum].GetValues(GetType(GuiCmdTariffTable.PeriodDurationType))
            ' The selection is set after DataSource, since binding a new source resets the
            ' selected item.
            cboBlockPeriodDurationType.SelectedItem = m_CmdTariffTable.BlockPeriodDurationType
            ' Current Block Start and End Dates
            dtpCurrentBlockPeriodStartDate.Value = m_CmdTariffTable.CurrentBlockPeriodStartDate
            dtpCurrentBlockPeriodEndDate.Value = m_CmdTariffTable.CurrentBlockPeriodEndDate

            ' Billing Period Start Date
            dtpBillingPeriodStartDate.Value = m_CmdTariffTable.BillingPeriodStartDate
            ' Duration of Billing Period
            nudBillingPeriodDuration.Value = m_CmdTariffTable.BillingPeriodDuration
            ' Billing Period Duration Type
            cboBillingPeriodDurationType.DataSource = [Enum].GetValues(GetType(GuiCmdTariffTable.PeriodDurationType))
            ' Same ordering as the block period combo: bind first, then select.
            cboBillingPeriodDurationType.SelectedItem = m_CmdTariffTable.BillingPeriodDurationType
            ' Current Billing Period Start and End Dates
            dtpCurrentBillingPeriodStartDate.Value = m_CmdTariffTable.CurrentBillingPeriodStartDate
            dtpCurrentBillingPeriodEndDate.Value = m_CmdTariffTable.CurrentBillingPeriodEndDate
        End If
    End Sub


    ''' <summary>
    ''' Locks the editable fields first, then copies every control value back into the command.
    ''' </summary>
    Public Sub GetDlgData()
        If Not IsNothing(m_CmdTariffTable) Then

            'Make everything read-only as it is being fetched back.
            SetClearReadOnly(True)

            'Current and Future Tariff Name' Padded so that length is 12
            m_CmdTariffTable.CurrentTariffName = mtbCurrentTariffName.Text.PadRight(12)
            ' PadRight adds spaces but never truncates. "Peak" becomes "Peak" plus 8 spaces, and a
            ' name over 12 characters passes through unchanged.
            m_CmdTariffTable.FutureTariffName = mtbFutureTariffName.Text.PadRight(12)

            'Activation Date on which Future Tariffs becomes active
            m_CmdTariffTable.FutureActivationDate = dtpFutureActivationDate.Value
            ' Activation Time for that day
            m_CmdTariffTable.FutureActivationTime = dtpFutureActivationTime.Value

            ' Current Standing Charge 
            m_CmdTariffTable.CurrentStandingCharge = mtbCurrentStandingCharge.Text

            ' Future Standing Charge 
            m_CmdTariffTable.FutureStandingCharge = mtbFutureStandingCharge.Text

            ' Block Period Start Date
            m_CmdTariffTable.BlockPeriodStartDate = dtpBlockPeriodStartDate.Value
            ' Duration of block Period
            m_CmdTariffTable.BlockPeriodDuration = nudBlockPeriodDuration.Value
            ' Block Period Duration Type
            m_CmdTariffTable.BlockPeriodDurationType = CType(cboBlockPeriodDurationType.SelectedItem, GuiCmdTariffTable.PeriodDurationType)
            ' Current Block Start and End Dates
            m_CmdTariffTable.CurrentBlockPeriodStartDate = dtpCurrentBlockPeriodStartDate.Value
            m_CmdTariffTable.CurrentBlockPeriodEndDate = dtpCurrentBlockPeriodEndDate.Value

            ' Billing Period End Date
            m_CmdTariffTable.CurrentBillingPeriodEndDate = dtpCurrentBillingPeriodEndDate.Value
            ' Billing Period Start Date
            m_CmdTariffTable.BillingPeriodStartDate = dtpBillingPeriodStartDate.Value
            ' Duration of Billing Period
            m_CmdTariffTable.BillingPeriodDuration = nudBillingPeriodDuration.Value
            ' Billing Period Duration Type
            m_CmdTariffTable.BillingPeriodDurationType = CType(cboBillingPeriodDurationType.SelectedItem, GuiCmdTariffTable.PeriodDurationType)
            ' Current Billing Period Start and End Dates
            m_CmdTariffTable.CurrentBillingPeriodStartDate = dtpCurrentBillingPeriodStartDate.Value
            m_CmdTariffTable.CurrentBillingPeriodEndDate = dtpCurrentBillingPeriodEndDate.Value
        End If
    End Sub

    ''' <summary>
    ''' Covers only the four grids and four masked text boxes. Date pickers, spinners and combos
    ''' keep their enabled state whatever the flag.
    ''' </summary>
    Private Sub SetClearReadOnly(ByVal flag As Boolean)
        dgvCurrentPriceInfo.ReadOnly = flag
        dgvFuturePriceInfo.ReadOnly = flag

        dgvCurrentBlockThresholds.ReadOnly = flag
        dgvFutureBlockThresholds.ReadOnly = flag

        mtbCurrentTariffName.ReadOnly = flag
        mtbFutureTariffName.ReadOnly = flag

        mtbCurrentStandingCharge.ReadOnly = flag
        mtbFutureStandingCharge.ReadOnly = flag
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The button also carries DialogResult.Cancel from the designer. Setting it here keeps the
        ' result explicit before Close.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' Close triggers validation of the focused control, so a cancelled Validating handler can
        ' keep the dialog open.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by both standing charge boxes. The range is 0 to 999.999 inclusive, and a failed
    ''' check cancels so focus stays in the box.
    ''' </summary>
    Private Sub mtbStandingCharge_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mtbFutureStandingCharge.Validating, mtbCurrentStandingCharge.Validating
        Dim mtb As MaskedTextBox = CType(sender, MaskedTextBox)
        Dim value As [Double]
        If Not ([Double].TryParse(mtb.Text, value)) Then
            erpTariff.SetError(mtb, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            e.Cancel = True
        ElseIf value < 0 Then
            erpTariff.SetError(mtb, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_RULE_MinValue") + " 0")
            e.Cancel = True
        ElseIf value > 999.999 Then
            erpTariff.SetError(mtb, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_RULE_MaxValue") + " 999.999")
            e.Cancel = True
        Else
            ' Clears an error left by an earlier failed entry in the same box.
            erpTariff.SetError(mtb, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Verifying b/w max values for Block and Billing period durations
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlPeriodDuration_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pnlBlockPeriodDuration.Validating, pnlBillingPeriodDuration.Validating
        Dim maxValue As Decimal
        Dim durationType As GuiCmdTariffTable.PeriodDurationType
        Dim nudToValidate As NumericUpDown = Nothing

        ' One handler serves both panels, and the sender decides which combo and spinner pair is
        ' checked.
        If (sender Is pnlBlockPeriodDuration) Then
            ' The combo is bound to a bare enum array with no ValueMember, so SelectedValue is the
            ' selected enum value itself and converts straight to PeriodDurationType.
            durationType = cboBlockPeriodDurationType.SelectedValue
            nudToValidate = nudBlockPeriodDuration
        Else
            durationType = cboBillingPeriodDurationType.SelectedValue
            nudToValidate = nudBillingPeriodDuration
        End If

        ' Only Months gets the cap of 12; every other duration type is capped at 115. For example,
        ' 13 Months fails, while 13 of any other type passes.
        If durationType = GuiCmdTariffTable.PeriodDurationType.Months Then
            maxValue = 12
        Else
            maxValue = 115
        End If

        ' This limit is tighter than the designer Maximum of 1000, which only bounds the spinner.
        ' Cancelling keeps focus in the panel until the value fits the selected type.
        If nudToValidate.Value > maxValue Then
            erpTariff.SetError(nudToValidate, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_RULE_MaxValue") + " " + CStr(maxValue))
            e.Cancel = True
        Else
            erpTariff.SetError(nudToValidate, Nothing)
        End If
    End Sub
End Class
