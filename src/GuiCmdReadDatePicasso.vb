' Formats a date read from the device into the command's message without showing a dialog:
' CreateDlg returns Nothing and GetDlgData does nothing. SetDlgData casts CmdData to a key/value
' data set. SetOutputString then picks one date key and appends its formatted value to the
' existing CommandMessage.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.dMAP110.Common.MapDateTime
Public Class GuiCmdReadDatePicasso
  Inherits GuiCmdKeyValueReadWriteBase

#Region "CONSTANT"

  Const minString As String = "min"

#End Region


#Region "Constructors"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String,
                 ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

#End Region

#Region "Methods"

  Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As Form
    Return Nothing
  End Function

  Protected Overrides Function GetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    Return True
  End Function

  Protected Overrides Function SetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    Try
      Trace("SetDlgData")
      ' When CmdData is not a key/value data set, the message is left unchanged and True is still
      ' returned.
      m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)
      If Not IsNothing(m_CmdValueKeyValue) Then
        SetOutputString()
      End If

      Return True
    Catch ex As Exception
      ' Any exception raised while building the message is reported as False.
      Return False
    End Try
  End Function

  Private Sub SetOutputString()
    Dim sb As New System.Text.StringBuilder
    sb.Append(CommandMessage)
    sb.Append(ControlChars.Tab)

    ' DATE_ID takes priority over DEVICEINFO_DATE. With neither key present, only a tab is
    ' appended and no date line follows.
    If m_CmdValueKeyValue.Contains("DATE_ID") Then
      sb.Append(ControlChars.Tab)
      Dim strDateID As String = m_CmdValueKeyValue.GetValue("DATE_ID")
      ' DATE_ID is formatted with the regular hex format, while DEVICEINFO_DATE uses the format
      ' whose name carries the FF8000FF suffix.
      sb.AppendLine(MapDateTime.s_GetFormatedDlmsDateAndTime(strDateID, GetDateTimeFormat(True)))
    ElseIf m_CmdValueKeyValue.Contains("DEVICEINFO_DATE") Then
      sb.Append(ControlChars.Tab)
      Dim dateString As String = m_CmdValueKeyValue.GetValue("DEVICEINFO_DATE")
      sb.AppendLine(MapDateTime.s_GetFormatedDlmsDateAndTime(dateString, GetDateFormat(True)))
    End If

    CommandMessage = sb.ToString
  End Sub

  ''' <summary>
  ''' Returns the same format whatever aIsReadCommand holds.
  ''' </summary>
  Private Function GetDateTimeFormat(aIsReadCommand As Boolean) As DateTimeFormats

    Return DateTimeFormats.HexWithRegularFormat

  End Function

  Private Function GetDateFormat(aIsReadCommand As Boolean) As DateTimeFormats

    Return DateTimeFormats.HexWithRegularFormatOfDateAndTimeAndHundredthFF8000FF

  End Function

#End Region

#Region "Fields"


#End Region

End Class
