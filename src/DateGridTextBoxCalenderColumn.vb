Imports System.Globalization
Imports System.Windows.Forms
Imports System.Drawing
Imports NORLANIA.General.Common
Imports System.ComponentModel

''' <summary>
''' Shows and edits a month and day in the chosen Calendar. The year of a stored value is always
''' m_DefYear, so only month and day carry meaning.
''' </summary>
Public Class DateGridTextBoxCalenderColumn
    Inherits DataGridTextBoxColumn
    'This class demonstrate that you can take NEARLY any existing column type
    'and modify it to suite your needs. The only downside is that you cannot
    'easily inherit from DateTimePicker, so we had to DateTimePicker-ish.
    'This class could sureoutf be better make by a control in this treads contains
    'a textbox and button wih monthViewer. But that is a bit more complex and not
    'as realistic as this approache.


    'vars regarding editing
    Private m_IsEditing As Boolean = False
    ''' <summary>
    ''' Edit can be called again after Commit or Abort. These flags make the first such call return
    ''' without reopening the text box, and each flag is cleared by that call. The committing flag
    ''' is also cleared once the grid has finished handling the current message.
    ''' </summary>
    Private m_IsCommitting As Boolean = False
    Private m_IsAborting As Boolean = False
    Private m_IsmChanged As Boolean = False
    Private m_Calendar As System.Globalization.Calendar
    ''' <summary>
    ''' 2000 is a Gregorian leap year, so 29 February can be committed with the default calendar.
    ''' </summary>
    Private m_DefYear As Integer = 2000
    Private m_Tracer As TracingClass = Nothing

    Private m_TextBox As DataGridTextBox = New DataGridTextBox

    Sub New()
        m_Tracer = New TracingClass(Me.GetType.Name, TracingDataSet.Owners.PZ120A01, True, True)
        m_Calendar = New GregorianCalendar
    End Sub

    Public Property Calendar() As System.Globalization.Calendar
        Get
            Return m_Calendar
        End Get
        Set(ByVal Value As System.Globalization.Calendar)
            ' The calendar must be set before m_DefYear is read, because the year is taken in the
            ' new calendar's numbering.
            m_Calendar = Value
            Dim DT As Date = GlobalizedDateUtility.GetReferenceLeapYearDate
            ' Edit and Commit build dates as New Date(m_DefYear, month, day, m_Calendar), so this
            ' year has to be valid in m_Calendar.
            m_DefYear = m_Calendar.GetYear(DT)
            m_Tracer.Trace("Calender Set")
        End Set
    End Property

    'core method controlc editing the textbox
    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)

        If m_IsAborting Then
            m_IsAborting = False
            Return
        End If

        If m_IsCommitting Then
            m_IsCommitting = False
            Return
        ElseIf m_IsEditing Then
            ' An edit is already open, so keep the visible text box and what has been typed.
            Return
        End If

        m_IsEditing = True
        m_Tracer.Trace("Edit Source " & source.Position.ToString & " of " & source.Count.ToString & " at row " & rowNum.ToString)

        'copy the date in DT. If the value is dbNull the DT become 1/1 of the default year
        Dim V As Object = GetColumnValueAtRow(source, rowNum)
        ' The date parts are read in m_Calendar, so a DBNull cell starts at 1/1 of m_DefYear in
        ' that calendar, not in Gregorian.
        Dim DT As Date = New Date(m_DefYear, 1, 1, m_Calendar)
        ' The column value must be a Date or DBNull.
        If Not TypeOf V Is System.DBNull Then DT = V
        TextBox.Text = FormatFromCal(Me.Format, DT)
        m_Tracer.Trace("    -> set text of TextBox to " & TextBox.Text & " - DT is " & DT.ToLongDateString & " (" & FormatFromCal(Me.Format, DT) & ")")

        TextBox.Bounds = bounds
        TextBox.Visible = True

        ' Commit and Abort remove this handler, and the handler also removes itself on the first
        ' change.
        AddHandler TextBox.TextChanged, AddressOf Me.TextBoxTextChanged

        'force painting of the row
        Me.DataGridTableStyle.DataGrid.Invalidate(bounds)

        TextBox.SelectAll()
        ' Tells the grid the cell is being edited, so it later calls Commit or Abort.
        Me.ColumnStartedEditing(TextBox)

        TextBox.BringToFront()
        TextBox.Focus()

    End Sub

    Protected Overrides Function Commit(ByVal dataSource As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer) As Boolean
        ' No editor is open, so report success and let the grid move on.
        If Not m_IsEditing Then Return True
        m_IsCommitting = True
        Me.DataGridTableStyle.DataGrid.BeginInvoke(New MethodInvoker(AddressOf Me.ClearCommitting))

        m_Tracer.Trace("Commit Source " & dataSource.Position.ToString & " of " & dataSource.Count.ToString & " at row " & rowNum.ToString)

        RemoveHandler TextBox.TextChanged, AddressOf Me.TextBoxTextChanged
        TextBox.Visible = False
        Try
            Dim Val As String = TextBox.Text
            m_Tracer.Trace("    -> try to set to " & Val)
            ' Month and day are read at the positions of "MM" and "dd" in Format, so the text must
            ' keep Format's layout with two digits each. For example, Format "dd/MM" with text
            ' "05/03" gives day 5, month 3. If Format has no "MM" or "dd", Substring throws and
            ' Commit returns False.
            Dim M As Integer = CInt(Val.Substring(Me.Format.IndexOf("MM"), 2))
            Dim Day As Integer = CInt(Val.Substring(Format.IndexOf("dd"), 2))
            ' A day the calendar does not have, such as 02/30, throws, and the cell keeps its old
            ' value.
            Dim DT As New Date(m_DefYear, M, Day, m_Calendar)
            SetColumnValueAtRow(dataSource, rowNum, DT)
            m_Tracer.Trace("    -> value committed")
            Commit = True
        Catch ex As Exception
            m_Tracer.Trace("    -> cannot set value")
            Commit = False
        End Try
        Me.Invalidate()
        m_IsEditing = False

    End Function

    Protected Overrides Sub Abort(ByVal rowNum As Integer)
        If Not m_IsEditing Then Exit Sub
        ' Same as in Commit, so the Edit call that follows an abort returns at once.
        m_IsAborting = True
        m_Tracer.Trace("Abort at " & rowNum.ToString)
        RemoveHandler TextBox.TextChanged, AddressOf Me.TextBoxTextChanged
        TextBox.Visible = False
        Me.Invalidate()
        m_IsEditing = False


    End Sub

    'clears the committing flag when the grid did not call Edit again after Commit
    Private Sub ClearCommitting()
        m_IsCommitting = False
    End Sub

    'called if the text is changed in the textbox
    Private Sub TextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        m_Tracer.Trace("TextBoxTextChanged")
        RemoveHandler TextBox.TextChanged, AddressOf Me.TextBoxTextChanged
    End Sub

    'overrides method for painting. If no Edit object is instantiated
    'this method is used.
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
        Dim R As Rectangle = bounds
        g.FillRectangle(backBrush, R)
        ' Moves the text 2 pixels down and keeps its bottom at the cell edge.
        R.Offset(0, 2)
        R.Height -= 2
        Dim V As Object = GetColumnValueAtRow(source, rowNum)
        ' A DBNull cell gets only the background.
        If Not TypeOf V Is System.DBNull Then
            Dim D As Date = V
            g.DrawString(FormatFromCal(Me.Format, D), Me.DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.FromLTRB(R.X, R.Y, R.Right, R.Bottom))
        End If
    End Sub

    Private Function FormatFromCal(ByVal Format As String, ByVal Value As Date) As String
        Try
            Dim R As String = Format
            R = R.Replace("d", "@d")
            R = R.Replace("y", "@y")
            R = R.Replace("M", "@M")
            ' Padding the year to four digits keeps the Substring calls below valid for years
            ' under 1000.
            Dim Y As String = m_Calendar.GetYear(Value).ToString("0000")
            R = R.Replace("@y@y@y@y", Y)
            ' For the year 2000, "yy" gives "00" and "y" gives "0".
            R = R.Replace("@y@y", Y.Substring(2, 2))
            R = R.Replace("@y", Y.Substring(3, 1))
            R = R.Replace("@M@M", m_Calendar.GetMonth(Value).ToString("00"))
            R = R.Replace("@M", m_Calendar.GetMonth(Value).ToString())
            R = R.Replace("@d@d", m_Calendar.GetDayOfMonth(Value).ToString("00"))
            R = R.Replace("@d", m_Calendar.GetDayOfMonth(Value).ToString())
            Return R
        Catch ex As Exception
            ' Any failure gives this text instead of throwing during Paint.
            Return "invalid date"
        End Try

    End Function
End Class
