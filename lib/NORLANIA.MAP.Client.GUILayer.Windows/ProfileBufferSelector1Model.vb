Imports System.Globalization
Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' State of a profile buffer range selection ("selector 1": a range of the capture time
    ''' object): the restricting field, the option (all entries, last day, last month, from-to),
    ''' the from/to times, the clock status asked for and whether the selection is valid.
    ''' </summary>
    Public Class ProfileBufferSelector1Model

        Public Enum SelectorOptions
            All
            LastDay
            LastMonth
            FromTo
        End Enum

        Public Event IsSelector1ValidChanged As EventHandler(Of BooleanValueEventArgs)
        Public Event SelectionChanged As EventHandler

        Private m_Field As DeviceDescriptionDataSet.FieldsRow = Nothing
        Private m_Option As SelectorOptions = SelectorOptions.All
        Private m_From As DateTime = DateTime.Today.AddDays(-1)
        Private m_To As DateTime = DateTime.Today
        Private m_ClockStatus As DlmsTypes.ClockStatusBits = DlmsTypes.ClockStatusBits.NoStatus
        Private m_Calendar As Calendar = New GregorianCalendar()
        Private m_IsValid As Boolean = False

        ''' <summary>Capture object field that restricts the range; the selection is usable once it is set.</summary>
        Public Property Selector1ParameterField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return m_Field
            End Get
            Set(value As DeviceDescriptionDataSet.FieldsRow)
                m_Field = value
                OnSelectionChanged()
            End Set
        End Property

        Public ReadOnly Property IsSelector1ParameterInitialized As Boolean
            Get
                Return Not IsNothing(m_Field)
            End Get
        End Property

        Public Property SelectorOption As SelectorOptions
            Get
                Return m_Option
            End Get
            Set(value As SelectorOptions)
                If value <> m_Option Then
                    m_Option = value
                    OnSelectionChanged()
                End If
            End Set
        End Property

        ''' <summary>Start of the range: the chosen from time, or now minus a day or a month.</summary>
        Public Property Selector1ParameterFromValue As DateTime
            Get
                Select Case m_Option
                    Case SelectorOptions.LastDay
                        Return m_Calendar.AddDays(DateTime.Now, -1)
                    Case SelectorOptions.LastMonth
                        Return m_Calendar.AddMonths(DateTime.Now, -1)
                    Case SelectorOptions.All
                        Return DateTime.MinValue
                    Case Else
                        Return m_From
                End Select
            End Get
            Set(value As DateTime)
                If value <> m_From Then
                    m_From = value
                    OnSelectionChanged()
                End If
            End Set
        End Property

        ''' <summary>End of the range: the chosen to time, or now.</summary>
        Public Property Selector1ParameterToValue As DateTime
            Get
                Select Case m_Option
                    Case SelectorOptions.FromTo
                        Return m_To
                    Case SelectorOptions.All
                        Return DateTime.MaxValue
                    Case Else
                        Return DateTime.Now
                End Select
            End Get
            Set(value As DateTime)
                If value <> m_To Then
                    m_To = value
                    OnSelectionChanged()
                End If
            End Set
        End Property

        Public Property ClockStatus As DlmsTypes.ClockStatusBits
            Get
                Return m_ClockStatus
            End Get
            Set(value As DlmsTypes.ClockStatusBits)
                m_ClockStatus = value
            End Set
        End Property

        Public Property ActiveCalendar As Calendar
            Get
                Return m_Calendar
            End Get
            Set(value As Calendar)
                m_Calendar = If(value, New GregorianCalendar())
            End Set
        End Property

        Public Property IsSelector1Valid As Boolean
            Get
                Return m_IsValid
            End Get
            Protected Set(value As Boolean)
                If value <> m_IsValid Then
                    m_IsValid = value
                    RaiseEvent IsSelector1ValidChanged(Me, New BooleanValueEventArgs(value))
                End If
            End Set
        End Property

        ''' <summary>Valid: field set and, for from-to, the end after the start.</summary>
        Protected Overridable Sub ValidateSelector1()
            IsSelector1Valid = IsSelector1ParameterInitialized AndAlso (m_Option <> SelectorOptions.FromTo OrElse m_To > m_From)
        End Sub

        Protected Sub OnSelectionChanged()
            ValidateSelector1()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        ' The range fields of selector 1 (added by helper emerg for the emergency readout and the
        ' load profile analysis, which hand the chosen range on as field values).

        ''' <summary>The from_value element of the selector parameter (element 1), or Nothing.</summary>
        Public ReadOnly Property FromDateTimeField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return GetRangeField(1)
            End Get
        End Property

        ''' <summary>The to_value element of the selector parameter (element 2), or Nothing.</summary>
        Public ReadOnly Property ToDateTimeField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return GetRangeField(2)
            End Get
        End Property

        Private Function GetRangeField(ByVal aIndex As Integer) As DeviceDescriptionDataSet.FieldsRow
            If IsNothing(m_Field) OrElse m_Field.RowState = DataRowState.Deleted OrElse m_Field.RowState = DataRowState.Detached Then Return Nothing
            Dim lFields As DeviceDescriptionDataSet.FieldsRow() = m_Field.ChildFields
            Return If(lFields.Length > aIndex, lFields(aIndex), Nothing)
        End Function

        ''' <summary>
        ''' Keeps the selector parameter in step with the selection: all entries read the buffer
        ''' without selector (access selector null); a range sets selector 1 and writes the from/to
        ''' times as COSEM date-time octet strings (local time, deviation not specified).
        ''' </summary>
        Private Sub WriteSelectionToFields() Handles Me.SelectionChanged
            If IsNothing(m_Field) OrElse m_Field.RowState = DataRowState.Deleted OrElse m_Field.RowState = DataRowState.Detached Then Return
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = m_Field.ParentAttribute
            If m_Option = SelectorOptions.All Then
                If Not IsNothing(lAttribute) Then lAttribute.SetAttributeAccessSelectorNull()
                Return
            End If
            If Not IsNothing(lAttribute) Then lAttribute.AttributeAccessSelector = "1"
            SetDateTimeField(FromDateTimeField, Selector1ParameterFromValue)
            SetDateTimeField(ToDateTimeField, Selector1ParameterToValue)
        End Sub

        Private Shared Sub SetDateTimeField(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aValue As DateTime)
            If IsNothing(aField) Then Return
            Dim lDayOfWeek As Integer = If(aValue.DayOfWeek = DayOfWeek.Sunday, 7, CInt(aValue.DayOfWeek))
            aField.FieldTypeValue = CosemTypes.CosemDataTypes.OctetString
            aField.FieldValue = String.Format(CultureInfo.InvariantCulture, "{0:X4}{1:X2}{2:X2}{3:X2}{4:X2}{5:X2}{6:X2}FF800000",
                                              aValue.Year, aValue.Month, aValue.Day, lDayOfWeek, aValue.Hour, aValue.Minute, aValue.Second)
        End Sub

    End Class

End Namespace
