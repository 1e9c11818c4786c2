Option Strict On

Imports System.Globalization

Namespace NORLANIA.General.Common

    ''' <summary>Calendar-aware day and month names and reference dates.</summary>
    Public NotInheritable Class GlobalizedDateUtility

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The first day of a leap year of <paramref name="aCalendar"/> (Gregorian: 1 January 2000),
        ''' so that month/day values are valid for every day incl. 29 February.
        ''' </summary>
        Public Shared Function GetReferenceLeapYearDate(Optional ByVal aCalendar As Calendar = Nothing) As DateTime
            Dim lCalendar As Calendar = If(aCalendar, New GregorianCalendar())
            Dim lYear As Integer = lCalendar.GetYear(New DateTime(2000, 6, 1))
            For i As Integer = 0 To 7
                If lCalendar.IsLeapYear(lYear - i) Then Return lCalendar.ToDateTime(lYear - i, 1, 1, 0, 0, 0, 0)
            Next
            Return New DateTime(2000, 1, 1)
        End Function

        ''' <summary>Name of a COSEM day of week (1 = Monday .. 7 = Sunday) in <paramref name="aCulture"/>.</summary>
        Public Shared Function GetDayName(ByVal aDay As Integer, ByVal aCalendar As Calendar, ByVal aCulture As CultureInfo) As String
            Dim lCulture As CultureInfo = If(aCulture, CultureInfo.CurrentUICulture)
            Dim lDay As DayOfWeek = CType(((aDay Mod 7) + 7) Mod 7, DayOfWeek)
            Return lCulture.DateTimeFormat.GetDayName(lDay)
        End Function

        ''' <summary>Short label (abbreviated name) of a COSEM day of week (1 = Monday .. 7 = Sunday).</summary>
        Public Shared Function GetDayLabel(ByVal aDay As Integer, ByVal aCalendar As Calendar, ByVal aCulture As CultureInfo) As String
            Dim lCulture As CultureInfo = If(aCulture, CultureInfo.CurrentUICulture)
            Dim lDay As DayOfWeek = CType(((aDay Mod 7) + 7) Mod 7, DayOfWeek)
            Return lCulture.DateTimeFormat.GetAbbreviatedDayName(lDay)
        End Function

        ''' <summary>Name of month <paramref name="aMonth"/> (1-based) of the calendar in <paramref name="aCulture"/>.</summary>
        Public Shared Function GetMonthName(ByVal aMonth As Integer, ByVal aCalendar As Calendar, ByVal aCulture As CultureInfo) As String
            Dim lCulture As CultureInfo = If(aCulture, CultureInfo.CurrentUICulture)
            Dim lFormat As DateTimeFormatInfo = lCulture.DateTimeFormat
            If aCalendar IsNot Nothing AndAlso aCalendar.GetType() IsNot lFormat.Calendar.GetType() Then
                lFormat = CType(lFormat.Clone(), DateTimeFormatInfo)
                Try
                    lFormat.Calendar = aCalendar
                Catch ex As ArgumentOutOfRangeException
                    ' the culture does not support that calendar: its own month names are used
                End Try
            End If
            If aMonth < 1 OrElse aMonth > 13 Then Return aMonth.ToString(CultureInfo.InvariantCulture)
            Return lFormat.GetMonthName(aMonth)
        End Function
    End Class

    ''' <summary>
    ''' A sorted DataView that finds rows by the values of its sort columns (an index over a
    ''' table that stays current while rows change).
    ''' </summary>
    Public Class IndexedDataView
        Inherits DataView

        ''' <param name="aTable">The indexed table.</param>
        ''' <param name="aKeyColumns">Sort = key columns, e.g. "Text" or "ParentID, Text".</param>
        Public Sub New(ByVal aTable As DataTable, ByVal aKeyColumns As String)
            MyBase.New(aTable, String.Empty, aKeyColumns, DataViewRowState.CurrentRows)
        End Sub

        ''' <summary>The first row with the key values; Nothing if none.</summary>
        Public Function FindRow(ByVal ParamArray aKeys As Object()) As DataRow
            Dim lIndex As Integer = Find(aKeys)
            If lIndex < 0 Then Return Nothing
            Return Me(lIndex).Row
        End Function

        ''' <summary>All rows with the key values.</summary>
        Public Function FindAllRows(ByVal ParamArray aKeys As Object()) As DataRow()
            Return FindRows(aKeys).Select(Function(v) v.Row).ToArray()
        End Function
    End Class

End Namespace
