Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Choice of a buffer range: all entries, the last day, the last month or from-to with two
    ''' date and time fields.
    ''' </summary>
    Public Class ProfileBufferDateSelectorControl
        Inherits UserControl

        ''' <summary>
        ''' Raised on both checking and unchecking of rbAll, with the radio button as sender, unlike
        ''' SelectionChanged, which always passes this control.
        ''' </summary>
        Public Event RadioButtonAll_CheckedChanged As EventHandler
        Public Event SelectionChanged As EventHandler

        Private WithEvents rbAll As RadioButton
        Private WithEvents rbLastDay As RadioButton
        Private WithEvents rbLastMonth As RadioButton
        Private WithEvents rbFromTo As RadioButton
        Private WithEvents dtpFrom As DateTimePicker
        Private WithEvents dtpTo As DateTimePicker
        Private ReadOnly lblFrom As Label
        Private ReadOnly lblTo As Label
        Private ReadOnly errDateTime As ErrorProvider

        Private Const DATE_TIME_FORMAT As String = "yyyy-MM-dd HH:mm"

        Public Sub New()
            MyBase.New()
            ' Checked = True is set inside the initializer, before the WithEvents field holds the
            ' button, so no CheckedChanged handler runs here; the UpdateEnabled call at the end of
            ' the constructor applies the initial disabled state instead. The four buttons share
            ' this control as parent and so exclude each other.
            rbAll = New RadioButton() With {.Text = "All entries", .AutoSize = True, .Location = New Point(6, 6), .Checked = True}
            rbLastDay = New RadioButton() With {.Text = "Last day", .AutoSize = True, .Location = New Point(6, 30)}
            rbLastMonth = New RadioButton() With {.Text = "Last month", .AutoSize = True, .Location = New Point(6, 54)}
            rbFromTo = New RadioButton() With {.Text = "From - to", .AutoSize = True, .Location = New Point(6, 78)}
            lblFrom = New Label() With {.Text = "From", .AutoSize = True, .Location = New Point(26, 106)}
            lblTo = New Label() With {.Text = "To", .AutoSize = True, .Location = New Point(26, 134)}
            dtpFrom = New DateTimePicker() With {.Format = DateTimePickerFormat.Custom, .CustomFormat = DATE_TIME_FORMAT, .Location = New Point(70, 102), .Width = 150}
            dtpTo = New DateTimePicker() With {.Format = DateTimePickerFormat.Custom, .CustomFormat = DATE_TIME_FORMAT, .Location = New Point(70, 130), .Width = 150}
            ' The default from-to range is today 00:00 to tomorrow 00:00. These ValueChanged
            ' events fire before any outside handler of SelectionChanged can be attached.
            dtpTo.Value = DateTime.Today.AddDays(1)
            dtpFrom.Value = DateTime.Today
            errDateTime = New ErrorProvider() With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}
            ' errDateTime is not added to Controls; an ErrorProvider is a component that draws its
            ' icon next to the control passed to SetError.
            Me.Controls.AddRange(New Control() {rbAll, rbLastDay, rbLastMonth, rbFromTo, lblFrom, dtpFrom, lblTo, dtpTo})
            Me.Size = New Size(250, 160)
            UpdateEnabled()
        End Sub

        Public Property RadioButtonAll_Checked As Boolean
            Get
                Return rbAll.Checked
            End Get
            Set(value As Boolean)
                ' Setting a button to False does not check another one, so all four can end up
                ' unchecked; ProfileBufferSelector1Control treats that case as all entries.
                rbAll.Checked = value
            End Set
        End Property

        Public Property RadioButtonLastDay_Checked As Boolean
            Get
                Return rbLastDay.Checked
            End Get
            Set(value As Boolean)
                rbLastDay.Checked = value
            End Set
        End Property

        Public Property RadioButtonLastMonth_Checked As Boolean
            Get
                Return rbLastMonth.Checked
            End Get
            Set(value As Boolean)
                rbLastMonth.Checked = value
            End Set
        End Property

        Public Property RadioButtonFromTo_Checked As Boolean
            Get
                Return rbFromTo.Checked
            End Get
            Set(value As Boolean)
                rbFromTo.Checked = value
            End Set
        End Property

        Public Property DateTimeFrom As DateTime
            Get
                Return dtpFrom.Value
            End Get
            Set(value As DateTime)
                ' DateTimePicker throws ArgumentOutOfRangeException for values outside its MinDate
                ' and MaxDate, so DateTime.MinValue or DateTime.MaxValue cannot be passed through
                ' here.
                dtpFrom.Value = value
            End Set
        End Property

        Public Property DateTimeTo As DateTime
            Get
                Return dtpTo.Value
            End Get
            Set(value As DateTime)
                dtpTo.Value = value
            End Set
        End Property

        ''' <summary>Shows (or with Nothing/empty clears) an error at the "to" field.</summary>
        Public Sub SetError_DateTimeTo(ByVal aText As String)
            errDateTime.SetError(dtpTo, If(aText, String.Empty))
        End Sub

        ''' <summary>
        ''' The date fields and their labels are editable only in from-to mode; in every other mode
        ''' they keep their values but are disabled.
        ''' </summary>
        Private Sub UpdateEnabled()
            dtpFrom.Enabled = rbFromTo.Checked
            dtpTo.Enabled = rbFromTo.Checked
            lblFrom.Enabled = rbFromTo.Checked
            lblTo.Enabled = rbFromTo.Checked
        End Sub

        ''' <summary>
        ''' rbAll raises SelectionChanged on both transitions, while rbOther raises it only for the
        ''' newly checked button. Switching between All and another option therefore raises
        ''' SelectionChanged twice, and switching among the other three raises it once.
        ''' </summary>
        Private Sub rbAll_CheckedChanged(sender As Object, e As EventArgs) Handles rbAll.CheckedChanged
            UpdateEnabled()
            RaiseEvent RadioButtonAll_CheckedChanged(sender, e)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub rbOther_CheckedChanged(sender As Object, e As EventArgs) Handles rbLastDay.CheckedChanged, rbLastMonth.CheckedChanged, rbFromTo.CheckedChanged
            UpdateEnabled()
            If CType(sender, RadioButton).Checked Then
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' Raised for every value change, including programmatic ones through DateTimeFrom and
        ''' DateTimeTo and changes while the fields are disabled.
        ''' </summary>
        Private Sub dtp_ValueChanged(sender As Object, e As EventArgs) Handles dtpFrom.ValueChanged, dtpTo.ValueChanged
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace
