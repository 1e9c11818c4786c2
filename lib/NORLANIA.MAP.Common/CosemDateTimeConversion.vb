Option Strict On

Imports System.Globalization
Imports System.Text

Namespace NORLANIA.MAP.Common

    ''' <summary>Common parts of the DLMS date and time encodings.</summary>
    Public MustInherit Class DlmsDateTimeBase

        ''' <summary>Which part of a date-time a text shows.</summary>
        Public Enum ToTextResultTypes
            DateTime = 0
            [Date] = 1
            Time = 2
            ''' <summary>Date and time in local time (as DateTime).</summary>
            LocalTime = 3
            ''' <summary>The local time of day only (as Time).</summary>
            CosemLocalTime = 4
        End Enum

        ''' <summary>Byte value of a subfield that is "not specified".</summary>
        Public Const NotSpecified As Byte = &HFF
        ''' <summary>Deviation value "not specified" (-32768 = &amp;H8000).</summary>
        Public Const DeviationNotSpecified As Integer = &H8000

        Public Shared Function HexToBytes(ByVal aHex As String) As Byte()
            If String.IsNullOrEmpty(aHex) Then Return New Byte() {}
            Dim lHex As String = aHex.Replace(" ", "").Replace("-", "")
            If lHex.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then lHex = lHex.Substring(2)
            If lHex.Length Mod 2 = 1 Then lHex = "0" & lHex
            Dim lBytes(lHex.Length \ 2 - 1) As Byte
            For i As Integer = 0 To lBytes.Length - 1
                lBytes(i) = Byte.Parse(lHex.Substring(i * 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture)
            Next
            Return lBytes
        End Function

        Public Shared Function BytesToHex(ByVal aBytes As Byte(), Optional ByVal aOffset As Integer = 0, Optional ByVal aCount As Integer = -1) As String
            If aBytes Is Nothing Then Return String.Empty
            If aCount < 0 Then aCount = aBytes.Length - aOffset
            Dim lText As New StringBuilder(aCount * 2)
            For i As Integer = aOffset To aOffset + aCount - 1
                lText.Append(aBytes(i).ToString("X2", CultureInfo.InvariantCulture))
            Next
            Return lText.ToString()
        End Function
    End Class

    ''' <summary>
    ''' Base of the converters between a COSEM date-time octet string held (as hex) in a device
    ''' description field and its date, time, deviation and status subfields.
    ''' Layout: year (2), month, day of month, day of week, hour, minute, second, hundredths,
    ''' deviation (2, minutes, signed), clock status.
    ''' </summary>
    Public MustInherit Class CosemDateTimeConversionBase
        Inherits DlmsDateTimeBase
        Implements IDisposable

        Protected Const DateLength As Integer = 5
        Protected Const TimeLength As Integer = 4
        Protected Const DeviationOffset As Integer = 9
        Protected Const StatusOffset As Integer = 11

        Private m_Field As DeviceDescriptionDataSet.FieldsRow
        Private m_DataType As CosemDataType
        Private m_IsPointInTime As Boolean
        Private m_StatusField As DeviceDescriptionDataSet.FieldsRow
        Private m_Disposed As Boolean

        ''' <param name="aField">The field that holds the octet string (hex).</param>
        ''' <param name="aDataType">The encoding; Nothing = the field's own type.</param>
        ''' <param name="aIsPointInTime">True: the value is one point in time (a clock), so a write
        ''' must leave year, month, day, hour, minute and second specified; False: a recurring or
        ''' partly specified date (daylight saving begin, tariff dates) may hold "not specified".</param>
        ''' <param name="aStatusField">Optional separate field that receives the clock status.</param>
        Protected Sub New(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aDataType As CosemDataType,
                          ByVal aIsPointInTime As Boolean, ByVal aStatusField As DeviceDescriptionDataSet.FieldsRow)
            If aField Is Nothing Then Throw New ArgumentNullException(NameOf(aField))
            m_Field = aField
            m_DataType = If(aDataType, New CosemDataType(aField.FieldTypeValue))
            m_IsPointInTime = aIsPointInTime
            m_StatusField = aStatusField
        End Sub

        ''' <summary>Bytes of the encoding (11 statusless, 12 with status).</summary>
        Protected MustOverride ReadOnly Property EncodedLength As Integer

        Public ReadOnly Property Field As DeviceDescriptionDataSet.FieldsRow
            Get
                Return m_Field
            End Get
        End Property

        Public ReadOnly Property DataType As CosemDataType
            Get
                Return m_DataType
            End Get
        End Property

        Public ReadOnly Property IsPointInTime As Boolean
            Get
                Return m_IsPointInTime
            End Get
        End Property

        Protected ReadOnly Property StatusField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return m_StatusField
            End Get
        End Property

        ''' <summary>The octet string of the field, padded with "not specified" to the full length.</summary>
        Protected Function GetBytes() As Byte()
            CheckDisposed()
            Dim lStored As Byte() = HexToBytes(m_Field.FieldValue)
            Dim lBytes As Byte() = EmptyValue(EncodedLength)
            System.Array.Copy(lStored, lBytes, Math.Min(lStored.Length, lBytes.Length))
            Return lBytes
        End Function

        Protected Sub SetBytes(ByVal aBytes As Byte())
            CheckDisposed()
            If m_IsPointInTime AndAlso Not DecodeDateTime(aBytes).HasValue Then
                Throw New ArgumentException("The date and time is not a valid point in time.", NameOf(aBytes))
            End If
            m_Field.FieldValue = BytesToHex(aBytes, 0, EncodedLength)
        End Sub

        ''' <summary>An encoding with every subfield "not specified".</summary>
        Public Shared Function EmptyValue(ByVal aLength As Integer) As Byte()
            Dim lBytes(aLength - 1) As Byte
            For i As Integer = 0 To aLength - 1
                lBytes(i) = NotSpecified
            Next
            If aLength > DeviationOffset + 1 Then
                lBytes(DeviationOffset) = &H80 : lBytes(DeviationOffset + 1) = &H0
            End If
            If aLength > StatusOffset Then lBytes(StatusOffset) = 0
            Return lBytes
        End Function

        ''' <summary>Date subfield as hex (year, month, day of month, day of week).</summary>
        Public Property DateSubfieldValue As String
            Get
                Return BytesToHex(GetBytes(), 0, DateLength)
            End Get
            Set(value As String)
                Dim lBytes As Byte() = GetBytes()
                System.Array.Copy(PadTo(HexToBytes(value), DateLength), 0, lBytes, 0, DateLength)
                SetBytes(lBytes)
            End Set
        End Property

        ''' <summary>Time subfield as hex (hour, minute, second, hundredths).</summary>
        Public Property TimeSubfieldValue As String
            Get
                Return BytesToHex(GetBytes(), DateLength, TimeLength)
            End Get
            Set(value As String)
                Dim lBytes As Byte() = GetBytes()
                System.Array.Copy(PadTo(HexToBytes(value), TimeLength), 0, lBytes, DateLength, TimeLength)
                SetBytes(lBytes)
            End Set
        End Property

        ''' <summary>Deviation from UTC in minutes; Nothing when not specified.</summary>
        Public Property Deviation As Integer?
            Get
                Dim lBytes As Byte() = GetBytes()
                Dim lRaw As Integer = (CInt(lBytes(DeviationOffset)) << 8) Or lBytes(DeviationOffset + 1)
                If lRaw = DeviationNotSpecified Then Return Nothing
                If lRaw >= &H8000 Then lRaw -= &H10000
                Return lRaw
            End Get
            Set(value As Integer?)
                Dim lBytes As Byte() = GetBytes()
                Dim lRaw As Integer = If(value.HasValue, value.Value And &HFFFF, DeviationNotSpecified)
                lBytes(DeviationOffset) = CByte((lRaw >> 8) And &HFF)
                lBytes(DeviationOffset + 1) = CByte(lRaw And &HFF)
                SetBytes(lBytes)
            End Set
        End Property

        ''' <summary>Writes year, month and day of <paramref name="aDate"/>.</summary>
        ''' <param name="aDayOfWeekNotSpecified">True: day of week = &amp;HFF, else 1 (Monday) .. 7.</param>
        Public Sub SetDateSubfieldShortValue(ByVal aDate As DateTime, ByVal aDayOfWeekNotSpecified As Boolean)
            Dim lBytes As Byte() = GetBytes()
            If aDate = DateTime.MinValue Then
                For i As Integer = 0 To DateLength - 1
                    lBytes(i) = NotSpecified
                Next
            Else
                lBytes(0) = CByte((aDate.Year >> 8) And &HFF)
                lBytes(1) = CByte(aDate.Year And &HFF)
                lBytes(2) = CByte(aDate.Month)
                lBytes(3) = CByte(aDate.Day)
                lBytes(4) = If(aDayOfWeekNotSpecified, NotSpecified, CByte(If(aDate.DayOfWeek = DayOfWeek.Sunday, 7, CInt(aDate.DayOfWeek))))
            End If
            SetBytes(lBytes)
        End Sub

        ''' <summary>Writes hour, minute and second of <paramref name="aTime"/>.</summary>
        ''' <param name="aWithHundredths">True: hundredths from the milliseconds, else &amp;HFF.</param>
        Public Sub SetTimeSubfieldLongValue(ByVal aTime As DateTime, ByVal aWithHundredths As Boolean)
            Dim lBytes As Byte() = GetBytes()
            lBytes(5) = CByte(aTime.Hour)
            lBytes(6) = CByte(aTime.Minute)
            lBytes(7) = CByte(aTime.Second)
            lBytes(8) = If(aWithHundredths, CByte(aTime.Millisecond \ 10), NotSpecified)
            SetBytes(lBytes)
        End Sub

        ''' <summary>The value as a local DateTime; Nothing when date or time is not specified.</summary>
        Public Function ToDateTime() As DateTime?
            Return DecodeDateTime(GetBytes())
        End Function

        ''' <summary>Writes date, time and (with <paramref name="aWithDeviation"/>) the deviation of <paramref name="aValue"/>.</summary>
        Public Sub SetDateTime(ByVal aValue As DateTime, Optional ByVal aWithDeviation As Boolean = True)
            SetDateSubfieldShortValue(aValue, False)
            SetTimeSubfieldLongValue(aValue, False)
            If aWithDeviation Then
                ' COSEM deviation: minutes local time is behind UTC (UTC = local + deviation).
                Deviation = -CInt(TimeZoneInfo.Local.GetUtcOffset(aValue).TotalMinutes)
            End If
        End Sub

        Public Overrides Function ToString() As String
            Return ToText(GetBytes(), ToTextResultTypes.DateTime)
        End Function

        Friend Shared Function DecodeDateTime(ByVal aBytes As Byte()) As DateTime?
            If aBytes Is Nothing OrElse aBytes.Length < DateLength + TimeLength - 1 Then Return Nothing
            Dim lYear As Integer = (CInt(aBytes(0)) << 8) Or aBytes(1)
            Dim lMonth As Integer = aBytes(2)
            Dim lDay As Integer = aBytes(3)
            If lYear = &HFFFF OrElse lMonth < 1 OrElse lMonth > 12 OrElse lDay < 1 OrElse lDay > 31 Then Return Nothing
            Dim lHour As Integer = If(aBytes(5) = NotSpecified, 0, CInt(aBytes(5)))
            Dim lMinute As Integer = If(aBytes(6) = NotSpecified, 0, CInt(aBytes(6)))
            Dim lSecond As Integer = If(aBytes(7) = NotSpecified, 0, CInt(aBytes(7)))
            Dim lHundredths As Integer = If(aBytes.Length < 9 OrElse aBytes(8) = NotSpecified, 0, CInt(aBytes(8)))
            Try
                Return New DateTime(lYear, lMonth, Math.Min(lDay, DateTime.DaysInMonth(lYear, lMonth)), lHour, lMinute, lSecond, lHundredths * 10)
            Catch ex As ArgumentOutOfRangeException
                Return Nothing
            End Try
        End Function

        Friend Shared Function ToText(ByVal aBytes As Byte(), ByVal aResultType As ToTextResultTypes) As String
            Dim lValue As DateTime? = DecodeDateTime(aBytes)
            If Not lValue.HasValue Then Return String.Empty
            Select Case aResultType
                Case ToTextResultTypes.Date
                    Return lValue.Value.ToString("d", CultureInfo.CurrentCulture)
                Case ToTextResultTypes.Time, ToTextResultTypes.CosemLocalTime
                    Return lValue.Value.ToString("T", CultureInfo.CurrentCulture)
                Case Else
                    Return lValue.Value.ToString("G", CultureInfo.CurrentCulture)
            End Select
        End Function

        Private Shared Function PadTo(ByVal aBytes As Byte(), ByVal aLength As Integer) As Byte()
            Dim lBytes(aLength - 1) As Byte
            For i As Integer = 0 To aLength - 1
                lBytes(i) = If(i < aBytes.Length, aBytes(i), NotSpecified)
            Next
            Return lBytes
        End Function

        Protected Sub CheckDisposed()
            If m_Disposed Then Throw New ObjectDisposedException(Me.GetType().Name)
        End Sub

        Protected Overridable Sub Dispose(ByVal aDisposing As Boolean)
            If Not m_Disposed Then
                m_Field = Nothing
                m_StatusField = Nothing
                m_Disposed = True
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>Day of month "last day of the month" (COSEM &amp;HFE).</summary>
        Public Const LastDayOfMonth As Byte = &HFE
        ''' <summary>Day of month "second last day of the month" (COSEM &amp;HFD).</summary>
        Public Const SecondLastDayOfMonth As Byte = &HFD

        ''' <summary>
        ''' Day of week of the date subfield as its short name (CosemTypes.GregorianShortDayNames:
        ''' "Mon" .. "Sun"), or "FF" when it is not specified. Setting a text that is no day name
        ''' writes "not specified".
        ''' </summary>
        Public Property DayOfWeekSubfieldValue As String
            Get
                Dim lDay As Byte = GetBytes()(4)
                If lDay >= 1 AndAlso lDay <= 7 Then
                    Return CType(CInt(lDay), CosemTypes.GregorianShortDayNames).ToString()
                End If
                Return NotSpecified.ToString("X2", CultureInfo.InvariantCulture)
            End Get
            Set(value As String)
                Dim lBytes As Byte() = GetBytes()
                lBytes(4) = DayOfWeekByte(value)
                SetBytes(lBytes)
            End Set
        End Property

        ''' <summary>
        ''' Writes a recurring date: year "not specified", month and day of <paramref name="aDate"/>
        ''' and the day of week named by <paramref name="aWeekday"/> ("Mon" .. "Sun"; anything
        ''' else is "not specified"). With a day of week the date means "that weekday on or after
        ''' the day" (e.g. 25 March, Sun = the last Sunday of March).
        ''' </summary>
        Public Sub SetDateSubfieldMonthDayValue(ByVal aDate As DateTime, ByVal aWeekday As String)
            Dim lBytes As Byte() = GetBytes()
            lBytes(0) = NotSpecified
            lBytes(1) = NotSpecified
            If aDate = DateTime.MinValue Then
                lBytes(2) = NotSpecified
                lBytes(3) = NotSpecified
            Else
                lBytes(2) = CByte(aDate.Month)
                lBytes(3) = CByte(aDate.Day)
            End If
            lBytes(4) = DayOfWeekByte(aWeekday)
            SetBytes(lBytes)
        End Sub

        ''' <summary>1 (Monday) .. 7 (Sunday) for a short day name or its number, else &amp;HFF.</summary>
        Public Shared Function DayOfWeekByte(ByVal aWeekday As String) As Byte
            If String.IsNullOrEmpty(aWeekday) Then Return NotSpecified
            Dim lDay As CosemTypes.GregorianShortDayNames
            If [Enum].TryParse(aWeekday.Trim(), True, lDay) AndAlso [Enum].IsDefined(GetType(CosemTypes.GregorianShortDayNames), lDay) Then
                Return CByte(lDay)
            End If
            Return NotSpecified
        End Function

        ''' <summary>Text of the field's value (empty when not specified).</summary>
        Public Function ToText(ByVal aResultType As ToTextResultTypes) As String
            CheckDisposed()
            Return ToText(GetBytes(), aResultType)
        End Function

    End Class

    ''' <summary>COSEM date-time without the clock status byte (field type 212, 11 bytes).</summary>
    Public Class CosemStatuslessDateTimeConversion
        Inherits CosemDateTimeConversionBase

        Public Sub New(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aDataType As CosemDataType,
                       ByVal aIsPointInTime As Boolean, ByVal aStatusField As DeviceDescriptionDataSet.FieldsRow)
            MyBase.New(aField, aDataType, aIsPointInTime, aStatusField)
        End Sub

        Protected Overrides ReadOnly Property EncodedLength As Integer
            Get
                Return 11
            End Get
        End Property

        ''' <summary>Text of a field's date-time value (empty when not specified).</summary>
        Public Shared Function GetText(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aDataType As CosemDataType,
                                       ByVal aResultType As ToTextResultTypes) As String
            If aField Is Nothing OrElse aField.IsFieldValueNull Then Return String.Empty
            Return ToText(HexToBytes(aField.FieldValue), aResultType)
        End Function
    End Class

    ''' <summary>COSEM date-time with clock status (types 25 and 213, 12 bytes).</summary>
    Public Class CosemDateTimeConversion
        Inherits CosemStatuslessDateTimeConversion

        Public Sub New(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aDataType As CosemDataType,
                       ByVal aIsPointInTime As Boolean, ByVal aStatusField As DeviceDescriptionDataSet.FieldsRow)
            MyBase.New(aField, aDataType, aIsPointInTime, aStatusField)
        End Sub

        Protected Overrides ReadOnly Property EncodedLength As Integer
            Get
                Return 12
            End Get
        End Property

        ''' <summary>Clock status byte as hex ("80" = daylight saving active).</summary>
        Public Property ClockStatusSubfieldValue As String
            Get
                Return GetBytes()(StatusOffset).ToString("X2", CultureInfo.InvariantCulture)
            End Get
            Set(value As String)
                Dim lBytes As Byte() = GetBytes()
                lBytes(StatusOffset) = If(String.IsNullOrEmpty(value), CByte(0), Byte.Parse(value, NumberStyles.HexNumber, CultureInfo.InvariantCulture))
                SetBytes(lBytes)
                If StatusField IsNot Nothing Then StatusField.FieldValue = lBytes(StatusOffset).ToString(CultureInfo.InvariantCulture)
            End Set
        End Property

        Public Property ClockStatus As DlmsTypes.ClockStatusBits
            Get
                Return CType(GetBytes()(StatusOffset), DlmsTypes.ClockStatusBits)
            End Get
            Set(value As DlmsTypes.ClockStatusBits)
                ClockStatusSubfieldValue = (CInt(value) And &HFF).ToString("X2", CultureInfo.InvariantCulture)
            End Set
        End Property
    End Class

    ''' <summary>Turns the date and time subfields of the converters into DateTime values.</summary>
    Public NotInheritable Class CosemDateTimeUtility

        Private Sub New()
        End Sub

        ''' <summary>Date of a date subfield (hex); DateTime.MinValue when not specified.</summary>
        Public Shared Function GetShortDate(ByVal aDateSubfield As String, ByVal aCalendar As Calendar) As DateTime
            Dim lBytes As Byte() = DlmsDateTimeBase.HexToBytes(aDateSubfield)
            If lBytes.Length < 4 Then Return DateTime.MinValue
            Dim lYear As Integer = (CInt(lBytes(0)) << 8) Or lBytes(1)
            Dim lMonth As Integer = lBytes(2)
            Dim lDay As Integer = lBytes(3)
            If lYear = &HFFFF OrElse lMonth < 1 OrElse lMonth > 12 OrElse lDay < 1 OrElse lDay > 31 Then Return DateTime.MinValue
            Try
                If aCalendar IsNot Nothing AndAlso Not TypeOf aCalendar Is GregorianCalendar Then
                    Return aCalendar.ToDateTime(lYear, lMonth, Math.Min(lDay, aCalendar.GetDaysInMonth(lYear, lMonth)), 0, 0, 0, 0)
                End If
                Return New DateTime(lYear, lMonth, Math.Min(lDay, DateTime.DaysInMonth(lYear, lMonth)))
            Catch ex As ArgumentOutOfRangeException
                Return DateTime.MinValue
            End Try
        End Function

        ''' <summary>The time of a time subfield (hex) on the day of <paramref name="aBaseDate"/>.</summary>
        Public Shared Function GetLongTime(ByVal aTimeSubfield As String, ByVal aCalendar As Calendar, ByVal aBaseDate As DateTime) As DateTime
            Dim lBytes As Byte() = DlmsDateTimeBase.HexToBytes(aTimeSubfield)
            Dim lHour As Integer = If(lBytes.Length > 0 AndAlso lBytes(0) < 24, CInt(lBytes(0)), 0)
            Dim lMinute As Integer = If(lBytes.Length > 1 AndAlso lBytes(1) < 60, CInt(lBytes(1)), 0)
            Dim lSecond As Integer = If(lBytes.Length > 2 AndAlso lBytes(2) < 60, CInt(lBytes(2)), 0)
            Return aBaseDate.Date.Add(New TimeSpan(lHour, lMinute, lSecond))
        End Function

        ''' <summary>Date and time of a full encoding (hex) as short text.</summary>
        Public Shared Function GetShortDateTimeString(ByVal aValue As String, Optional ByVal aCalendar As Calendar = Nothing) As String
            Dim lValue As DateTime? = CosemDateTimeConversionBase.DecodeDateTime(DlmsDateTimeBase.HexToBytes(aValue))
            If Not lValue.HasValue Then Return String.Empty
            Return lValue.Value.ToString("g", CultureInfo.CurrentCulture)
        End Function

        ''' <summary>
        ''' The month and day of a recurring date subfield (hex; the year is usually "not
        ''' specified") as a date in the current year of <paramref name="aCalendar"/>; "last day"
        ''' (&amp;HFE) and "second last day" (&amp;HFD) become those days of the month.
        ''' DateTime.MinValue when the month or day is not specified.
        ''' </summary>
        Public Shared Function GetMonthDay(ByVal aDateSubfield As String, ByVal aCalendar As Calendar) As DateTime
            Dim lBytes As Byte() = DlmsDateTimeBase.HexToBytes(aDateSubfield)
            If lBytes.Length < 4 Then Return DateTime.MinValue
            Dim lCalendar As Calendar = If(aCalendar, New GregorianCalendar())
            Dim lYear As Integer = (CInt(lBytes(0)) << 8) Or lBytes(1)
            If lYear = &HFFFF OrElse lYear < lCalendar.GetYear(lCalendar.MinSupportedDateTime) OrElse lYear > lCalendar.GetYear(lCalendar.MaxSupportedDateTime) Then
                lYear = lCalendar.GetYear(DateTime.Today)
            End If
            Dim lMonth As Integer = lBytes(2)
            If lMonth < 1 OrElse lMonth > lCalendar.GetMonthsInYear(lYear) Then Return DateTime.MinValue
            Dim lDaysInMonth As Integer = lCalendar.GetDaysInMonth(lYear, lMonth)
            Dim lDay As Integer
            Select Case lBytes(3)
                Case CosemDateTimeConversionBase.LastDayOfMonth
                    lDay = lDaysInMonth
                Case CosemDateTimeConversionBase.SecondLastDayOfMonth
                    lDay = lDaysInMonth - 1
                Case 1 To 31
                    lDay = Math.Min(CInt(lBytes(3)), lDaysInMonth)
                Case Else
                    Return DateTime.MinValue
            End Select
            Return lCalendar.ToDateTime(lYear, lMonth, lDay, 0, 0, 0, 0)
        End Function

        ''' <summary>
        ''' Date and time as the clock commands show them: "yyyy-MM-dd HH:mm:ss" with year, month
        ''' and day counted in <paramref name="aCalendar"/> (Gregorian when Nothing).
        ''' </summary>
        Public Shared Function GetShortDateTimeString(ByVal aValue As DateTime, ByVal aCalendar As Calendar) As String
            Dim lCalendar As Calendar = If(aCalendar, New GregorianCalendar())
            Return String.Format(CultureInfo.InvariantCulture, "{0:0000}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}",
                                 lCalendar.GetYear(aValue), lCalendar.GetMonth(aValue), lCalendar.GetDayOfMonth(aValue),
                                 aValue.Hour, aValue.Minute, aValue.Second)
        End Function

    End Class

    ''' <summary>COSEM date (5 bytes: year (2), month, day of month, day of week).</summary>
    Public Class CosemDateConversion
        Inherits CosemDateTimeConversionBase

        Public Sub New(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aDataType As CosemDataType,
                       ByVal aIsPointInTime As Boolean, ByVal aStatusField As DeviceDescriptionDataSet.FieldsRow)
            MyBase.New(aField, aDataType, aIsPointInTime, aStatusField)
        End Sub

        Protected Overrides ReadOnly Property EncodedLength As Integer
            Get
                Return DateLength
            End Get
        End Property

        ''' <summary>The date (time of day not specified).</summary>
        Public Shadows Function ToText(ByVal aResultType As ToTextResultTypes) As String
            CheckDisposed()
            Dim lBytes As Byte() = HexToBytes(Field.FieldValue)
            Dim lFull As Byte() = EmptyValue(12)
            System.Array.Copy(lBytes, lFull, Math.Min(lBytes.Length, DateLength))
            Return CosemDateTimeConversionBase.ToText(lFull, ToTextResultTypes.Date)
        End Function
    End Class

    ''' <summary>COSEM time (4 bytes: hour, minute, second, hundredths).</summary>
    Public Class CosemTimeConversion
        Inherits CosemDateTimeConversionBase

        Public Sub New(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aDataType As CosemDataType,
                       ByVal aIsPointInTime As Boolean, ByVal aStatusField As DeviceDescriptionDataSet.FieldsRow)
            MyBase.New(aField, aDataType, aIsPointInTime, aStatusField)
        End Sub

        Protected Overrides ReadOnly Property EncodedLength As Integer
            Get
                Return TimeLength
            End Get
        End Property

        ''' <summary>The time of day (empty when not specified).</summary>
        Public Shadows Function ToText(ByVal aResultType As ToTextResultTypes) As String
            CheckDisposed()
            Dim lBytes As Byte() = HexToBytes(Field.FieldValue)
            If lBytes.Length < 3 OrElse lBytes(0) > 23 OrElse lBytes(1) > 59 OrElse lBytes(2) > 59 Then Return String.Empty
            Return New DateTime(1, 1, 1, lBytes(0), lBytes(1), lBytes(2)).ToString("T", CultureInfo.CurrentCulture)
        End Function
    End Class

    Partial Class CosemDataType

        ''' <summary>The type of a field type number (DeviceDescriptionDataSet.FieldsRow.FieldType).</summary>
        Public Shared Narrowing Operator CType(ByVal aValue As Integer) As CosemDataType
            Return New CosemDataType(aValue)
        End Operator

    End Class

End Namespace
