Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports WpfResources = NORLANIA.dMAP110.Client.Forms.My.Resources.Resources
Imports NORLANIA.dMAP110.Common.MapDateTime
''' <summary>
''' Writes one log line for each integration or capture period that is present. Lines always
''' appear in the fixed order below, and absent keys are skipped.
''' </summary>
Public Class GuiCmdReadoutValuesPicasso
  Inherits GuiCmdKeyValueReadWriteBase

#Region "CONSTANT"

  ''' <summary>
  ''' Unit suffix written after every capture period. It follows the separator space, so 15 becomes
  ''' "15 min".
  ''' </summary>
  Const minString As String = "min"

#End Region

#Region "Constructors"

  ''' <summary>
  ''' Passes all arguments unchanged to the base class and adds no setup of its own. The readout
  ''' values arrive later through the inherited CmdData.
  ''' </summary>
  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String,
                 ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

#End Region

#Region "Methods"

  ''' <summary>
  ''' Returns Nothing, so this command builds no form. Its only visible result is the text that
  ''' SetDlgData puts into CommandMessage.
  ''' </summary>
  Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As Form
    Return Nothing
  End Function

  ''' <summary>
  ''' With no dialog there is no user input to read back, so this reports success without touching
  ''' the data set.
  ''' </summary>
  Protected Overrides Function GetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    Return True
  End Function

  ''' <summary>
  ''' Ignores both parameters and reads the inherited CmdData instead. Any exception thrown while
  ''' building the text returns False. A value that CInt cannot convert is one such case.
  ''' </summary>
  Protected Overrides Function SetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    Try
      Trace("SetDlgData")
      ' If CmdData is not a CmdKeyValueDataSet, nothing is logged and True is still returned.
      m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)
      If Not IsNothing(m_CmdValueKeyValue) Then
        SetOutputString()
      End If

      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Builds the log text and then replaces CommandMessage with it. The text starts with the current
  ''' CommandMessage and a tab, so the first label stays on the command's own line. Each key that is
  ''' present adds one line made of a label, a tab and a value. For example, a message "Read" with
  ''' only CAPTURE_PERIOD_1 = "900" gives "Read", tab, the load profile 1 label, tab, "15 min" and a
  ''' line break. With no known keys, the result is the old message plus a trailing tab.
  ''' </summary>
  Private Sub SetOutputString()
    Dim sb As New System.Text.StringBuilder
    ' Used only by the capture period lines. The integration period line appends its own literal
    ' space.
    Dim separator As String = " "
    sb.Append(CommandMessage)
    sb.Append(ControlChars.Tab)

    ' The integration period is written exactly as read, followed by the seconds unit string,
    ' with no conversion.
    If m_CmdValueKeyValue.Contains("INTEGRATION_PERIOD_1") Then
      sb.Append(WpfResources.Integration_period_For_Average_Demand)
      sb.Append(ControlChars.Tab)
      sb.Append(m_CmdValueKeyValue.GetValue("INTEGRATION_PERIOD_1"))
      sb.Append(" ")
      sb.AppendLine(WpfResources.UnitString_s)
    End If

    ' The count is appended exactly as read, with no unit and no conversion.
    If m_CmdValueKeyValue.Contains("INTEGRATION_PERIOD_NUMBERS_1") Then
      sb.Append(WpfResources.Integration_period_Numbers)
      sb.Append(ControlChars.Tab)
      sb.AppendLine(m_CmdValueKeyValue.GetValue("INTEGRATION_PERIOD_NUMBERS_1"))
    End If

    ' Capture periods arrive in seconds and are logged in minutes. The / operator gives a
    ' Double, so 900 becomes "15 min" and 90 becomes "1.5 min". ToString uses the current
    ' culture, so the decimal separator can be a comma.
    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_1") Then
      sb.Append(WpfResources.Load_Profile_1_capture_period)
      sb.Append(ControlChars.Tab)
      ' CInt throws on text that is not numeric. It also rounds text with a fractional part to a
      ' whole number of seconds before the division.
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_1")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    ' Keys 2 to 6 repeat the same pattern as key 1 and differ only in their resource label: load
    ' profile 2, billing data, QoS, power quality and communication profiles.
    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_2") Then
      sb.Append(WpfResources.Load_Profile_2_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_2")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_3") Then
      sb.Append(WpfResources.Billing_Data_Profile_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_3")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_4") Then
      sb.Append(WpfResources.QoS_Profile_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_4")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_5") Then
      sb.Append(WpfResources.Power_Quality_Profile_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_5")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_6") Then
      sb.Append(WpfResources.Communication_Profile_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_6")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    ' CAPTURE_PERIOD_7 through CAPTURE_PERIOD_14 map in order to M-Bus profiles 1 through 8. A
    ' new profile key needs its own block here.
    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_7") Then
      ' Each M-Bus label is picked by its position in this chain. Renumbering a key means changing
      ' both the key string and the label here.
      sb.Append(WpfResources.MBus_Profile_1_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_7")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_8") Then
      sb.Append(WpfResources.MBus_Profile_2_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_8")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_9") Then
      sb.Append(WpfResources.MBus_Profile_3_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_9")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_10") Then
      sb.Append(WpfResources.MBus_Profile_4_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_10")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_11") Then
      sb.Append(WpfResources.MBus_Profile_5_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_11")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_12") Then
      sb.Append(WpfResources.MBus_Profile_6_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_12")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_13") Then
      sb.Append(WpfResources.MBus_Profile_7_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_13")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    ' This is the last block. Once any line has been written, the text ends with the line break
    ' that AppendLine adds.
    If m_CmdValueKeyValue.Contains("CAPTURE_PERIOD_14") Then
      sb.Append(WpfResources.MBus_Profile_8_capture_period)
      sb.Append(ControlChars.Tab)
      Dim periodInMin As Double = CInt(m_CmdValueKeyValue.GetValue("CAPTURE_PERIOD_14")) / 60
      sb.AppendLine(periodInMin.ToString & separator & minString)
    End If

    ' CommandMessage is assigned only at this point. An exception in any block above leaves the
    ' earlier message unchanged, and SetDlgData then returns False.
    CommandMessage = sb.ToString
  End Sub

#End Region

#Region "Fields"


#End Region

End Class
