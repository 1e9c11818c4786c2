Imports System.ComponentModel
Imports System.Globalization

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Date entry in any calendar (Gregorian, Persian ...): day, month and year fields in the
    ''' order of the culture's short date pattern, with the month names of the culture when the
    ''' culture uses the same calendar. Value is always a System.DateTime; its time of day is kept.
    ''' Day or year can be hidden (SupressDay, SupressYear) for recurring dates.
    ''' </summary>
    <DefaultEvent("ValueChanged"), DefaultProperty("Value")>
    Public Class GlobalizedDateControl
        Inherits UserControl

        Public Event ValueChanged(ByVal sender As Object)

        Protected WithEvents m_Day As NumericUpDown
        Protected WithEvents m_Month As ComboBox
        Protected WithEvents m_Year As NumericUpDown
        Private ReadOnly m_Layout As FlowLayoutPanel

        Private m_Calendar As Calendar = New GregorianCalendar()
        Private m_Culture As CultureInfo = CultureInfo.CurrentUICulture
        Private m_Value As DateTime = DateTime.Today
        Private m_SupressDay As Boolean = False
        Private m_SupressYear As Boolean = False
        Private m_Updating As Boolean = False

        Public Sub New()
            MyBase.New()
            m_Layout = New FlowLayoutPanel()
            m_Layout.Dock = DockStyle.Fill
            m_Layout.WrapContents = False
            m_Layout.Margin = Padding.Empty
            m_Layout.Padding = Padding.Empty

            m_Day = New NumericUpDown()
            m_Day.Width = 42
            m_Day.Margin = New Padding(0, 0, 2, 0)
            ' Left-aligned: Mono draws right-aligned text of a NumericUpDown under its spin buttons.
            m_Day.TextAlign = HorizontalAlignment.Left

            m_Month = New ComboBox()
            m_Month.DropDownStyle = ComboBoxStyle.DropDownList
            m_Month.Width = 96
            m_Month.Margin = New Padding(0, 0, 2, 0)

            m_Year = New NumericUpDown()
            m_Year.Width = 56
            m_Year.Margin = New Padding(0, 0, 2, 0)
            m_Year.TextAlign = HorizontalAlignment.Left

            Me.Controls.Add(m_Layout)
            Me.Size = New Size(200, 22)
            RebuildFields()
        End Sub

