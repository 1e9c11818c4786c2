''' <summary>
''' Progress dialog of the segment firmware download (GuiCmdFirmwareDownload): the code and data
''' files to send, the buttons that start an operation (the command waits on them), the list of
''' operations with their states and messages, the progress of the current operation and the
''' segment states the meter reports.
''' </summary>
Public Class dlgFirmwareDownload
    Inherits Form
    Implements IFirmwareDownloadDlgProgressInfo

    Public Event DlgClick(ByVal AnEventType As IFirmwareDownloadDlgProgressInfo.EventTypes) Implements IFirmwareDownloadDlgProgressInfo.DlgClick

    ''' <summary>
    ''' Raised synchronously on the UI thread; the V2 buttons raise it too, through RaiseDlgClick.
    ''' </summary>
    Friend WithEvents chkDeviceCode As New CheckBox With {.Name = "chkDeviceCode", .Text = "Device code (S-record)", .AutoSize = True}
    Friend WithEvents txtDeviceCodeFile As New TextBox With {.Name = "txtDeviceCodeFile", .Width = 360}
    Friend WithEvents btnDeviceCodeFile As New Button With {.Name = "btnDeviceCodeFile", .Text = "...", .Width = 30}
    Friend WithEvents chkDeviceData As New CheckBox With {.Name = "chkDeviceData", .Text = "Device data (segments)", .AutoSize = True}
    Friend WithEvents txtDeviceDataFile As New TextBox With {.Name = "txtDeviceDataFile", .Width = 360}
    Friend WithEvents btnDeviceDataFile As New Button With {.Name = "btnDeviceDataFile", .Text = "...", .Width = 30}
    Friend WithEvents txtDeviceDataSavingFile As New TextBox With {.Name = "txtDeviceDataSavingFile", .Width = 360}
    ''' <summary>
    ''' Each item's Tag holds its Operations value, which is how FindItem locates the row of an
    ''' operation.
    ''' </summary>
    Friend lvOperations As New ListView With {.Name = "lvOperations", .View = View.Details, .FullRowSelect = True, .Height = 200, .Width = 560}
    Friend prgOperation As New ProgressBar With {.Name = "prgOperation", .Width = 560}
    Friend dgvSegmentInfos As New DataGridView With {.Name = "dgvSegmentInfos", .ReadOnly = True, .AllowUserToAddRows = False, .Height = 130, .Width = 560, .RowHeadersVisible = False}
    Friend lblFirmwareVersion As New Label With {.Name = "lblFirmwareVersion", .AutoSize = True}
    Protected pnlButtons As New FlowLayoutPanel With {.Name = "pnlButtons", .FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .Height = 36}
    Friend WithEvents btnClose As New Button With {.Name = "btnClose", .Text = "Close"}
    Friend WithEvents btnDownload As New Button With {.Name = "btnDownload", .Text = "Download"}
    Friend WithEvents btnUpload As New Button With {.Name = "btnUpload", .Text = "Upload data"}

    ''' <summary>
    ''' Holds the state of each operation. An operation without an entry counts as Ready in
    ''' GetOperationState, which is also the text a fresh list row shows.
    ''' </summary>
    Private ReadOnly m_States As New Dictionary(Of IFirmwareDownloadDlgProgressInfo.Operations, IFirmwareDownloadDlgProgressInfo.OperationStates)
    ''' <summary>
    ''' Also used as the key for the state calls that pass None. States reported before the first
    ''' UpdateOperation are stored under None, and no list row shows them.
    ''' </summary>
    Private m_CurrentOperation As IFirmwareDownloadDlgProgressInfo.Operations = IFirmwareDownloadDlgProgressInfo.Operations.None
    ''' <summary>
    ''' Set by the DlgClose report or by the first pass through OnFormClosing. After that, closing
    ''' the window raises no further Close event.
    ''' </summary>
    Private m_Closing As Boolean = False

    Public Sub New()
        Me.Name = "dlgFirmwareDownload"
        Me.Text = "Firmware download"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(580, 560)

        Dim lLayout As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .Padding = New Padding(8)}
        lLayout.Controls.Add(chkDeviceCode)
        lLayout.Controls.Add(Row(txtDeviceCodeFile, btnDeviceCodeFile))
        lLayout.Controls.Add(chkDeviceData)
        lLayout.Controls.Add(Row(txtDeviceDataFile, btnDeviceDataFile))
        lLayout.Controls.Add(New Label With {.Text = "Uploaded data saved as:", .AutoSize = True})
        lLayout.Controls.Add(txtDeviceDataSavingFile)
        lLayout.Controls.Add(lblFirmwareVersion)
        lLayout.Controls.Add(lvOperations)
        lLayout.Controls.Add(prgOperation)
        lLayout.Controls.Add(dgvSegmentInfos)

        lvOperations.Columns.Add("Operation", 200)
        lvOperations.Columns.Add("State", 90)
        lvOperations.Columns.Add("Message", 260)

        pnlButtons.Controls.Add(btnClose)
        pnlButtons.Controls.Add(btnDownload)
        pnlButtons.Controls.Add(btnUpload)
        Me.Controls.Add(lLayout)
        Me.Controls.Add(pnlButtons)
        ' Esc clicks btnClose, so Esc follows the same cancel-or-close path as the button.
        Me.CancelButton = btnClose
        ' Close (and Esc) only tell the command; the dialog closes when the command has ended.
        btnClose.DialogResult = DialogResult.None

        ' ShownOperations is overridable, so the V2 list is already used here. An override must
        ' not rely on its own fields, because a derived class sets its fields only after this base
        ' constructor returns.
        ResetOperations()
    End Sub

    ''' <summary>
    ''' Wraps the given controls in a single horizontal, auto-sized row with no margin, so a text
    ''' box and its "..." button stay side by side in the top-down layout.
    ''' </summary>
    Private Shared Function Row(ByVal ParamArray aControls As Control()) As FlowLayoutPanel
        Dim lRow As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)}
        lRow.Controls.AddRange(aControls)
        Return lRow
    End Function

    ''' <summary>The operations the list shows, in the order the command runs them.</summary>
    Protected Overridable ReadOnly Property ShownOperations As IFirmwareDownloadDlgProgressInfo.Operations()
        Get
            Return New IFirmwareDownloadDlgProgressInfo.Operations() {
                IFirmwareDownloadDlgProgressInfo.Operations.CmdInitialize,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdUploadData,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdInitiateDownload,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyCode,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyData,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdActivateDownload,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdCheckVersion}
        End Get
    End Property

    ''' <summary>The operation the command runs now (None before the first).</summary>
    Public ReadOnly Property CurrentOperation As IFirmwareDownloadDlgProgressInfo.Operations
        Get
            Return m_CurrentOperation
        End Get
    End Property

    ''' <summary>Raises DlgClick (the command waits on it) with the buttons disabled while it runs.</summary>
    Protected Sub RaiseDlgClick(ByVal anEventType As IFirmwareDownloadDlgProgressInfo.EventTypes)
        ' With no handler attached, RaiseEvent does nothing, so a click then has no effect beyond
        ' what the caller already did.
        RaiseEvent DlgClick(anEventType)
    End Sub

    Private Function FindItem(ByVal anOperation As IFirmwareDownloadDlgProgressInfo.Operations) As ListViewItem
        ' Returns the first row whose Tag equals the operation, or Nothing. Nothing comes back for
        ' None, DlgClose, or an operation that the current ShownOperations list omits.
        For Each lItem As ListViewItem In lvOperations.Items
            If CType(lItem.Tag, IFirmwareDownloadDlgProgressInfo.Operations) = anOperation Then Return lItem
        Next
        Return Nothing
    End Function

    Private Sub SetButtonsEnabled(ByVal aEnabled As Boolean)
        ' Close is never disabled, so a running operation can always be asked to cancel. Any V2
        ' buttons added to pnlButtons are switched along with the others.
        For Each lButton As Control In pnlButtons.Controls
            If lButton IsNot btnClose Then lButton.Enabled = aEnabled
        Next
    End Sub

