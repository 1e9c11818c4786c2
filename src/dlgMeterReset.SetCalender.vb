Option Strict On
Option Explicit On
Imports System.Globalization

Partial Public Class dlgMeterReset

    ''' <summary>
    ''' Puts every date picker of the schedule into the calendar of the device (Nothing means
    ''' Gregorian); the pickers keep their dates.
    ''' </summary>
    Public Sub SetCalender(ByVal aCalendar As Calendar)
        If aCalendar Is Nothing Then aCalendar = New GregorianCalendar()
        For Each lPicker As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl In m_DateTimePickersCol
            lPicker.CurrentCalendar = aCalendar
        Next
    End Sub

End Class
