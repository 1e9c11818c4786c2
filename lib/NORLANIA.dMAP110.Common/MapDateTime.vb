Imports System.Globalization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Date/time conversions between DLMS date-time streams (12 bytes as 24 hex digits: year(2)
  ''' month day weekday hour minute second hundredths deviation(2) status), IEC texts
  ''' (YYMMDDhhmm[ss]) and the texts the program shows ("yyyy-MM-dd HH:mm:ss" in the
  ''' device's calendar).
  ''' </summary>
  Public NotInheritable Class MapDateTime

    Public Enum DateTimeFormats As Integer
      DateTime = 0
      [Date]
      Time
      HexWithRegularFormat
      HexWithRegularFormatOfDateAndTimeAndHundredthFF8000FF
    End Enum

    Public Const NOT_SPECIFIED_DEVIATION As String = "8000"

    Private Sub New()
    End Sub

    Private Shared Function CalendarOrDefault(ByVal aCalendar As Calendar) As Calendar
      If aCalendar Is Nothing Then Return New GregorianCalendar()
      Return aCalendar
    End Function

    ''' <summary>
    ''' The DLMS date-time stream of a date in the given calendar. With aNotSpecified the
    ''' hundredths, deviation and status are sent as "not specified" (FF, 8000, FF); otherwise
    ''' hundredths 00, the local deviation (UTC minus local time, minutes) and the DST status bit.
    ''' </summary>
    Public Shared Function s_GetDlmsDateAndTimeStream(ByVal aDate As DateTime, ByVal aCalendar As Calendar, Optional ByVal aNotSpecified As Boolean = True) As String
      Dim lCal As Calendar = CalendarOrDefault(aCalendar)
      Dim lDayOfWeek As Integer = CInt(lCal.GetDayOfWeek(aDate))
      If lDayOfWeek = 0 Then lDayOfWeek = 7 ' DLMS: Monday = 1 ... Sunday = 7
      Dim lResult As String = lCal.GetYear(aDate).ToString("X4") & lCal.GetMonth(aDate).ToString("X2") & lCal.GetDayOfMonth(aDate).ToString("X2") &
                              lDayOfWeek.ToString("X2") & aDate.Hour.ToString("X2") & aDate.Minute.ToString("X2") & aDate.Second.ToString("X2")
      If aNotSpecified Then
        Return lResult & "FF" & NOT_SPECIFIED_DEVIATION & "FF"
      End If
      Dim lDeviation As Short = CShort(-TimeZone.CurrentTimeZone.GetUtcOffset(aDate).TotalMinutes)
      Dim lStatus As Integer = If(TimeZone.CurrentTimeZone.IsDaylightSavingTime(aDate), &H80, 0)
      Return lResult & "00" & lDeviation.ToString("X4") & lStatus.ToString("X2")
    End Function

    ''' <summary>
    ''' The text of a DLMS date-time stream: DateTime (and the Hex... formats)
    ''' "yyyy-MM-dd HH:mm:ss", Date "yyyy-MM-dd", Time "HH:mm:ss". A field sent as "not
    ''' specified" shows as dashes. A stream that is not 12 hex bytes is returned unchanged.
    ''' </summary>
    Public Shared Function s_GetFormatedDlmsDateAndTime(ByVal aDlmsStream As String, ByVal aFormat As DateTimeFormats) As String
      If aDlmsStream Is Nothing Then Return Nothing
      Dim lHex As String = aDlmsStream.Trim()
      If lHex.Length < 24 OrElse Not NORLANIA.General.Common.ExtString.IsHexOnlyString(lHex.Substring(0, 24)) Then Return aDlmsStream
      Dim lYear As Integer = Convert.ToInt32(lHex.Substring(0, 4), 16)
      Dim lMonth As Integer = Convert.ToInt32(lHex.Substring(4, 2), 16)
      Dim lDay As Integer = Convert.ToInt32(lHex.Substring(6, 2), 16)
      Dim lHour As Integer = Convert.ToInt32(lHex.Substring(10, 2), 16)
      Dim lMinute As Integer = Convert.ToInt32(lHex.Substring(12, 2), 16)
      Dim lSecond As Integer = Convert.ToInt32(lHex.Substring(14, 2), 16)
      Dim lDate As String = String.Format("{0}-{1}-{2}", Part(lYear, &HFFFF, 4), Part(lMonth, &HFF, 2), Part(lDay, &HFF, 2))
      Dim lTime As String = String.Format("{0}:{1}:{2}", Part(lHour, &HFF, 2), Part(lMinute, &HFF, 2), Part(lSecond, &HFF, 2))
      Select Case aFormat
        Case DateTimeFormats.Date
          Return lDate
        Case DateTimeFormats.Time
          Return lTime
        Case Else
          Return lDate & " " & lTime
      End Select
    End Function

    Private Shared Function Part(ByVal aValue As Integer, ByVal aNotSpecified As Integer, ByVal aDigits As Integer) As String
      If aValue = aNotSpecified OrElse (aDigits = 2 AndAlso aValue > 99) Then Return New String("-"c, aDigits)
      Return aValue.ToString(New String("0"c, aDigits), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The date of a text "yyyy-MM-dd[ HH:mm[:ss]]" (also with '.' or '/' between the date
    ''' parts) whose numbers are in the given calendar. Unspecified parts count as their minimum.
    ''' </summary>
    Public Shared Function s_GetDlmsProfileDateTime(ByVal aText As String, ByVal aCalendar As Calendar) As DateTime
      Dim lCal As Calendar = CalendarOrDefault(aCalendar)
      Dim lParts As String() = aText.Trim().Split(New Char() {"-"c, "."c, "/"c, " "c, ":"c, "T"c}, StringSplitOptions.RemoveEmptyEntries)
      Dim lValues(5) As Integer
      Dim lDefaults As Integer() = {2000, 1, 1, 0, 0, 0}
      For lIndex As Integer = 0 To 5
        Dim lValue As Integer
        If lIndex < lParts.Length AndAlso Integer.TryParse(lParts(lIndex), NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then
          lValues(lIndex) = lValue
        Else
          lValues(lIndex) = lDefaults(lIndex)
        End If
      Next
      Return New DateTime(lValues(0), lValues(1), lValues(2), lValues(3), lValues(4), lValues(5), lCal)
    End Function

    ''' <summary>
    ''' The shown text of a profile time stamp, "yyyy-MM-dd HH:mm:ss" in the given calendar.
    ''' aPreviousDate is the time stamp of the entry before (not needed for the text).
    ''' </summary>
    Public Shared Function s_GetFormatedProfileDateTime(ByVal aDate As DateTime, ByVal aPreviousDate As DateTime, ByVal aCalendar As Calendar) As String
      Dim lCal As Calendar = CalendarOrDefault(aCalendar)
      Return String.Format(CultureInfo.InvariantCulture, "{0:0000}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}",
                           lCal.GetYear(aDate), lCal.GetMonth(aDate), lCal.GetDayOfMonth(aDate), aDate.Hour, aDate.Minute, aDate.Second)
    End Function

    ''' <summary>
    ''' The date of an IEC 62056-21 text YYMMDDhhmm[ss] (years 00..99 as 2000..2099 in the
    ''' given calendar; a 4-digit-year text YYYYMMDDhhmm[ss] is accepted too).
    ''' </summary>
    Public Shared Function s_GetIecDateTime(ByVal aText As String, ByVal aCalendar As Calendar) As DateTime
      Dim lCal As Calendar = CalendarOrDefault(aCalendar)
      Dim lDigits As New Text.StringBuilder()
      For Each lChar As Char In If(aText, String.Empty)
        If Char.IsDigit(lChar) Then lDigits.Append(lChar)
      Next
      Dim lText As String = lDigits.ToString()
      Dim lYear As Integer
      If lText.Length = 12 OrElse lText.Length = 10 OrElse lText.Length = 6 Then
        lYear = lCal.ToFourDigitYear(Integer.Parse(lText.Substring(0, 2), CultureInfo.InvariantCulture))
        lText = lText.Substring(2)
      ElseIf lText.Length >= 8 Then
        lYear = Integer.Parse(lText.Substring(0, 4), CultureInfo.InvariantCulture)
        lText = lText.Substring(4)
      Else
        Throw New FormatException(String.Format("'{0}' is not an IEC date and time", aText))
      End If
      lText = lText.PadRight(8, "0"c)
      Dim lMonth As Integer = Integer.Parse(lText.Substring(0, 2), CultureInfo.InvariantCulture)
      Dim lDay As Integer = Integer.Parse(lText.Substring(2, 2), CultureInfo.InvariantCulture)
      Dim lHour As Integer = Integer.Parse(lText.Substring(4, 2), CultureInfo.InvariantCulture)
      Dim lMinute As Integer = Integer.Parse(lText.Substring(6, 2), CultureInfo.InvariantCulture)
      Dim lSecond As Integer = If(lText.Length >= 10, Integer.Parse(lText.Substring(8, 2), CultureInfo.InvariantCulture), 0)
      Return New DateTime(lYear, lMonth, lDay, lHour, lMinute, lSecond, lCal)
    End Function

  End Class

End Namespace
