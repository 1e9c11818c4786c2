Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Modal progress dialog while a remote (modem or network) connection is set up. It closes by
    ''' itself when the connection is made or has failed; Cancel gives up the connection.
    ''' </summary>
    Public Class RemoteConnectionDialog
        Inherits Form

        ''' <summary>
        ''' The session is kept for the dialog's whole life. Its watcher is fetched again on every
        ''' tick instead of once, so a watcher that appears or is replaced after construction is
        ''' still seen.
        ''' </summary>
        Private ReadOnly m_Session As dMAPClientSession
        Private ReadOnly m_Progress As ProgressBar
        Private ReadOnly m_Message As Label
        Private ReadOnly m_Timer As Timer

        Public Sub New(ByVal aSession As dMAPClientSession)
            m_Session = aSession
            Text = "Remote Connection"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            ControlBox = False
            ShowInTaskbar = False
            ClientSize = New Size(320, 110)
            m_Message = New Label() With {.Name = "lblMessage", .Location = New Point(12, 12), .Size = New Size(296, 20), .Text = "Connecting..."}
            m_Progress = New ProgressBar() With {.Name = "pgbProgress", .Location = New Point(12, 40), .Size = New Size(296, 18), .Style = ProgressBarStyle.Marquee}
            Dim cmdCancel As New Button() With {.Name = "cmdCancel", .Text = "Cancel", .Location = New Point(233, 75), .Size = New Size(75, 23), .DialogResult = DialogResult.Cancel}
            Controls.AddRange(New Control() {m_Message, m_Progress, cmdCancel})
            CancelButton = cmdCancel
            ' Polls every 200 ms. The timer is only wired here and is started in OnShown, so no
            ' tick can set DialogResult before the dialog is on screen.
            m_Timer = New Timer() With {.Interval = 200}
            AddHandler m_Timer.Tick, AddressOf Timer_Tick
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            m_Timer.Start()
        End Sub

        ''' <summary>
        ''' The checks run in a fixed order. No session or watcher ends with Abort, a made
        ''' connection ends with OK, and a non-empty error message is shown and ends with Abort.
        ''' Anything else keeps the dialog waiting for the next tick. Connected is tested first, so
        ''' a message left from an earlier attempt does not abort a connection that is up.
        ''' </summary>
        Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
            Dim watcher As RemoteConnectionWatcher = If(m_Session Is Nothing, Nothing, m_Session.RemoteConnectionWatcher)
            If watcher Is Nothing Then
                m_Timer.Stop()
                DialogResult = DialogResult.Abort
            ElseIf watcher.IsRemoteConnectionConnected Then
                m_Timer.Stop()
                DialogResult = DialogResult.OK
            ElseIf Not String.IsNullOrEmpty(watcher.RemoteConnectionErrorMessage) Then
                m_Timer.Stop()
                m_Message.Text = watcher.RemoteConnectionErrorMessage
                DialogResult = DialogResult.Abort
            End If
        End Sub

        ''' <summary>
        ''' Runs however the dialog ended (OK, Abort or Cancel), so the timer is stopped and freed
        ''' and no tick arrives after the form has closed.
        ''' </summary>
        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            m_Timer.Stop()
            m_Timer.Dispose()
            MyBase.OnFormClosed(e)
        End Sub

    End Class

End Namespace
