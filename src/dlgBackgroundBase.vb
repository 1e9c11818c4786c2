Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Progress dialog of a background command (GuiCmdBackgroundBase): the command repeats its request
''' while GetStatus answers SendNewCmd, waits while it answers Idle and ends when it answers
''' CloseDialog. Start/Stop switches between the first two; Close, or closing the window, ends the
''' command. A derived dialog puts its content above the button row; panel1 on the right holds
''' settings of derived dialogs that have any (a dialog without settings hides it).
''' </summary>
Public Class dlgBackgroundBase
    Inherits System.Windows.Forms.Form
    Implements ICallBackCmdProgressInfo

    ' Read by the command's worker thread; written on the UI thread only.
    Private m_Status As Integer = ICallBackCmdProgressInfo.Status.SendNewCmd
    Protected m_DeviceInfo As NORLANIA.MAP.Common.IDeviceInformation = Nothing
    Protected m_Tracer As NORLANIA.General.Common.TracingClass = Nothing

    Friend WithEvents panel1 As Panel
    Friend WithEvents pnlButtons As Panel
    Friend WithEvents lblStatus As Label
    Friend WithEvents cmdStartStop As Button
    Friend WithEvents cmdClose As Button

    ''' <summary>For the designer of derived dialogs.</summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal aSession As dMAPClientSession, ByVal aTranslator As Translation)
        Me.New()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        m_Tracer = New NORLANIA.General.Common.TracingClass(Me.GetType().Name, NORLANIA.General.Common.TracingDataSet.Owners.CommandLog, True, True)

        panel1 = New Panel() With {.Name = "panel1", .Dock = DockStyle.Right, .Width = 160}
        lblStatus = New Label() With {.Name = "lblStatus", .AutoEllipsis = True, .Location = New Point(8, 10), .Size = New Size(200, 17), .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top}
        cmdStartStop = New Button() With {.Name = "cmdStartStop", .Size = New Size(80, 25), .Location = New Point(214, 6), .Anchor = AnchorStyles.Right Or AnchorStyles.Top, .TabIndex = 0}
        cmdClose = New Button() With {.Name = "cmdClose", .Text = "Close", .Size = New Size(80, 25), .Location = New Point(300, 6), .Anchor = AnchorStyles.Right Or AnchorStyles.Top, .TabIndex = 1}
        pnlButtons = New Panel() With {.Name = "pnlButtons", .Dock = DockStyle.Bottom, .Height = 38, .Width = 388}
        pnlButtons.Controls.AddRange(New Control() {lblStatus, cmdStartStop, cmdClose})

        Me.Controls.Add(panel1)
        Me.Controls.Add(pnlButtons)
        Me.CancelButton = cmdClose
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(388, 300)
        Me.Name = "dlgBackgroundBase"
        Me.ResumeLayout(False)
        ShowStatusButton()
    End Sub

    ''' <summary>
    ''' Reads the settings of the dialog's panel from the command's XML; a dialog without settings
    ''' reads nothing.
    ''' </summary>
    Public Overridable Sub LoadXML(ByRef rReader As Xml.XmlTextReader)
    End Sub

    ''' <summary>
    ''' Writes the dialog's content as text, for a protocol of what the dialog showed.
    ''' </summary>
    Protected Overridable Sub WriteTextContent(ByRef tw As IO.StreamWriter)
    End Sub

#Region "ICallBackCmdProgressInfo"

    Public Function GetStatus() As Integer Implements ICallBackCmdProgressInfo.GetStatus
        Return Threading.Volatile.Read(m_Status)
    End Function

    Public Sub SetDeviceInfo(ByVal aDeviceInfo As NORLANIA.MAP.Common.IDeviceInformation) Implements ICallBackCmdProgressInfo.SetDeviceInfo
        m_DeviceInfo = aDeviceInfo
    End Sub

    Private Delegate Sub TwoStringsInvoke(ByVal s1 As String, ByVal s2 As String)
    Private Delegate Sub OneStringInvoke(ByVal s1 As String)

    ''' <summary>Shows AStatus and its text in the status line; "Error" in red.</summary>
    Public Sub UpdateStatus(ByVal aStatus As String, Optional ByVal sAText As String = "") Implements ICallBackCmdProgressInfo.UpdateStatus
        If Me.IsDisposed Then Exit Sub
        If Me.InvokeRequired Then
            Me.BeginInvoke(New TwoStringsInvoke(AddressOf UpdateStatusOnUi), aStatus, sAText)
        Else
            UpdateStatusOnUi(aStatus, sAText)
        End If
    End Sub

    Private Sub UpdateStatusOnUi(ByVal aStatus As String, ByVal sAText As String)
        If Me.IsDisposed Then Exit Sub
        lblStatus.ForeColor = If(String.Equals(aStatus, "Error", StringComparison.OrdinalIgnoreCase), Color.Red, SystemColors.ControlText)
        lblStatus.Text = If(String.IsNullOrEmpty(sAText), aStatus, aStatus & ": " & sAText)
        m_Tracer.Trace("UpdateStatus: " & lblStatus.Text)
    End Sub

    Public Sub UpdateTitle(ByVal aTitle As String) Implements ICallBackCmdProgressInfo.UpdateTitle
        If Me.IsDisposed Then Exit Sub
        If Me.InvokeRequired Then
            Me.BeginInvoke(New OneStringInvoke(AddressOf UpdateTitle), aTitle)
        Else
            Me.Text = aTitle
        End If
    End Sub

#End Region

#Region "buttons"

    Private Sub ShowStatusButton()
        If m_Status = ICallBackCmdProgressInfo.Status.SendNewCmd Then
            cmdStartStop.Text = "Stop"
        Else
            cmdStartStop.Text = "Start"
        End If
    End Sub

    Private Sub cmdStartStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdStartStop.Click
        If m_Status = ICallBackCmdProgressInfo.Status.SendNewCmd Then
            Threading.Volatile.Write(m_Status, CInt(ICallBackCmdProgressInfo.Status.Idle))
            UpdateStatusOnUi("Stopped", "")
        ElseIf m_Status = ICallBackCmdProgressInfo.Status.Idle Then
            Threading.Volatile.Write(m_Status, CInt(ICallBackCmdProgressInfo.Status.SendNewCmd))
            UpdateStatusOnUi("Running", "")
        End If
        ShowStatusButton()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>However the window closes, the command's loop ends.</summary>
    Private Sub dlgBackgroundBase_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Threading.Volatile.Write(m_Status, CInt(ICallBackCmdProgressInfo.Status.CloseDialog))
        cmdStartStop.Enabled = False
    End Sub

#End Region

End Class
