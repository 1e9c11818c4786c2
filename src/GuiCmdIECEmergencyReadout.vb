' Runs an IEC emergency readout and saves the result as an XML file. A WPF feature dialog collects
' the options, which are read back through MyFeature. Once the dialog is confirmed,
' SubProcedureToExecute sends a readout subcommand to the device. It also sends a profile
' subcommand, but only when billing data and load profile are both requested. The readout text
' yields a meter identity, taken either from an OBIS-coded line or from a manually entered value,
' and that identity names the output file in the feature's working folder. Both raw buffers are
' written into one CONVERGE document even when a subcommand failed; success then appends the file
' name to the command message, and failure raises a GUIException.
Imports System.Xml
Imports System.Collections.Specialized
Imports NORLANIA.General.Client.GUILayer.General
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdIECEmergencyReadout
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constants"
    ''' <summary>
    ''' Placeholder identity for when no OBIS line matches or the readout fails; it also becomes the
    ''' file name UNIDENTIFIED.xml.
    ''' </summary>
    Private Const METER_ID_NOT_FOUND As String = "UNIDENTIFIED"
#End Region

#Region "Constructor"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub
#End Region

#Region "FeatureDialog"
    ''' <summary>
    ''' Reads the command header parameters before building the feature, which receives the dialog,
    ''' client, calendar base and last save-as path; this override returns True unconditionally.
    ''' </summary>
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        GetParameters(CmdHeader.Parameters)
        Feature = New IECEmergencyReadoutFeature(AFeatureTitle, m_FeatureDlg, MAP110Client, _
                                                 MAP110Client.Options.CalendarBase, MAP110Client.MySaveAsDataPath)

        Return True
    End Function

    Private ReadOnly Property MyFeature() As IECEmergencyReadoutFeature
        Get
            Return DirectCast(Me.Feature, IECEmergencyReadoutFeature)
        End Get
    End Property

    ''' <summary>
    ''' Order matters: the feature must exist before its control is loaded and its model rules are
    ''' checked, and the dialog is initialised only after that. Device work runs only when the
    ''' dialog returns True, and the feature is disposed either way.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        If KeepDialog Then CloseChildren()
        If InitFeature(GetCommandTitle()) Then
            DoAdditionalInitilaisation()
            Feature.LoadFeatureControl()
            Feature.CheckModelRules()
            InitFeatureDialog()
            Dim isOK As Boolean = ShowDialog()
            If isOK Then DoPostExecute()
            DisposeFeature()
        Else
            Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.StatusInfo)
        End If
    End Sub

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Setting the WPF window's owner to the main client's window handle keeps the dialog tied
        ' to and above the main window.
        Dim interopHelper As New System.Windows.Interop.WindowInteropHelper(m_FeatureDlg)
        interopHelper.Owner = MAP110Client.Handle
    End Sub

    Protected Overrides Sub DoPostExecute()
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
    End Sub

    ''' <summary>
    ''' True when the selected connection's communication channel uses an IP physical port; decides
    ''' whether a pause is inserted between the two subcommands.
    ''' </summary>
    Private ReadOnly Property IsTCPNetwork() As Boolean
        Get
            Dim commChannel As DeviceCommunicationDataSet.CommunicationChannelsRow = DirectCast(Me.MAP110Client.Session, dMAPClientSession).DeviceConnectionSettings.SelectedConnection.CommunicationChannelsRow
            Return DeviceCommunicationDataSet.PhysicalPortTypeNames.IP = commChannel.PhysicalPortsRow.PhysicalPortTypesRow.PortType
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The profile subcommand is sent only if the readout succeeded and the feature asks for
    ''' billing data and load profile, so result keeps the readout outcome when no profile is
    ''' requested.
    ''' </summary>
    Public Overrides Sub SubProcedureToExecute()
        Dim readoutCmdName As String = ""
        Dim profileCmdName As String = ""
        Dim meterIdentity As String = ""
        Dim readoutBuffer As String = ""
        Dim profileBuffer As String = ""

        BuildIECReadoutXmlCmd(readoutCmdName)
        GUItoBL(XmlBlCommand, readoutCmdName)
        Dim result As Boolean = GetIECReadoutResponse(readoutCmdName, meterIdentity, readoutBuffer)
        If (result AndAlso BuildIECProfileXmlCmd(profileCmdName)) Then
            If (IsTCPNetwork) Then
                ' On IP connections, waits the configured ServerClosingTimeInMillisec before the
                ' second subcommand goes out.
                Threading.Thread.Sleep(My.Settings.ServerClosingTimeInMillisec)
            End If
            GUItoBL(XmlBlCommand, profileCmdName)
            result = GetIECProfileResponse(profileCmdName, profileBuffer)
        End If
        ' The file is written even when result is False, so a failed readout still leaves
        ' UNIDENTIFIED.xml, or a file with an empty profile section.
        SaveXmlData(meterIdentity, readoutBuffer, profileBuffer)
        If (result) Then
            ' GetFileName yields the same path SaveXmlData used, since both derive it from the
            ' identity and WorkingFolder.
            CommandMessage &= vbTab & GetFileName(meterIdentity)
        Else
            Throw New GUIException(Me, CommandErrorMessage)
        End If
    End Sub

    Private Sub BuildIECReadoutXmlCmd(ByRef aCommandName As String)
        ' The subcommand name comes from the ReadoutSubcmd element of this command's
        ' configuration; the empty default means it is absent, which is treated as fatal.
        aCommandName = MAP110Client.objCommands.GetElementString(Me.CommandName, "ReadoutSubcmd", "")
        If (aCommandName.Length > 0) Then
            SetXmlCommand(aCommandName, CmdDataSet.CmdTypes.Misc)
        Else
            Throw New System.Exception("'ReadoutSubclass' attribute of 'IECEmergencyReadout' command not found." & vbNewLine & "Please update your 'Commands.xml' file.")
        End If
    End Sub

    Private Function GetDateString(ByVal aDate As Date) As String
        Return MapDateTime.s_GetFormatedProfileDateTime(aDate, Nothing, MyFeature.CurrentCalendar)
    End Function

    ''' <summary>
    ''' Returns False without touching aCommandName when only billing data is wanted. Otherwise it
    ''' prepares the command with from/to parameters taken from the feature and returns True, or
    ''' throws when ProfileSubcmd is missing.
    ''' </summary>
    Private Function BuildIECProfileXmlCmd(ByRef aCommandName As String) As Boolean
        Dim prepareProfileCommand As Boolean = False
        Dim cmdParams As NameValueCollection = Nothing
        If (MyFeature.IsBillingDataAndLoadProfile) Then
            prepareProfileCommand = True
            aCommandName = MAP110Client.objCommands.GetElementString(Me.CommandName, "ProfileSubcmd", "")
            If (aCommandName.Length > 0) Then
                cmdParams = New NameValueCollection()
                cmdParams.Add("from", MyFeature.FromDateString)
                cmdParams.Add("to", MyFeature.ToDateString)
                SetXmlCommand(aCommandName, CmdDataSet.CmdTypes.Misc, Nothing, cmdParams)
            Else
                Throw New System.Exception("'ProfileSubclass' attribute of 'IECEmergencyReadout' command not found." & vbNewLine & "Please update your 'Commands.xml' file.")
            End If
        End If
        Return prepareProfileCommand
    End Function

    ''' <summary>
    ''' Identity and buffer are reset first, so callers see UNIDENTIFIED and an empty buffer on
    ''' error. Any CommandErrorMessage counts as a failed result; otherwise BlValues(2) holds the
    ''' raw readout text, and too few values raises an exception instead.
    ''' </summary>
    Private Function GetIECReadoutResponse(ByRef aCommandName As String, ByRef aMeterIdentity As String, ByRef aReadoutBuffer As String) As Boolean
        Dim result As Boolean = True
        aMeterIdentity = GuiCmdIECEmergencyReadout.METER_ID_NOT_FOUND
        aReadoutBuffer = String.Empty
        If (Not String.IsNullOrEmpty(CommandErrorMessage)) Then
            result = False
        ElseIf (BlValues.Count > 1) Then
            aReadoutBuffer = CStr(BlValues(2))
            aMeterIdentity = GetMeterIdentity(aReadoutBuffer)
        Else
            Throw New System.Exception("'" & aCommandName & "' command returns no values.")
        End If
        Return result
    End Function

    Private Function GetIECProfileResponse(ByVal aCommandName As String, ByRef aProfileBuffer As String) As Boolean
        Dim result As Boolean = True
        aProfileBuffer = String.Empty
        ' A NoData error is not a failure: result stays True and the profile buffer stays empty,
        ' so the file gets an empty LP section.
        If (Not String.IsNullOrEmpty(CommandErrorMessage) AndAlso "NoData" <> CommandErrorMessage) Then
            result = False
        ElseIf (BlValues.Count > 1) Then
            If ("NoData" <> CommandErrorMessage) Then
                aProfileBuffer = CStr(BlValues(2))
            End If
        Else
            Throw New System.Exception("'" & aCommandName & "' command returns no values.")
        End If
        Return result
    End Function

    ''' <summary>
    ''' There are three modes. Standard automatic mode tries OBIS 0.0 and then 0.0.0, ignoring any
    ''' media/channel prefix. User-defined automatic mode matches the configured code exactly.
    ''' Manual mode returns ManuallyOBIS as the identity itself without reading the buffer.
    ''' </summary>
    Private Function GetMeterIdentity(ByRef aReadoutBuffer As String) As String
        Dim response As String = String.Empty
        Dim identity As String = GuiCmdIECEmergencyReadout.METER_ID_NOT_FOUND
        If (MyFeature.IsMeterIdentificationAutomatically) Then
            ' Replace new line tags ("\r\n") to one, because the windows regional settings could be arbitrary.
            response = aReadoutBuffer.Replace(vbCrLf, vbCr)
            If (MyFeature.IsMeterIdentificationAutomaticallyStandard) Then
                identity = GetMeterIdentityByOBIS("0.0", response, True)
                If (GuiCmdIECEmergencyReadout.METER_ID_NOT_FOUND = identity) Then
                    identity = GetMeterIdentityByOBIS("0.0.0", response, True)
                End If
            Else
                identity = GetMeterIdentityByOBIS(MyFeature.UserDefinedOBIS, response, False)
            End If
        Else
            identity = MyFeature.ManuallyOBIS
        End If
        Return identity
    End Function

    Private Function GetMeterIdentityByOBIS(ByVal aCode As String, ByRef aReadoutBuffer As String, ByVal aIgnoreMediaChannel As Boolean) As String
        Dim result As String = GuiCmdIECEmergencyReadout.METER_ID_NOT_FOUND
        Dim lines() As String = aReadoutBuffer.Split(vbCr)
        For i As Integer = 0 To lines.Length - 1
            Dim parts() As String = CStr(lines.GetValue(i)).Split("(")
            If (parts.Length > 1) Then
                Dim code As String
                If (aIgnoreMediaChannel) Then
                    Dim mediaParts() As String = CStr(parts.GetValue(0)).Split(":")
                    code = CStr(mediaParts.GetValue(mediaParts.Length - 1))
                Else
                    code = CStr(parts.GetValue(0))
                End If
                If (code = aCode) Then
                    result = CStr(CStr(parts.GetValue(1)).Split(")").GetValue(0))
                    Exit For
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Writes a CONVERGE document in ISO-8859-1. METER carries the identity and local write time,
    ''' BD holds the IEC readout, and LP holds the VDEW profile and its range only when a profile
    ''' was requested. An existing file with the same name is replaced.
    ''' </summary>
    Private Sub SaveXmlData(ByRef aMeterIdentity As String, ByRef aReadoutBuffer As String, ByRef aProfileBuffer As String)
        Dim fullFileName As String = GetFileName(aMeterIdentity)
        Dim xmlWriter As XmlTextWriter = New XmlTextWriter(fullFileName, System.Text.Encoding.GetEncoding("ISO-8859-1"))
        Try
            ' Records the working folder as the client's save-as path, even if writing then fails.
            MAP110Client.MySaveAsDataPath = MyFeature.WorkingFolder
            xmlWriter.Formatting = Formatting.Indented
            xmlWriter.IndentChar = " "c
            xmlWriter.Indentation = 2
            xmlWriter.WriteStartDocument()
            xmlWriter.WriteStartElement("CONVERGE")
            xmlWriter.WriteElementString("ROUTE_NAME", "MAP110")
            xmlWriter.WriteStartElement("METER")
            xmlWriter.WriteElementString("NUMBER", aMeterIdentity)
            xmlWriter.WriteElementString("TIME", DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss"))

            'Billing data
            xmlWriter.WriteStartElement("BD")
            xmlWriter.WriteElementString("METER_PROTOCOL", "IEC")
            xmlWriter.WriteString(vbCrLf)
            ' CDATA keeps the raw readout text unescaped; the software config id is put on its own
            ' line ahead of it.
            xmlWriter.WriteCData(vbCrLf & DeviceInfos.SoftwareConfigId & vbCrLf & aReadoutBuffer)
            ' Indented formatting does not indent after text content, so a line break plus four
            ' spaces (2 × Indentation) is written by hand to put the closing tag at its nesting
            ' depth.
            xmlWriter.WriteString(vbCrLf & New String(xmlWriter.IndentChar, 2 * xmlWriter.Indentation))
            xmlWriter.WriteEndElement()

            'Profile data
            If (MyFeature.IsBillingDataAndLoadProfile) Then
                xmlWriter.WriteStartElement("LP")
                xmlWriter.WriteElementString("METER_PROTOCOL", "VDEW")
                xmlWriter.WriteElementString("TIME_FROM", MyFeature.FromDate.ToString("yyyy-MM-dd HH:mm:ss"))
                xmlWriter.WriteElementString("TIME_UNTIL", MyFeature.ToDate.ToString("yyyy-MM-dd HH:mm:ss"))
                xmlWriter.WriteString(vbCrLf)
                xmlWriter.WriteCData(vbCrLf & aProfileBuffer)
                xmlWriter.WriteString(vbCrLf & New String(xmlWriter.IndentChar, 2 * xmlWriter.Indentation))
                xmlWriter.WriteEndElement()
            End If

            'close elements
            xmlWriter.WriteEndElement()
            ' WriteEndDocument also closes the still-open METER and CONVERGE elements.
            xmlWriter.WriteEndDocument()
        Catch x As Exception
            Throw
        Finally
            ' Closing in Finally releases the file on failure; the writer is created before the
            ' Try, so a constructor failure such as a missing folder propagates before any of this
            ' runs.
            xmlWriter.Close()
        End Try
    End Sub

    Private Function GetFileName(ByVal aMeterIdentity As String) As String
        Return IO.Path.Combine(MyFeature.WorkingFolder, String.Format("{0}.xml", ToFileNamePart(aMeterIdentity)))
    End Function

    ''' <summary>
    ''' Replaces each character invalid in a file name with '_', e.g. A/B:1 becomes A_B_1; null or
    ''' empty input is returned unchanged.
    ''' </summary>
    Private Shared Function ToFileNamePart(ByVal aName As String) As String
        If (String.IsNullOrEmpty(aName)) Then
            Return aName
        End If
        Dim invalidChars() As Char = IO.Path.GetInvalidFileNameChars()
        Dim chars() As Char = aName.ToCharArray()
        For i As Integer = 0 To chars.Length - 1
            If (Array.IndexOf(invalidChars, chars(i)) >= 0) Then
                chars(i) = "_"c
            End If
        Next
        Return New String(chars)
    End Function

End Class