#Region "IFirmwareDownloadDlgProgressInfo"

    Public Sub UpdateTitle(ByVal aTitle As String) Implements IDlgProgressInfo.UpdateTitle
        Me.Text = aTitle
    End Sub

    Public Sub UpdateOperation(ByVal AnOperation As IFirmwareDownloadDlgProgressInfo.Operations) Implements IFirmwareDownloadDlgProgressInfo.UpdateOperation
        ' The execution manager closes the dialog once the command has ended (StopProgressDlg):
        ' the command still reports its final state to it after DlgClose.
        If AnOperation = IFirmwareDownloadDlgProgressInfo.Operations.DlgClose Then
            m_Closing = True
            Return
        End If
        ' DlgClose returns above, so the current operation is never DlgClose and later state
        ' reports land on the last real operation.
        m_CurrentOperation = AnOperation
        ' Starts the bar empty for the new operation. Maximum keeps its previous value until the
        ' next UpdateOperationProgressInfo call.
        prgOperation.Value = 0
    End Sub

    Public Sub UpdateOperationState(ByVal AnOperationState As IFirmwareDownloadDlgProgressInfo.OperationStates, Optional ByVal AMessage As String = Nothing) Implements IFirmwareDownloadDlgProgressInfo.UpdateOperationState
        ' A cancel asked for while the operation ran stays until the operation ends.
        If AnOperationState = IFirmwareDownloadDlgProgressInfo.OperationStates.Running AndAlso
           GetOperationState(m_CurrentOperation) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling Then Return
        ' Stored even when the operation has no row, so GetOperationState still reports it.
        m_States(m_CurrentOperation) = AnOperationState
        Dim lItem As ListViewItem = FindItem(m_CurrentOperation)
        If lItem IsNot Nothing Then
            lItem.SubItems(1).Text = AnOperationState.ToString()
            lItem.SubItems(2).Text = If(AMessage, String.Empty)
        End If
        ' Buttons are off only while Running. Any other reported state turns them back on. A
        ' cancel set by btnClose_Click does not call this method, so the buttons stay off until
        ' the command reports again.
        SetButtonsEnabled(AnOperationState <> IFirmwareDownloadDlgProgressInfo.OperationStates.Running)
    End Sub

    Public Sub UpdateOperationProgressInfo(ByVal AStepIndex As Integer, ByVal AStepCount As Integer) Implements IFirmwareDownloadDlgProgressInfo.UpdateOperationProgressInfo
        ' Clamps both values, because a ProgressBar throws when Value lies outside
        ' Minimum..Maximum. For example, step 12 of 10 gives Maximum 10 and Value 10, step count 0
        ' gives Maximum 1, and step -3 gives Value 0.
        prgOperation.Maximum = Math.Max(1, AStepCount)
        prgOperation.Value = Math.Max(0, Math.Min(AStepIndex, prgOperation.Maximum))
    End Sub

    Public Sub UpdateSegmentInfo(ByVal ASegmentInfo As DataTable) Implements IFirmwareDownloadDlgProgressInfo.UpdateSegmentInfo
        ' The grid is bound to a copy, so later changes the command makes to its own table do not
        ' reach the grid until the next call. Nothing clears the grid.
        dgvSegmentInfos.DataSource = If(ASegmentInfo Is Nothing, Nothing, ASegmentInfo.Copy())
    End Sub

    ''' <summary>
    ''' The file the uploaded device data is saved in: the one typed in the dialog, else the
    ''' user picks one (default ADefaultFileName); none leaves it empty (upload not saved).
    ''' </summary>
    Public Sub UpdateDeviceDataSavingFile(ByVal ADefaultFileName As String) Implements IFirmwareDownloadDlgProgressInfo.UpdateDeviceDataSavingFile
        ' A path already typed is kept without asking. The dialog appears only when the box is
        ' empty or blank. Cancelling it leaves the box empty, so GetConfiguration then passes
        ' Nothing as the saving file.
        If txtDeviceDataSavingFile.Text.Trim().Length > 0 Then Return
        Using lDlg As New SaveFileDialog With {.FileName = ADefaultFileName, .Filter = "Device data (*.dat)|*.dat|All files (*.*)|*.*"}
            If lDlg.ShowDialog(Me) = DialogResult.OK Then txtDeviceDataSavingFile.Text = lDlg.FileName
        End Using
    End Sub

    Public Sub UpdateFirmwareVersion(ByVal Firmware As String) Implements IFirmwareDownloadDlgProgressInfo.UpdateFirmwareVersion
        lblFirmwareVersion.Text = "Firmware: " & Firmware
    End Sub

    Public Sub ResetOperations() Implements IFirmwareDownloadDlgProgressInfo.ResetOperations
        ' The initialisation state is read before everything is cleared and written back
        ' afterwards. On the first call, from the constructor, m_States is empty, so this reads
        ' Ready.
        Dim lInitialized As IFirmwareDownloadDlgProgressInfo.OperationStates = GetOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdInitialize)
        m_States.Clear()
        lvOperations.Items.Clear()
        For Each lOperation As IFirmwareDownloadDlgProgressInfo.Operations In ShownOperations
            ' Drops the first three characters of the enum name for the display text, so
            ' CmdVerifyCode shows as VerifyCode. Every shown operation name starts with Cmd.
            Dim lItem As New ListViewItem(lOperation.ToString().Substring(3)) With {.Tag = lOperation}
            lItem.SubItems.Add(IFirmwareDownloadDlgProgressInfo.OperationStates.Ready.ToString())
            lItem.SubItems.Add(String.Empty)
            lvOperations.Items.Add(lItem)
        Next
        ' The initialisation keeps its state.
        m_States(IFirmwareDownloadDlgProgressInfo.Operations.CmdInitialize) = lInitialized
        ' Needs CmdInitialize in ShownOperations, which both the base list and the V2 list
        ' include. Without it, FindItem returns Nothing here.
        FindItem(IFirmwareDownloadDlgProgressInfo.Operations.CmdInitialize).SubItems(1).Text = lInitialized.ToString()
    End Sub

    Public Function GetOperationState(ByVal AnOperation As IFirmwareDownloadDlgProgressInfo.Operations) As IFirmwareDownloadDlgProgressInfo.OperationStates Implements IFirmwareDownloadDlgProgressInfo.GetOperationState
        ' None stands for the current operation. If no operation has started yet, the lookup uses
        ' None itself.
        If AnOperation = IFirmwareDownloadDlgProgressInfo.Operations.None Then AnOperation = m_CurrentOperation
        Dim lState As IFirmwareDownloadDlgProgressInfo.OperationStates
        If m_States.TryGetValue(AnOperation, lState) Then Return lState
        Return IFirmwareDownloadDlgProgressInfo.OperationStates.Ready
    End Function

    ''' <summary>The files chosen: one ConfigurationInfos row.</summary>
    Public Function GetConfiguration() As DataTable Implements IFirmwareDownloadDlgProgressInfo.GetConfiguration
        Dim lTable As New GuiCmdFirmwareDownloadDataSet.ConfigurationInfosDataTable()
        Dim lSaving As String = txtDeviceDataSavingFile.Text.Trim()
        ' The arguments follow AddConfigurationInfosRow's order: code flag and code file, then
        ' data flag and data file, then the saving file (Nothing when blank), followed by False
        ' and an empty string.
        lTable.AddConfigurationInfosRow(chkDeviceCode.Checked, txtDeviceCodeFile.Text.Trim(),
                                        chkDeviceData.Checked, txtDeviceDataFile.Text.Trim(),
                                        If(lSaving.Length = 0, Nothing, lSaving), False, String.Empty)
        Return lTable
    End Function

#End Region

#Region "Buttons"

    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDownload.Click
        ' The buttons go off before the event, so a second click cannot start another operation
        ' while the handler runs. Close stays enabled.
        SetButtonsEnabled(False)
        RaiseDlgClick(IFirmwareDownloadDlgProgressInfo.EventTypes.Download)
    End Sub

    Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpload.Click
        SetButtonsEnabled(False)
        RaiseDlgClick(IFirmwareDownloadDlgProgressInfo.EventTypes.Upload)
    End Sub

    ''' <summary>
    ''' While an operation runs, Close asks it to cancel (its state turns Cancelling; the
    ''' command stops at the next segment); otherwise it ends the command.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' A cancel raises no event. It only marks the current operation Cancelling, in m_States
        ' and in its row. The command can see it through GetOperationState, and
        ' UpdateOperationState will not let a Running report overwrite it.
        If GetOperationState(m_CurrentOperation) = IFirmwareDownloadDlgProgressInfo.OperationStates.Running Then
            m_States(m_CurrentOperation) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling
            Dim lItem As ListViewItem = FindItem(m_CurrentOperation)
            If lItem IsNot Nothing Then lItem.SubItems(1).Text = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling.ToString()
            Return
        End If
        ' When no operation is running, Close is passed to the command. Because
        ' btnClose.DialogResult is None, the window stays open until the command has ended.
        RaiseDlgClick(IFirmwareDownloadDlgProgressInfo.EventTypes.Close)
    End Sub

    ''' <summary>Closing the window ends the command as Close does (it must not wait for ever).</summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' A user close (title bar or Alt+F4) during a running operation is cancelled and turned
        ' into a btnClose click, which marks the operation Cancelling. Other close reasons, or a
        ' close after DlgClose, fall through.
        If Not m_Closing AndAlso e.CloseReason = CloseReason.UserClosing AndAlso
           GetOperationState(m_CurrentOperation) = IFirmwareDownloadDlgProgressInfo.OperationStates.Running Then
            e.Cancel = True
            btnClose.PerformClick()
            Return
        End If
        ' The first close not already announced raises Close once. m_Closing keeps any repeated
        ' close from raising it again.
        If Not m_Closing Then RaiseDlgClick(IFirmwareDownloadDlgProgressInfo.EventTypes.Close)
        m_Closing = True
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub btnDeviceCodeFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeviceCodeFile.Click
        PickFile(txtDeviceCodeFile, chkDeviceCode, "Device code (*.s19;*.s28;*.mot)|*.s19;*.s28;*.mot|All files (*.*)|*.*")
    End Sub

    Private Sub btnDeviceDataFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeviceDataFile.Click
        PickFile(txtDeviceDataFile, chkDeviceData, "Device data (*.dat)|*.dat|All files (*.*)|*.*")
    End Sub

    Private Sub PickFile(ByVal aTarget As TextBox, ByVal aCheck As CheckBox, ByVal aFilter As String)
        ' The picker starts at the path currently typed.
        Using lDlg As New OpenFileDialog With {.Filter = aFilter, .FileName = aTarget.Text}
            If lDlg.ShowDialog(Me) = DialogResult.OK Then
                aTarget.Text = lDlg.FileName
                ' Choosing a file ticks its check box. Clearing the text later leaves the box
                ' ticked.
                aCheck.Checked = True
            End If
        End Using
    End Sub

#End Region

End Class
