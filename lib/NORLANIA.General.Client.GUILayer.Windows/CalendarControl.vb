Imports System.Globalization

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Calendar choice of the date fields: a calendar selector (combo box) sets the calendar the
    ''' device connection options use for dates.
    ''' </summary>
    Public NotInheritable Class CalendarControl

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Sets the options' calendar (their CalendarBase) to the one selected in the selector; no
        ''' selection leaves it. The options are bound late: any client options with a CalendarBase.
        ''' </summary>
        Public Shared Sub SetCalendar(ByVal aOptions As Object, ByVal aSelector As ComboBox)
            If aOptions Is Nothing OrElse aSelector Is Nothing OrElse aSelector.SelectedItem Is Nothing Then Return
            aOptions.CalendarBase = GetCalendar(aSelector.SelectedItem)
        End Sub

        ''' <summary>
        ''' The calendar a selector item stands for: the item itself when it is a calendar, else the
        ''' calendar its text names (Persian/Jalaali, Hijri, UmAlQura, Thai, Gregorian otherwise).
        ''' </summary>
        Public Shared Function GetCalendar(ByVal aItem As Object) As Calendar
            Dim lCalendar As Calendar = TryCast(aItem, Calendar)
            If lCalendar IsNot Nothing Then Return lCalendar
            Dim lName As String = If(aItem Is Nothing, "", aItem.ToString()).ToLowerInvariant()
            If lName.Contains("persian") OrElse lName.Contains("jalaali") OrElse lName.Contains("jalali") Then Return New PersianCalendar()
            If lName.Contains("umalqura") Then Return New UmAlQuraCalendar()
            If lName.Contains("hijri") Then Return New HijriCalendar()
            If lName.Contains("thai") Then Return New ThaiBuddhistCalendar()
            Return New GregorianCalendar()
        End Function

    End Class

End Namespace