#Region "Properties"

        ''' <summary>Culture for the field order and month names; Nothing means the current UI culture.</summary>
        Public Property CultureInformation As CultureInfo
            Get
                Return m_Culture
            End Get
            Set(value As CultureInfo)
                m_Culture = If(value, CultureInfo.CurrentUICulture)
                RebuildFields()
            End Set
        End Property

        ''' <summary>Calendar the fields count in; Nothing means Gregorian.</summary>
        Public Property CurrentCalendar As Calendar
            Get
                Return m_Calendar
            End Get
            Set(value As Calendar)
                m_Calendar = If(value, New GregorianCalendar())
                RebuildFields()
            End Set
        End Property

        <DefaultValue(False)>
        Public Property SupressDay As Boolean
            Get
                Return m_SupressDay
            End Get
            Set(value As Boolean)
                m_SupressDay = value
                RebuildFields()
            End Set
        End Property

        <DefaultValue(False)>
        Public Property SupressYear As Boolean
            Get
                Return m_SupressYear
            End Get
            Set(value As Boolean)
                m_SupressYear = value
                RebuildFields()
            End Set
        End Property

        Public Property Value As DateTime
            Get
                Return m_Value
            End Get
            Set(value As DateTime)
                If value < m_Calendar.MinSupportedDateTime Then value = m_Calendar.MinSupportedDateTime
                If value > m_Calendar.MaxSupportedDateTime Then value = m_Calendar.MaxSupportedDateTime
                Dim lChanged As Boolean = (value <> m_Value)
                m_Value = value
                ShowValue()
                If lChanged Then
                    OnValueChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        ''' <summary>The value as text (general date and time pattern of the current culture); a text that is no date is ignored.</summary>
        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overrides Property Text As String
            Get
                Return m_Value.ToString("G", CultureInfo.CurrentCulture)
            End Get
            Set(value As String)
                Dim lDate As DateTime
                If Not String.IsNullOrEmpty(value) AndAlso DateTime.TryParse(value, CultureInfo.CurrentCulture, DateTimeStyles.None, lDate) Then
                    Me.Value = lDate
                End If
            End Set
        End Property

        Public ReadOnly Property DayControl As Control
            Get
                Return m_Day
            End Get
        End Property

        Public ReadOnly Property MonthControl As Control
            Get
                Return m_Month
            End Get
        End Property

        Public ReadOnly Property YearControl As Control
            Get
                Return m_Year
            End Get
        End Property

#End Region

#Region "Fields"

        ''' <summary>Lays the fields out in the culture's order and fills the month list.</summary>
        Private Sub RebuildFields()
            If IsNothing(m_Layout) Then
                Return
            End If
            m_Updating = True
            Try
                m_Layout.SuspendLayout()
                m_Layout.Controls.Clear()
                Dim lPattern As String = m_Culture.DateTimeFormat.ShortDatePattern
                Dim lOrder As New List(Of KeyValuePair(Of Integer, Control))
                lOrder.Add(New KeyValuePair(Of Integer, Control)(IndexIn(lPattern, "d"c), m_Day))
                lOrder.Add(New KeyValuePair(Of Integer, Control)(IndexIn(lPattern, "M"c), m_Month))
                lOrder.Add(New KeyValuePair(Of Integer, Control)(IndexIn(lPattern, "y"c), m_Year))
                For Each lPair As KeyValuePair(Of Integer, Control) In lOrder.OrderBy(Function(p) p.Key)
                    If (lPair.Value Is m_Day AndAlso m_SupressDay) OrElse (lPair.Value Is m_Year AndAlso m_SupressYear) Then
                        Continue For
                    End If
                    m_Layout.Controls.Add(lPair.Value)
                Next
                m_Layout.ResumeLayout()

                m_Year.Minimum = m_Calendar.GetYear(m_Calendar.MinSupportedDateTime)
                m_Year.Maximum = m_Calendar.GetYear(m_Calendar.MaxSupportedDateTime)
            Finally
                m_Updating = False
            End Try
            ShowValue()
        End Sub

        Private Shared Function IndexIn(ByVal aPattern As String, ByVal aChar As Char) As Integer
            Dim lIndex As Integer = aPattern.IndexOf(aChar)
            Return If(lIndex < 0, Integer.MaxValue, lIndex)
        End Function

        Private Function UsesCultureMonthNames() As Boolean
            Return m_Culture.DateTimeFormat.Calendar.GetType() Is m_Calendar.GetType()
        End Function

        ''' <summary>Shows m_Value in the fields (month list and day range of its year and month).</summary>
        Private Sub ShowValue()
            If IsNothing(m_Layout) Then
                Return
            End If
            m_Updating = True
            Try
                Dim lYear As Integer = m_Calendar.GetYear(m_Value)
                Dim lMonth As Integer = m_Calendar.GetMonth(m_Value)
                Dim lDay As Integer = m_Calendar.GetDayOfMonth(m_Value)
                Dim lMonths As Integer = m_Calendar.GetMonthsInYear(lYear)

                m_Month.BeginUpdate()
                m_Month.Items.Clear()
                For lIndex As Integer = 1 To lMonths
                    If UsesCultureMonthNames() AndAlso lIndex <= 12 AndAlso Not String.IsNullOrEmpty(m_Culture.DateTimeFormat.GetMonthName(lIndex)) Then
                        m_Month.Items.Add(m_Culture.DateTimeFormat.GetMonthName(lIndex))
                    Else
                        m_Month.Items.Add(lIndex.ToString(m_Culture))
                    End If
                Next
                m_Month.EndUpdate()
                m_Month.SelectedIndex = lMonth - 1

                m_Day.Minimum = 1
                m_Day.Maximum = m_Calendar.GetDaysInMonth(lYear, lMonth)
                m_Day.Value = lDay
                If lYear >= m_Year.Minimum AndAlso lYear <= m_Year.Maximum Then
                    m_Year.Value = lYear
                End If
            Finally
                m_Updating = False
            End Try
        End Sub

        ''' <summary>Builds the value from the fields; the day is cut to the length of the month.</summary>
        Private Sub TakeFields()
            If m_Updating OrElse m_Month.SelectedIndex < 0 Then
                Return
            End If
            Dim lYear As Integer = CInt(m_Year.Value)
            Dim lMonth As Integer = Math.Min(m_Month.SelectedIndex + 1, m_Calendar.GetMonthsInYear(lYear))
            Dim lDay As Integer = Math.Min(CInt(m_Day.Value), m_Calendar.GetDaysInMonth(lYear, lMonth))
            Dim lTime As TimeSpan = m_Value.TimeOfDay
            Dim lNew As DateTime = m_Calendar.ToDateTime(lYear, lMonth, lDay, lTime.Hours, lTime.Minutes, lTime.Seconds, lTime.Milliseconds)
            Me.Value = lNew
        End Sub

        Private Sub Field_ValueChanged(sender As Object, e As EventArgs) Handles m_Day.ValueChanged, m_Year.ValueChanged, m_Month.SelectedIndexChanged
            TakeFields()
        End Sub

        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
            RaiseEvent ValueChanged(Me)
            OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            m_Layout.Enabled = Me.Enabled
        End Sub

#End Region

    End Class

    ''' <summary>GlobalizedDateControl that can say which of its fields takes the focus.</summary>
    Public Class GlobalizedDateControlV2
        Inherits GlobalizedDateControl

        Public Enum FocusedControlTypes
            Automatic
            DayControl
            MonthControl
            YearControl
        End Enum

        <DefaultValue(GetType(FocusedControlTypes), "Automatic")>
        Public Property FocusedControlType As FocusedControlTypes = FocusedControlTypes.Automatic

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Select Case FocusedControlType
                Case FocusedControlTypes.DayControl : If DayControl.CanFocus Then DayControl.Focus()
                Case FocusedControlTypes.MonthControl : MonthControl.Focus()
                Case FocusedControlTypes.YearControl : If YearControl.CanFocus Then YearControl.Focus()
                Case Else
                    Me.SelectNextControl(Me, True, True, True, False)
            End Select
        End Sub

    End Class

    ''' <summary>GlobalizedDateControl whose focus goes to the date fields only when asked for.</summary>
    Public Class GlobalizedDateControlV3
        Inherits GlobalizedDateControl

        Public Enum CurrentControlFocusTypes
            None
            DateControl
            DayControl
            MonthControl
            YearControl
        End Enum

        <DefaultValue(GetType(CurrentControlFocusTypes), "None")>
        Public Property FocusedControlType As CurrentControlFocusTypes = CurrentControlFocusTypes.None

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Select Case FocusedControlType
                Case CurrentControlFocusTypes.DateControl
                    Me.SelectNextControl(Me, True, True, True, False)
                Case CurrentControlFocusTypes.DayControl : If DayControl.CanFocus Then DayControl.Focus()
                Case CurrentControlFocusTypes.MonthControl : MonthControl.Focus()
                Case CurrentControlFocusTypes.YearControl : If YearControl.CanFocus Then YearControl.Focus()
            End Select
        End Sub

    End Class

End Namespace
