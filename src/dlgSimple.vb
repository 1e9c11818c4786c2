''' <summary>
''' The generic dialog of a command (GuiCmdWriteSimple): the command builds its fields from the
''' Dialog definition in Commands.xml and places them with AddControl on lines of pnlControls.
''' OK and Cancel close the dialog with their DialogResult; the command checks the input rules
''' and shows the dialog again while they fail.
''' </summary>
Public Class dlgSimple

    ''' <summary>Height of one line of fields, in pixels at 96 dpi.</summary>
    Private Const LINE_HEIGHT As Integer = 24
    ''' <summary>Space above the first line and below the last, in pixels at 96 dpi.</summary>
    Private Const MARGIN As Integer = 12
    ''' <summary>Vertical gap kept between a moved control and the one it would overlap.</summary>
    Private Const GAP As Integer = 4
    Private Const MIN_CLIENT_WIDTH As Integer = 464

    ''' <summary>Controls that have been given a place; others were only added (line -1).</summary>
    Private ReadOnly m_Placed As New List(Of Control)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Adds a control at the given line (fractions allowed) and left position. A control that
    ''' would overlap one placed before moves down below it, so fields given the same line and
    ''' position stack. A line below 0 only adds the control (it is placed by a later call).
    ''' </summary>
    Public Sub AddControl(ByVal aControl As Control, ByVal aLine As Decimal, ByVal aLeft As Integer)
        If aControl Is Nothing Then Return
        If Not pnlControls.Controls.Contains(aControl) Then pnlControls.Controls.Add(aControl)
        If aLine < 0 Then Return

        Dim lScale As Single = GetScale()
        If aControl.AutoSize Then aControl.Size = aControl.PreferredSize
        Dim lTop As Integer = CInt(MARGIN * lScale + aLine * LINE_HEIGHT * lScale) + pnlControls.AutoScrollPosition.Y
        Dim lLeft As Integer = CInt(Math.Max(aLeft, 0) * lScale) + pnlControls.AutoScrollPosition.X
        Dim lBounds As New Rectangle(lLeft, lTop, aControl.Width, aControl.Height)

        m_Placed.Remove(aControl)
        Dim lMoved As Boolean
        Do
            lMoved = False
            For Each lOther As Control In m_Placed
                If lOther.Bounds.IntersectsWith(lBounds) Then
                    lBounds.Y = lOther.Bottom + CInt(GAP * lScale)
                    lMoved = True
                End If
            Next
        Loop While lMoved

        aControl.Bounds = lBounds
        m_Placed.Add(aControl)
    End Sub

    Private m_Scale As Single = 0

    ''' <summary>Scale of the dialog's font against the 96 dpi design font (at least 1).</summary>
    Private Function GetScale() As Single
        If m_Scale = 0 Then
            Dim lCurrent As SizeF = Me.CurrentAutoScaleDimensions
            m_Scale = If(lCurrent.Height > 0, Math.Max(1.0F, lCurrent.Height / Me.AutoScaleDimensions.Height), 1.0F)
        End If
        Return m_Scale
    End Function

    ''' <summary>
    ''' Sizes the dialog to its fields (at most most of the screen; the panel scrolls beyond).
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim lScale As Single = GetScale()
        Dim lRight As Integer = 0
        Dim lBottom As Integer = 0
        For Each lControl As Control In m_Placed
            lRight = Math.Max(lRight, lControl.Right - pnlControls.AutoScrollPosition.X)
            lBottom = Math.Max(lBottom, lControl.Bottom - pnlControls.AutoScrollPosition.Y)
        Next
        Dim lArea As Rectangle = Screen.FromControl(Me).WorkingArea
        Dim lWidth As Integer = Math.Max(CInt(MIN_CLIENT_WIDTH * lScale), lRight + CInt(MARGIN * 2 * lScale))
        Dim lHeight As Integer = lBottom + CInt(MARGIN * lScale) + pnlButtons.Height
        Me.ClientSize = New Size(Math.Min(lWidth, lArea.Width * 9 \ 10), Math.Min(Math.Max(lHeight, pnlButtons.Height * 2), lArea.Height * 8 \ 10))
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' The first field takes the focus, not OK.
        Dim lFirst As Control = Nothing
        For Each lControl As Control In m_Placed
            If lControl.CanSelect AndAlso lControl.TabStop AndAlso Not TypeOf lControl Is Label Then
                If lFirst Is Nothing OrElse lControl.TabIndex < lFirst.TabIndex Then lFirst = lControl
            End If
        Next
        If lFirst IsNot Nothing Then lFirst.Select()
    End Sub

End Class
