Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ' The parts of the COSEM date-time conversions that the clock commands (time and date,
    ' daylight saving) use: recurring dates (month and day without a year, with a day of week)
    ' and the date-time text in the device's calendar.

    Partial Class CosemDateTimeConversionBase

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

    End Class

    Partial Class CosemDateTimeUtility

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

End Namespace
