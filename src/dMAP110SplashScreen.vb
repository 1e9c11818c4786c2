''' <summary>
''' Splash screen shown while the main window loads: product name, version and copyright of the
''' program. My.Application shows and closes it; under Mono it lives on the main thread, so its
''' own show/hide calls check InvokeRequired.
''' </summary>
Public NotInheritable Class dMAP110SplashScreen
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblApplicationTitle As Label
    Private ReadOnly lblVersion As Label
    Private ReadOnly lblCopyright As Label
    Private ReadOnly lblStatus As Label

    Public Sub New()
        Me.SuspendLayout()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.ControlBox = False
        Me.ClientSize = New Size(420, 220)
        Me.BackColor = SystemColors.Window
        Me.Name = "dMAP110SplashScreen"

        lblApplicationTitle = New Label() With {.Name = "lblApplicationTitle", .AutoSize = False, .Location = New Point(20, 40), .Size = New Size(380, 50),
            .Font = New Font(Me.Font.FontFamily, 20.0F, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft}
        lblVersion = New Label() With {.Name = "lblVersion", .AutoSize = False, .Location = New Point(22, 100), .Size = New Size(380, 20)}
        lblCopyright = New Label() With {.Name = "lblCopyright", .AutoSize = False, .Location = New Point(22, 124), .Size = New Size(380, 20)}
        lblStatus = New Label() With {.Name = "lblStatus", .AutoSize = False, .Location = New Point(22, 180), .Size = New Size(380, 20), .ForeColor = SystemColors.GrayText, .Text = "Loading..."}
        Me.Controls.AddRange(New Control() {lblApplicationTitle, lblVersion, lblCopyright, lblStatus})
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo = My.Application.Info
        lblApplicationTitle.Text = If(String.IsNullOrEmpty(info.Title), IO.Path.GetFileNameWithoutExtension(info.AssemblyName), info.Title)
        lblVersion.Text = String.Format("Version {0}", info.Version.ToString())
        lblCopyright.Text = info.Copyright
        Me.Text = lblApplicationTitle.Text
        FitTitleFont()
    End Sub

    ''' <summary>
    ''' Shrinks the title's font until the title fits its label in one line.
    ''' </summary>
    Private Sub FitTitleFont()
        Dim size As Single = lblApplicationTitle.Font.Size
        While size > 8.0F AndAlso TextRenderer.MeasureText(lblApplicationTitle.Text, lblApplicationTitle.Font).Width > lblApplicationTitle.ClientSize.Width
            size -= 1.0F
            lblApplicationTitle.Font = New Font(lblApplicationTitle.Font.FontFamily, size, lblApplicationTitle.Font.Style)
        End While
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' Shows a progress text in the splash screen (from any thread).
    ''' </summary>
    Public Sub SetStatusText(ByVal aText As String)
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf SetStatusText), aText)
        Else
            lblStatus.Text = aText
            lblStatus.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shows the splash screen (from any thread).
    ''' </summary>
    Public Shadows Sub Show()
        If Me.IsDisposed Then Return
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf Show))
        Else
            MyBase.Show()
        End If
    End Sub

    ''' <summary>
    ''' Hides the splash screen (from any thread).
    ''' </summary>
    Public Shadows Sub Hide()
        If Me.IsDisposed Then Return
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf Hide))
        Else
            MyBase.Hide()
        End If
    End Sub

End Class
