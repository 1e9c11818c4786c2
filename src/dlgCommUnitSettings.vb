''' <summary>
''' Settings of a communication unit, one DynTabPage per settings panel in tabCUSettings. A page
''' whose controls report an error shows the error mark (image 0 of the tab images) and calls
''' checkError, which lets the dialog be closed with OK only while no page is marked.
''' </summary>
Public Class dlgCommUnitSettings
    Inherits System.Windows.Forms.Form

    Private Const ERROR_IMAGE_INDEX As Integer = 0

    Friend WithEvents tabCUSettings As TabControl
    Friend WithEvents imlTabImages As ImageList
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button

    ''' <summary>For the designer and the form browser.</summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()

        imlTabImages = New ImageList() With {.ImageSize = New Size(16, 16), .ColorDepth = ColorDepth.Depth32Bit}
        imlTabImages.Images.Add(CreateErrorMark())

        tabCUSettings = New TabControl() With {.Name = "tabCUSettings", .Location = New Point(8, 8), .Size = New Size(600, 368), .TabIndex = 0, .ImageList = imlTabImages}
        tabCUSettings.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        cmdOk = New Button() With {.Name = "cmdOk", .Text = "OK", .DialogResult = DialogResult.OK, .Size = New Size(80, 25), .Location = New Point(442, 384), .TabIndex = 1}
        cmdCancel = New Button() With {.Name = "cmdCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Size = New Size(80, 25), .Location = New Point(528, 384), .TabIndex = 2}
        cmdOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        Me.Controls.AddRange(New Control() {tabCUSettings, cmdOk, cmdCancel})
        Me.AcceptButton = cmdOk
        Me.CancelButton = cmdCancel
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(616, 417)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "dlgCommUnitSettings"
        Me.Text = "Communication unit settings"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Enables OK when no page of tabCUSettings carries the error mark.
    ''' </summary>
    Public Sub checkError()
        Dim lHasError As Boolean = False
        For Each lPage As TabPage In tabCUSettings.TabPages
            If lPage.ImageIndex = ERROR_IMAGE_INDEX Then
                lHasError = True
                Exit For
            End If
        Next
        cmdOk.Enabled = Not lHasError
    End Sub

    ''' <summary>
    ''' Orders the pages of tabCUSettings by their TabIndex (set by DynTabPage.Init), so that the
    ''' tabs appear in the same order whatever order the command added them in. Equal indices keep
    ''' their order of adding.
    ''' </summary>
    Public Sub sortTabs()
        Dim lPages As New List(Of TabPage)(tabCUSettings.TabPages.Cast(Of TabPage)())
        Dim lOrdered As List(Of TabPage) = lPages.Select(Function(p, i) New With {.Page = p, .Pos = i}).
            OrderBy(Function(x) x.Page.TabIndex).ThenBy(Function(x) x.Pos).Select(Function(x) x.Page).ToList()
        If lOrdered.SequenceEqual(lPages) Then Exit Sub
        tabCUSettings.SuspendLayout()
        tabCUSettings.TabPages.Clear()
        tabCUSettings.TabPages.AddRange(lOrdered.ToArray())
        tabCUSettings.ResumeLayout()
    End Sub

    ''' <summary>A red disc with a white bar, the mark of a page with an error.</summary>
    Private Shared Function CreateErrorMark() As Bitmap
        Dim lImage As New Bitmap(16, 16)
        Using g As Graphics = Graphics.FromImage(lImage)
            g.Clear(Color.Transparent)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.FillEllipse(Brushes.Red, 1, 1, 14, 14)
            g.FillRectangle(Brushes.White, 4, 7, 8, 2)
        End Using
        Return lImage
    End Function

End Class
