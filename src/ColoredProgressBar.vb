''' <summary>
''' Progress bar whose bar is drawn in ForeColor, so a caller can colour it by the value it shows
''' (the GSM installation colours each cell's signal bar by its strength). It paints itself; no
''' visual style can hide the colour.
''' </summary>
Public Class ColoredProgressBar
    Inherits System.Windows.Forms.Control

    Private m_Minimum As Integer = 0
    Private m_Maximum As Integer = 100
    Private m_Value As Integer = 0

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.Selectable, False)
        Me.ForeColor = Color.Lime
        Me.BackColor = SystemColors.Control
        Me.Size = New Size(100, 18)
    End Sub

    ''' <summary>The window handle of the bar, for callers that switch its theme off.</summary>
    Public ReadOnly Property ProgressBarHandle() As IntPtr
        Get
            Return Me.Handle
        End Get
    End Property

    ''' <summary>Lower end of the scale; Maximum and Value follow when it is raised above them.</summary>
    Public Property Minimum() As Integer
        Get
            Return m_Minimum
        End Get
        Set(ByVal value As Integer)
            m_Minimum = value
            If m_Maximum < value Then m_Maximum = value
            If m_Value < value Then m_Value = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>Upper end of the scale; Minimum and Value follow when it is lowered below them.</summary>
    Public Property Maximum() As Integer
        Get
            Return m_Maximum
        End Get
        Set(ByVal value As Integer)
            m_Maximum = value
            If m_Minimum > value Then m_Minimum = value
            If m_Value > value Then m_Value = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>Position of the bar; a value outside [Minimum, Maximum] is refused as ProgressBar does.</summary>
    Public Property Value() As Integer
        Get
            Return m_Value
        End Get
        Set(ByVal value As Integer)
            If value < m_Minimum OrElse value > m_Maximum Then
                Throw New ArgumentOutOfRangeException("Value", value, String.Format("'{0}' is not a valid value for 'Value'. It must lie between {1} and {2}.", value, m_Minimum, m_Maximum))
            End If
            m_Value = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>Width in pixels of the filled part inside a border of one pixel.</summary>
    Private ReadOnly Property FilledWidth() As Integer
        Get
            Dim lInner As Integer = Math.Max(0, Me.ClientSize.Width - 2)
            If m_Maximum <= m_Minimum Then Return 0
            Return CInt(Math.Round(lInner * (m_Value - m_Minimum) / CDbl(m_Maximum - m_Minimum)))
        End Get
    End Property

    Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
        MyBase.OnForeColorChanged(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(Me.BackColor)
        Dim lWidth As Integer = FilledWidth
        If lWidth > 0 Then
            Using lBrush As New SolidBrush(Me.ForeColor)
                g.FillRectangle(lBrush, 1, 1, lWidth, Math.Max(0, Me.ClientSize.Height - 2))
            End Using
        End If
        ControlPaint.DrawBorder(g, Me.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        MyBase.OnPaint(e)
    End Sub

End Class
