Option Strict On

Imports System.IO
Imports System.Security.Cryptography
Imports NORLANIA.General.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Tool dialog that turns a firmware binary into an image file (*.img) for the image
    ''' transfer commands: the image is the binary's bytes; the dialog shows its size, the number
    ''' of transfer blocks for the chosen block size and its SHA-256 hash.
    ''' </summary>
    Public Class ImageTransferFileGeneratorDialog
        Inherits Form

        ''' <summary>
        ''' Used as the centring parent when the dialog has no Owner, and for tracing. It may be
        ''' Nothing; both uses check for that.
        ''' </summary>
        Private ReadOnly m_Owner As dMAPClient
        Private ReadOnly txtSource As New TextBox()
        Private ReadOnly txtTarget As New TextBox()
        ''' <summary>
        ''' The bounds 16 to 65535 (default 192) keep the block size positive. Generate only uses it
        ''' to count blocks; it does not change the image.
        ''' </summary>
        Private ReadOnly nudBlockSize As New NumericUpDown()
        Private ReadOnly txtInfo As New TextBox()
        ''' <summary>
        ''' Only the source, target and generate buttons are WithEvents, because their Click
        ''' handlers do the work. btnClose closes through its Cancel DialogResult.
        ''' </summary>
        Private WithEvents btnSource As New Button()
        Private WithEvents btnTarget As New Button()
        Private WithEvents btnGenerate As New Button()
        Private ReadOnly btnClose As New Button()

        Public Sub New(ByVal aOwner As dMAPClient)
            MyBase.New()
            m_Owner = aOwner
            Text = MAPDialogTitle.GetTitle("Image file generator")
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            ' Manual start lets the Location set in OnLoad take effect.
            StartPosition = FormStartPosition.Manual
            ClientSize = New Size(520, 250)

            ' The columns are label, stretching field and browse button. Rows 0 to 2 hold the
            ' inputs, row 3 the info box and row 4 the buttons.
            Dim lTable As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 5, .Padding = New Padding(8)}
            lTable.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            lTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            lTable.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            AddRow(lTable, 0, "Binary file:", txtSource, btnSource)
            AddRow(lTable, 1, "Image file:", txtTarget, btnTarget)
            nudBlockSize.Minimum = 16
            nudBlockSize.Maximum = 65535
            nudBlockSize.Value = 192
            AddRow(lTable, 2, "Block size:", nudBlockSize, Nothing)
            txtInfo.Multiline = True
            txtInfo.ReadOnly = True
            txtInfo.Dock = DockStyle.Fill
            lTable.Controls.Add(txtInfo, 0, 3)
            lTable.SetColumnSpan(txtInfo, 3)
            lTable.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            lTable.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            lTable.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            ' Row 3 takes all the leftover height so the info box grows with the dialog; the other
            ' rows size to their content.
            lTable.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            lTable.RowStyles.Add(New RowStyle(SizeType.AutoSize))

            btnSource.Text = "..."
            btnTarget.Text = "..."
            btnGenerate.Text = "Generate"
            btnClose.Text = "Close"
            btnClose.DialogResult = DialogResult.Cancel
            Dim lButtons As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
            ' With RightToLeft flow, Close ends up rightmost and Generate to its left.
            lButtons.Controls.Add(btnClose)
            lButtons.Controls.Add(btnGenerate)
            lTable.Controls.Add(lButtons, 0, 4)
            lTable.SetColumnSpan(lButtons, 3)
            Controls.Add(lTable)
            CancelButton = btnClose
        End Sub

        ''' <summary>
        ''' The dialog opens centred over its owner, or over the client it belongs to when shown
        ''' without an owner.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ' Owner is set when the dialog is shown with an owner; otherwise the client passed in
            ' is used. A hidden or absent parent leaves Location unchanged.
            Dim lParent As Form = If(Owner, m_Owner)
            If lParent IsNot Nothing AndAlso lParent.Visible Then
                Dim lBounds As Rectangle = lParent.Bounds
                ' Math.Max stops a dialog wider or taller than its parent from starting left of or
                ' above it. For a parent 800 wide at x = 100 and a dialog Width of 540, the left
                ' edge is 100 + 130 = 230.
                Location = New Point(lBounds.Left + Math.Max(0, (lBounds.Width - Width) \ 2), lBounds.Top + Math.Max(0, (lBounds.Height - Height) \ 2))
            End If
        End Sub

        ''' <summary>
        ''' A Nothing button leaves column 2 empty, as for the block size row.
        ''' </summary>
        Private Shared Sub AddRow(ByVal aTable As TableLayoutPanel, ByVal aRow As Integer, ByVal aLabel As String, ByVal aControl As Control, ByVal aButton As Button)
            aTable.Controls.Add(New Label() With {.Text = aLabel, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, aRow)
            aControl.Dock = DockStyle.Fill
            aTable.Controls.Add(aControl, 1, aRow)
            If aButton IsNot Nothing Then
                aButton.AutoSize = True
                aTable.Controls.Add(aButton, 2, aRow)
            End If
        End Sub

        Private Sub btnSource_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSource.Click
            Using lDialog As New OpenFileDialog()
                lDialog.Title = MAPDialogTitle.GetTitle("Binary file")
                lDialog.Filter = "All files (*.*)|*.*"
                If lDialog.ShowDialog(Me) = DialogResult.OK Then
                    txtSource.Text = lDialog.FileName
                    ' The target is proposed only while it is empty, so a name the user already
                    ' chose is kept. For example, C:\fw\app.bin gives C:\fw\app.img.
                    If txtTarget.Text.Length = 0 Then txtTarget.Text = Path.ChangeExtension(lDialog.FileName, ".img")
                End If
            End Using
        End Sub

        Private Sub btnTarget_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTarget.Click
            Using lDialog As New SaveFileDialog()
                lDialog.Title = MAPDialogTitle.GetTitle("Image file")
                lDialog.Filter = "Image files (*.img)|*.img"
                ' DefaultExt appends .img when the user types a name without an extension.
                lDialog.DefaultExt = "img"
                If lDialog.ShowDialog(Me) = DialogResult.OK Then txtTarget.Text = lDialog.FileName
            End Using
        End Sub

        Private Sub btnGenerate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGenerate.Click
            Try
                ' CInt cannot overflow because the NumericUpDown is bounded at 65535.
                txtInfo.Text = Generate(txtSource.Text, txtTarget.Text, CInt(nudBlockSize.Value))
                If m_Owner IsNot Nothing Then m_Owner.Tracer.Trace("Image file generated: " & txtTarget.Text)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
                txtInfo.Text = ex.Message
            End Try
        End Sub

        ''' <summary>
        ''' Writes the image file and returns its description (size, blocks, SHA-256).
        ''' </summary>
        Public Shared Function Generate(ByVal aSourceFile As String, ByVal aTargetFile As String, ByVal aBlockSize As Integer) As String
            If String.IsNullOrEmpty(aSourceFile) OrElse Not File.Exists(aSourceFile) Then Throw New ArgumentException("The binary file does not exist: " & aSourceFile)
            If String.IsNullOrEmpty(aTargetFile) Then Throw New ArgumentException("No image file given.")
            ' Generate is public and shared, so it can be called without the NumericUpDown bounds;
            ' this check keeps the block count below from dividing by zero.
            If aBlockSize <= 0 Then Throw New ArgumentException("The block size must be positive.")
            Dim lImage As Byte() = File.ReadAllBytes(aSourceFile)
            ' The image file is a byte-for-byte copy of the binary. It is written before hashing,
            ' so a failed write yields no description.
            File.WriteAllBytes(aTargetFile, lImage)
            Dim lHash As Byte()
            Using lSha As SHA256 = SHA256.Create()
                ' The hash is taken over the bytes in memory, which are the bytes just written.
                lHash = lSha.ComputeHash(lImage)
            End Using
            ' Ceiling division done in Long. For 1000 bytes and blocks of 192, (1000 + 191) \ 192
            ' = 6, since 5 blocks hold only 960 bytes; an empty binary gives 0 blocks.
            Dim lBlocks As Integer = CInt((lImage.LongLength + aBlockSize - 1) \ aBlockSize)
            ' Invariant culture keeps the numbers free of local formatting. The hash appears as
            ' uppercase hex with the dashes removed; {3} is the line break between the three
            ' lines.
            Return String.Format(Globalization.CultureInfo.InvariantCulture,
                                 "Image: {0}{3}Size: {1} bytes, {2} blocks of {4} bytes{3}SHA-256: {5}",
                                 aTargetFile, lImage.LongLength, lBlocks, Environment.NewLine, aBlockSize,
                                 BitConverter.ToString(lHash).Replace("-", String.Empty))
        End Function

    End Class

End Namespace
