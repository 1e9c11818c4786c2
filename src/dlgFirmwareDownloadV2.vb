''' <summary>
''' Progress dialog of the segment firmware download V2 (GuiCmdFirmwareDownloadV2): the dialog of
''' the first version with the buttons for the meter specific parameter list, reset, restart and
''' the PDU export, the confirmation of the parameter list and of the activation, and the
''' activation countdown.
''' </summary>
Public Class dlgFirmwareDownloadV2
    Inherits dlgFirmwareDownload
    Implements IFirmwareDownloadDlgProgressInfoV2

    ''' <summary>
    ''' These buttons are added to pnlButtons, so SetButtonsEnabled switches them together with
    ''' Download and Upload.
    ''' </summary>
    Friend WithEvents btnMSPList As New Button With {.Name = "btnMSPList", .Text = "Parameter list"}
    Friend WithEvents btnReset As New Button With {.Name = "btnReset", .Text = "Reset"}
    Friend WithEvents btnRestartDownload As New Button With {.Name = "btnRestartDownload", .Text = "Restart"}
    Friend WithEvents btnPDUExport As New Button With {.Name = "btnPDUExport", .Text = "PDU export"}
    Friend txtPDUExportFile As New TextBox With {.Name = "txtPDUExportFile", .Width = 360}
    Friend txtPDUSoftwareIdentification As New TextBox With {.Name = "txtPDUSoftwareIdentification", .Width = 200}
    ''' <summary>
    ''' A Windows Forms timer that ticks once a second on the UI thread while it is enabled.
    ''' </summary>
    Private WithEvents m_ActivationTimer As New Timer With {.Interval = 1000}
    Private m_ActivationSecondsLeft As Integer = 0

    Public Sub New()
        ' The base constructor runs first, and its ResetOperations call already builds the list
        ' from the V2 ShownOperations.
        MyBase.New()
        Me.Name = "dlgFirmwareDownloadV2"
        ' pnlButtons flows right to left, so these buttons appear to the left of Close, Download
        ' and Upload, in the order they are added.
        pnlButtons.Controls.Add(btnMSPList)
        pnlButtons.Controls.Add(btnRestartDownload)
        pnlButtons.Controls.Add(btnReset)
        pnlButtons.Controls.Add(btnPDUExport)
    End Sub

    Protected Overrides ReadOnly Property ShownOperations As IFirmwareDownloadDlgProgressInfo.Operations()
        Get
            ' Unlike the base list, this one has no CmdUploadData row. A state reported for it is
            ' stored but not shown.
            Return New IFirmwareDownloadDlgProgressInfo.Operations() {
                IFirmwareDownloadDlgProgressInfo.Operations.CmdInitialize,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdInitiateDownload,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdSendMissingCodeAndDataSegments,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdUpdateMeterSpecificParmeterList,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyCode,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyData,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdActivateDownload,
                IFirmwareDownloadDlgProgressInfo.Operations.CmdCheckVersion}
        End Get
    End Property

    ''' <summary>Asks whether to write the meter specific parameter list of that many short names.</summary>
    Public Function UpdateMeterSpecificParameterList(ByVal ADDDataSet As NORLANIA.MAP.Common.DeviceDescriptionDataSet, ByVal AShortNameArray As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow) As Boolean Implements IFirmwareDownloadDlgProgressInfoV2.UpdateMeterSpecificParameterList
        ' Counts the child fields of the given row, with no row counting as 0 entries. The answer
        ' comes from a modal Yes/No box, and Yes gives True.
        Dim lCount As Integer = If(AShortNameArray Is Nothing, 0, AShortNameArray.ChildFields.Count)
        Return MsgBox(String.Format("Write the meter specific parameter list ({0} entries)?", lCount), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes
    End Function

    Public Function UpdateDownloadActivation() As Boolean Implements IFirmwareDownloadDlgProgressInfoV2.UpdateDownloadActivation
        Return MsgBox("Activate the downloaded firmware now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes
    End Function

    ''' <summary>Shows the seconds left until the meter has activated the new firmware.</summary>
    Public Sub EnableActivationTimer(ByVal Enable As Boolean, Optional ByVal ActivationTime As Integer = 90) Implements IFirmwareDownloadDlgProgressInfoV2.EnableActivationTimer
        ' With the default of 90, the counter starts at 90 and the bar at 0 of 90. Disabling sets
        ' the counter to 0 and stops the timer. An ActivationTime of 0 still gives the bar a
        ' Maximum of 1.
        m_ActivationSecondsLeft = If(Enable, ActivationTime, 0)
        m_ActivationTimer.Enabled = Enable
        If Enable Then UpdateOperationProgressInfo(0, Math.Max(1, ActivationTime))
    End Sub

    Private Sub m_ActivationTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_ActivationTimer.Tick
        ' Each tick counts down one second and fills the bar by one step. For 90, the first tick
        ' shows 1 of 90 and the ninetieth shows 90 of 90, and the next tick stops the timer. The
        ' scale is read from the bar, so progress the command reports meanwhile changes it.
        If m_ActivationSecondsLeft <= 0 Then
            m_ActivationTimer.Enabled = False
            Return
        End If
        m_ActivationSecondsLeft -= 1
        UpdateOperationProgressInfo(prgOperation.Maximum - m_ActivationSecondsLeft, prgOperation.Maximum)
    End Sub

    Public Function GetPDUExportFileName() As String Implements IFirmwareDownloadDlgProgressInfoV2.GetPDUExportFileName
        ' Asks for a file only when none is typed. Cancelling the picker returns an empty string.
        If txtPDUExportFile.Text.Trim().Length = 0 Then
            Using lDlg As New SaveFileDialog With {.Filter = "PDU export (*.xml)|*.xml|All files (*.*)|*.*"}
                If lDlg.ShowDialog(Me) = DialogResult.OK Then txtPDUExportFile.Text = lDlg.FileName
            End Using
        End If
        Return txtPDUExportFile.Text.Trim()
    End Function

    Public Function GetPDUSoftwareIdentification() As String Implements IFirmwareDownloadDlgProgressInfoV2.GetPDUSoftwareIdentification
        Return txtPDUSoftwareIdentification.Text.Trim()
    End Function

    Public Sub PDUExportFinished() Implements IFirmwareDownloadDlgProgressInfoV2.PDUExportFinished
        ' Clearing the name makes the next PDU export ask for a file again.
        txtPDUExportFile.Text = String.Empty
    End Sub

    Private Sub btnMSPList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMSPList.Click
        RaiseDlgClick(IFirmwareDownloadDlgProgressInfo.EventTypes.MSPList)
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        ' The list is reset before the event, so the handler starts from Ready states, except for
        ' CmdInitialize, which keeps its state. Unlike Download, these buttons do not disable the
        ' others first.
        ResetOperations()
        RaiseDlgClick(IFirmwareDownloadDlgProgressInfo.EventTypes.Reset)
    End Sub

    Private Sub btnRestartDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestartDownload.Click
        ResetOperations()
        RaiseDlgClick(IFirmwareDownloadDlgProgressInfo.EventTypes.RestartDownload)
    End Sub

    Private Sub btnPDUExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPDUExport.Click
        RaiseDlgClick(IFirmwareDownloadDlgProgressInfo.EventTypes.PDUExport)
    End Sub

End Class
