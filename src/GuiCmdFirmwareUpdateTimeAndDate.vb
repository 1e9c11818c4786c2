' Formats a firmware activation date and time read from the device into the command's message. No
' dialog is shown: CreateDlg returns Nothing and GetDlgData reports success without reading
' anything. SetDlgData takes the key/value data set from CmdData, and SetOutputString appends a
' labelled, formatted date line to whatever CommandMessage already holds. The shared
' s_GetDlmsDateAndTimeHexStream joins the separate date and time hex strings into the single
' stream the MapDateTime formatter expects.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.dMAP110.Common.MapDateTime
Public Class GuiCmdFirmwareUpdateTimeAndDate
  Inherits GuiCmdKeyValueReadWriteBase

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

  Private Function GetDateTimeFormat() As DateTimeFormats
    Return DateTimeFormats.HexWithRegularFormatOfDateAndTimeAndHundredthFF8000FF
  End Function

  Protected Overrides Function SetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    Try
      Trace("SetDlgData")
      ' TryCast yields Nothing when CmdData is some other data set type. In that case the message
      ' is left unchanged and the method still returns True.
      m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)
      If Not IsNothing(m_CmdValueKeyValue) Then
        SetOutputString()
      End If

      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Private Sub SetOutputString()
    Dim sb As New System.Text.StringBuilder
    sb.Append(CommandMessage)
    sb.Append(ControlChars.Tab)
    sb.Append("Activation date")
    sb.Append(ControlChars.Tab)
    Dim activationDate As String = m_CmdValueKeyValue.GetValue("ACTIVATION_DATE")
    Dim activationTime As String = m_CmdValueKeyValue.GetValue("ACTIVATION_TIME")
    ' Date and time are stored under separate keys, so they must be joined before formatting,
    ' because the formatter takes one combined stream.
    Dim activationDateAndTime As String = s_GetDlmsDateAndTimeHexStream(activationDate, activationTime)
    sb.AppendLine(MapDateTime.s_GetFormatedDlmsDateAndTime(activationDateAndTime, GetDateTimeFormat()))
    CommandMessage = sb.ToString
  End Sub

  ''' <summary>
  ''' The result is dateStream, then "FF", then timeStream, then an eight-character suffix chosen by
  ''' aHundredthsNotSpecified. With the default True, the suffix is FF8000FF, matching the format
  ''' that GetDateTimeFormat returns.
  ''' </summary>
  Public Shared Function s_GetDlmsDateAndTimeHexStream(dateStream As String, timeStream As String,
                                                       Optional aHundredthsNotSpecified As Boolean = True) As String
    Dim sb As New Text.StringBuilder
    sb.Append(dateStream)
    sb.Append("FF")
    sb.Append(timeStream)

    If aHundredthsNotSpecified Then
      sb.Append("FF8000FF")
    Else
      sb.Append("008000FF")
    End If

    Return sb.ToString
  End Function

#End Region

#Region "Fields"


#End Region

End Class
