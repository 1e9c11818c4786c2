''' <summary>
''' Text column of a MyDataGrid. It carries the attribute index of the value it shows (handed to
''' the event analyser for tooltips), an optional background colour that marks a column group, a
''' red or blue text colour, whether its cells can be entered and whether a click on its header
''' sorts the grid.
''' </summary>
Public Class MyDataGridTextBoxColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Private m_BackColor As Color = Color.Empty
    Private m_RedColor As Boolean = False
    Private m_BlueColor As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Attribute index of the object whose value the column shows; 0 when unknown.
    ''' </summary>
    Public Property TrinityAttrIndex As Integer = 0

    ''' <summary>
    ''' Background of the cells; Color.Empty keeps the grid's own colours.
    ''' </summary>
    Public Property BackColor As Color
        Get
            Return m_BackColor
        End Get
        Set(value As Color)
            m_BackColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Draws the text in red (takes precedence over BlueColor).
    ''' </summary>
    Public Property RedColor As Boolean
        Get
            Return m_RedColor
        End Get
        Set(value As Boolean)
            m_RedColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Draws the text in blue unless RedColor is set.
    ''' </summary>
    Public Property BlueColor As Boolean
        Get
            Return m_BlueColor
        End Get
        Set(value As Boolean)
            m_BlueColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' False: a click into a cell of the column opens no edit box (the text cannot be selected or
    ''' changed there).
    ''' </summary>
    Public Property Selectable As Boolean = False

    ''' <summary>
    ''' False: a click on the header of the column does not sort the grid (MyDataGrid checks it).
    ''' </summary>
    Public Property Sortable As Boolean = True

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
        If Me.Selectable Then
            MyBase.Edit(source, rowNum, bounds, [readOnly], displayText, cellIsVisible)
        End If
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim lSelected As Boolean = False
        If Not IsNothing(Me.DataGridTableStyle) AndAlso Not IsNothing(Me.DataGridTableStyle.DataGrid) Then
            lSelected = Me.DataGridTableStyle.DataGrid.IsSelected(rowNum)
        End If
        Dim lForeBrush As Brush = foreBrush
        If Not lSelected Then
            If m_RedColor Then
                lForeBrush = Brushes.Red
            ElseIf m_BlueColor Then
                lForeBrush = Brushes.Blue
            End If
        End If
        If m_BackColor.IsEmpty OrElse lSelected Then
            MyBase.Paint(g, bounds, source, rowNum, backBrush, lForeBrush, alignToRight)
        Else
            Using lBrush As New SolidBrush(m_BackColor)
                MyBase.Paint(g, bounds, source, rowNum, lBrush, lForeBrush, alignToRight)
            End Using
        End If
    End Sub

End Class
