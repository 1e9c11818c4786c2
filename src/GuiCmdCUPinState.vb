' Turns a key/value reply with PIN state, SIM and cell data into a tab-separated text report
' stored in CommandMessage. No input dialog is built for this command. SetDlgData casts the
' command data into m_CmdValueKeyValue, which SetOutputString and the helper functions then read.
' Coded values for PIN state, GPRS and SD are mapped to resource texts, and the signal strength is
' converted for some models. Which cell lines are added depends on the model ID reported by
' DeviceInfos.
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdCUPinState
    Inherits GuiCmdKeyValueReadWriteBase

    ''' <summary>
    ''' Last raw Signal_Strength value read by SignalStrengthConvert; it is overwritten on every
    ''' call.
    ''' </summary>
    Private Signalstrength As String
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As Data.DataSet) As Form
        ' Returns Nothing, so no form is created for this command and GetDlgData has nothing to
        ' collect.
        Return Nothing
    End Function

    '/// <summary>holt die Datan vom Dlg hinüber </summary>
    Protected Overrides Function GetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As Data.DataSet) As Boolean
        Return True
    End Function

    '/// <summary>gibt die angekommenen Daten an das Dlg weiter</summary>
    '/// <returns>true: keine Fehler</returns>
    Protected Overrides Function SetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As Data.DataSet) As Boolean
        Dim theResult As Boolean
        Try
            Trace("SetDlgData")
            ' Reads the command's CmdData, not the CmdDataSet argument. If it is not a
            ' CmdKeyValueDataSet, the message stays unchanged and the result is still True.
            m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)
            If Not IsNothing(m_CmdValueKeyValue) Then
                ' - Nachricht bilden
                SetOutputString()
            End If
            theResult = True
        Catch ex As Exception
            ' Any exception while building the report, for example from CInt in
            ' SignalStrengthConvert, ends up here and makes the method return False.
            theResult = False
        End Try

        Return theResult
    End Function
    ''' <summary>
    ''' Builds one line per item in the form label, tab, value. The first line starts with the
    ''' existing CommandMessage, and the finished text replaces it. Models matching neither branch
    ''' get only the PIN state, IMSI, IMEI and SIM_ID lines.
    ''' </summary>
    Private Sub SetOutputString()

        Dim theResultString As New Text.StringBuilder

        theResultString.Append(CommandMessage)
        theResultString.Append(vbTab)
        theResultString.Append(My.Resources.IDS_PIN_STATE_STATE)
        theResultString.Append(vbTab)
        theResultString.AppendLine(GetPinStateText)

        theResultString.Append("IMSI")
        theResultString.Append(vbTab)
        theResultString.AppendLine(m_CmdValueKeyValue.GetValue("IMSI"))

        theResultString.Append("IMEI")
        theResultString.Append(vbTab)
        theResultString.AppendLine(m_CmdValueKeyValue.GetValue("IMEI"))

        theResultString.Append(My.Resources.IDS_PIN_STATE_SIM_ID)
        theResultString.Append(vbTab)
        theResultString.AppendLine(m_CmdValueKeyValue.GetValue("SIM_ID"))

        ' Only one of the two model branches runs, since the D72 test comes first.
        If (DeviceInfos.checkModelId("D72")) Then

            theResultString.Append("ARFCN")
            theResultString.Append(vbTab)
            theResultString.AppendLine(m_CmdValueKeyValue.GetValue("LOG_CELL_ARFCN"))

            theResultString.Append("BSIC")
            theResultString.Append(vbTab)
            theResultString.AppendLine(m_CmdValueKeyValue.GetValue("LOG_CELL_BSIC"))

            theResultString.Append("LAC  ")
            theResultString.Append(vbTab)
            theResultString.AppendLine(m_CmdValueKeyValue.GetValue("LOG_CELL_LAC"))

            theResultString.Append("GPRS")
            theResultString.Append(vbTab)
            theResultString.AppendLine(GetGPRSText)
        ElseIf (DeviceInfos.checkModelId("D81..D89")) Then
            ' D81_D89

            theResultString.Append("ARFCN")
            theResultString.Append(vbTab)
            theResultString.AppendLine(m_CmdValueKeyValue.GetValue("LOG_CELL_ARFCN"))

            theResultString.Append("CellID")
            theResultString.Append(vbTab)
            theResultString.AppendLine(m_CmdValueKeyValue.GetValue("LOG_CELL_CELL_ID"))

            theResultString.Append("AC   ")
            theResultString.Append(vbTab)
            theResultString.AppendLine(m_CmdValueKeyValue.GetValue("LOG_CELL_AC"))

            theResultString.Append("SD   ")
            theResultString.Append(vbTab)
            theResultString.AppendLine(GetSDText)

            ' Measurement added D81
            theResultString.Append("Received Signal Strength")
            theResultString.Append(vbTab)
            theResultString.AppendLine(SignalStrengthConvert())

            theResultString.Append("Current Access Technology")
            theResultString.Append(vbTab)
            theResultString.AppendLine(m_CmdValueKeyValue.GetValue("Signal_Type"))
        End If
        ' The result overwrites CommandMessage, so calling this twice would include the first
        ' report in the second.
        CommandMessage = theResultString.ToString

    End Sub

    ''' <summary>
    ''' For models matching "D72+", "99" gives an empty string. Every other value is mapped as 2 ×
    ''' value − 113: "0" gives -113, "1" gives -111 and "5" gives -103. For other models the raw
    ''' text is returned as is.
    ''' </summary>
    Private Function SignalStrengthConvert() As String
        Dim theResult As String
        theResult = String.Empty
        Signalstrength = m_CmdValueKeyValue.GetValue("Signal_Strength")
        If (DeviceInfos.checkModelId("D72+")) Then
            Select Case Signalstrength
                Case "99"
                    theResult = ""
                Case "0"
                    theResult = "-113"
                Case "1"
                    theResult = "-111"
                Case Else
                    ' A value that is not an integer makes CInt throw, which SetDlgData catches
                    ' and reports as False.
                    theResult = (2 * CInt(Signalstrength) - 113).ToString()
            End Select
        Else
            theResult = Signalstrength
        End If
        Return theResult
    End Function
    ''' <summary>
    ''' PIN state codes "0" to "5" are mapped to resource texts; any other or missing code yields an
    ''' empty string.
    ''' </summary>
    Private Function GetPinStateText() As String
        Dim theResult As String
        theResult = String.Empty
        Select Case m_CmdValueKeyValue.GetValue("PINState")
            Case "0"
                theResult = My.Resources.IDS_PIN_STATE_STATE_0
            Case "1"
                theResult = My.Resources.IDS_PIN_STATE_STATE_1
            Case "2"
                theResult = My.Resources.IDS_PIN_STATE_STATE_2
            Case "3"
                theResult = My.Resources.IDS_PIN_STATE_STATE_3
            Case "4"
                theResult = My.Resources.IDS_PIN_STATE_STATE_4
            Case "5"
                theResult = My.Resources.IDS_PIN_STATE_STATE_5
        End Select
        Return theResult
    End Function
    ''' <summary>
    ''' GPRS codes "0" to "2" are mapped to resource texts; anything else yields an empty string.
    ''' </summary>
    Private Function GetGPRSText() As String
        Dim theResult As String
        theResult = String.Empty
        Select Case m_CmdValueKeyValue.GetValue("LOG_CELL_GPRS")
            Case "0"
                theResult = My.Resources.IDS_PIN_STATE_GPRS_0
            Case "1"
                theResult = My.Resources.IDS_PIN_STATE_GPRS_1
            Case "2"
                theResult = My.Resources.IDS_PIN_STATE_GPRS_2
        End Select
        Return theResult
    End Function
    ''' <summary>
    ''' SD codes "0" to "3" are mapped to resource texts; anything else yields an empty string.
    ''' </summary>
    Private Function GetSDText() As String
        Dim theResult As String
        theResult = String.Empty
        Select Case m_CmdValueKeyValue.GetValue("LOG_CELL_SD")
            Case "0"
                theResult = My.Resources.IDS_PIN_SD_0
            Case "1"
                theResult = My.Resources.IDS_PIN_SD_1
            Case "2"
                theResult = My.Resources.IDS_PIN_SD_2
            Case "3"
                theResult = My.Resources.IDS_PIN_SD_3
        End Select
        Return theResult
    End Function

End Class
