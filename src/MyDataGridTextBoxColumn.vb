''' <summary>
''' Text column of a MyDataGrid. It carries the attribute index of the value it shows (handed to
''' the event analyser for tooltips) and an optional background colour that marks a column group.
''' </summary>
Public Class MyDataGridTextBoxColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

    Private m_BackColor As Color = Color.Empty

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

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim lSelected As Boolean = False
        If Not IsNothing(Me.DataGridTableStyle) AndAlso Not IsNothing(Me.DataGridTableStyle.DataGrid) Then
            lSelected = Me.DataGridTableStyle.DataGrid.IsSelected(rowNum)
        End If
        If m_BackColor.IsEmpty OrElse lSelected Then
            MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
        Else
            Using lBrush As New SolidBrush(m_BackColor)
                MyBase.Paint(g, bounds, source, rowNum, lBrush, foreBrush, alignToRight)
            End Using
        End If
    End Sub

End Class
