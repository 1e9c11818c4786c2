Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' The default progress dialog of a command: the command's progress text, a running bar and
    ''' Cancel. The main window shows it modally while the command runs on the execution thread
    ''' and closes it when the command is done.
    ''' </summary>
    ''' <remarks>
    ''' The main window closes the dialog only once it has a window handle; when the command is
    ''' done before that, the dialog closes itself as soon as it is shown. Closing by code gives
    ''' DialogResult OK; only Cancel (button or Escape) gives Cancel, which the main window reads as
    ''' the user's cancel.
    ''' </remarks>
    Public Class CommandExecutionDialog
        Inherits CommandExecutionDialogBase

        Private Const CHECK_INTERVAL As Integer = 50

        Private WithEvents lblProgress As Label
        Private WithEvents prgProgress As ProgressBar
        Private WithEvents btnCancel As Button
        Private WithEvents tmrDone As Timer
        Private m_Components As System.ComponentModel.IContainer = Nothing

        ' Set from the execution thread when the main window asks whether the dialog is
        ' cancelling, which it does right before closing it.
        Private m_IsDone As Integer = 0

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Public Sub New(ByVal aSession As dMAPClientSession, ByVal aProgressText As String)
            MyBase.New(aSession)
            InitializeComponent()
            ProgressText = aProgressText
        End Sub

        ''' <summary>The text shown above the bar.</summary>
        Public Property ProgressText As String
            Get
                Return lblProgress.Text
            End Get
            Set(value As String)
                lblProgress.Text = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' The main window reads this right before it closes the dialog at the end of the command,
        ''' so reading it also marks the command as done.
        ''' </summary>
        Public Overrides Property IsCancelling As Boolean
            Get
                Threading.Interlocked.Exchange(m_IsDone, 1)
                Return MyBase.IsCancelling
            End Get
            Set(value As Boolean)
                MyBase.IsCancelling = value
            End Set
        End Property

        ''' <summary>True once the command's end has been signalled.</summary>
        Public ReadOnly Property IsDone As Boolean
            Get
                Return Threading.Interlocked.CompareExchange(m_IsDone, 0, 0) = 1
            End Get
        End Property

        Private Sub InitializeComponent()
            m_Components = New System.ComponentModel.Container()
            lblProgress = New Label()
            prgProgress = New ProgressBar()
            btnCancel = New Button()
            tmrDone = New Timer(m_Components)

            Me.SuspendLayout()

            lblProgress.AutoSize = False
            lblProgress.Location = New Point(12, 12)
            lblProgress.Size = New Size(356, 40)
            lblProgress.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            lblProgress.TextAlign = ContentAlignment.MiddleLeft
            lblProgress.Name = "lblProgress"

            prgProgress.Location = New Point(12, 58)
            prgProgress.Size = New Size(356, 18)
            prgProgress.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            prgProgress.Style = ProgressBarStyle.Marquee
            prgProgress.MarqueeAnimationSpeed = 30
            prgProgress.Name = "prgProgress"

            btnCancel.Text = "Cancel"
            btnCancel.Location = New Point(293, 86)
            btnCancel.Size = New Size(75, 25)
            btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnCancel.Name = "btnCancel"

            tmrDone.Interval = CHECK_INTERVAL

            Me.AutoScaleMode = AutoScaleMode.Font
            Me.ClientSize = New Size(380, 122)
            Me.Controls.Add(lblProgress)
            Me.Controls.Add(prgProgress)
            Me.Controls.Add(btnCancel)
            Me.CancelButton = btnCancel
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = Application.ProductName
            Me.Name = "CommandExecutionDialog"

            Me.ResumeLayout(False)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            ' The command may have ended before the dialog had a handle to be closed through.
            If IsDone Then
                Close()
            Else
                tmrDone.Start()
            End If
        End Sub

        Private Sub tmrDone_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrDone.Tick
            If IsDone AndAlso Not MyBase.IsCancelling AndAlso Visible Then
                tmrDone.Stop()
                Close()
            End If
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            MyBase.IsCancelling = True
            btnCancel.Enabled = False
            Me.DialogResult = DialogResult.Cancel
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            ' Closed by code (the command is done): OK, so that it does not read as a cancel.
            If Not MyBase.IsCancelling Then Me.DialogResult = DialogResult.OK
            tmrDone.Stop()
            MyBase.OnFormClosing(e)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso m_Components IsNot Nothing Then m_Components.Dispose()
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

    End Class

End Namespace
