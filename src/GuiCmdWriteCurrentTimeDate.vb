' Writes the client's date and time to the device in a session that is opened and closed for this
' one call. If no error message results, the local current time is appended to the command
' message, tab-separated.
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports System.Globalization

Public Class GuiCmdWriteCurrentTimeDate
  Inherits GuiCmdBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.Tracer.Name = Me.GetType().Name
  End Sub

  Protected Overrides Sub ExecuteCommand()
    Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.WriteClientDateTime)
    If String.IsNullOrEmpty(Me.CommandErrorMessage) Then
      ' The appended time follows the device's calendar: Persian dates when the device uses
      ' PersianCalendar, otherwise Gregorian in the fixed yyyy-MM-dd HH:mm:ss form.
      If TypeOf Me.DeviceInfos.Calendar Is PersianCalendar Then
        Me.CommandMessage = Me.CommandMessage & vbTab & Me.GetPersianDateNow()
      Else
        Me.CommandMessage = Me.CommandMessage & vbTab & System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
      End If
    End If
  End Sub

  Private Function GetPersianDateNow() As String
    Dim pc As New System.Globalization.PersianCalendar
    Dim dt As DateTime = System.DateTime.Now
    ' All parts come from the same DateTime sample. The year is left unpadded, while the other
    ' parts use D2, so a month of 5 is written as "05".
    Return String.Format("{0}-{1}-{2} {3}:{4}:{5}", pc.GetYear(dt).ToString, pc.GetMonth(dt).ToString("D2"), pc.GetDayOfMonth(dt).ToString("D2"), pc.GetHour(dt).ToString("D2"), pc.GetMinute(dt).ToString("D2"), pc.GetSecond(dt).ToString("D2"))
  End Function

End Class
