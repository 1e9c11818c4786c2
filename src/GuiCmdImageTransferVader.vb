' Wizard command that runs an image transfer through an ImageTransferVaderFeature and keeps the
' local session's device document in step with it. InitFeature re-reads the command parameters,
' picks the image type and start file, creates the feature and subscribes to its "OpenSession"
' message. DoOpenSession answers that message: it reconnects, reloads the model and re-initialises
' the same feature instance. The local connection's Document is set on init and on reconnect, and
' cleared in DisposeFeature. The OK and cancel handlers fold the dialog outcome into
' CommandMessage and HasGuiLayerError.
Imports System.ComponentModel
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports MvvmFoundation.Wpf

''' <summary>
''' FSCW-6437: GuiCmdImageTransferVader
''' </summary>
Public Class GuiCmdImageTransferVader
    Inherits GuiCmdWpfFeatureWizardDialogBaseClass

#Region "Fields"

    Private m_EventWaitHandle As New System.Threading.EventWaitHandle(initialState:=False,
                                                                      mode:=System.Threading.EventResetMode.AutoReset)

    Private m_SubProcedureExecuted As Boolean = False


    Private m_FUPAction As String = ""

    ''' <summary>
    ''' Messenger of the current feature. It is set in InitFeature and used to register the
    ''' OpenSession handler.
    ''' </summary>
    Private m_Messenger As Messenger = Nothing

#End Region

#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        ' Parsed here so that ImageTransferType can already be read. InitFeature parses the
        ' parameters again to pick up later changes.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        ' Starts from the execute-type output text. The cancel handler later cuts this text at its
        ' first tab and appends the cancelled message.
        CommandMessage = CommandText
        UseScrollView = True
    End Sub

#End Region

#Region "Methods"

    Private ReadOnly Property ImageTransferType As IImageTransferVaderFeature.ImageTypes
        Get
            ' Matching is case-insensitive through ToUpper, so "plc" and "Plc" both give PlcImage.
            ' A missing key or any other value gives None.
            If m_CommandParameters.ContainsKey("IMAGE_TRANSFER_TYPE") Then
                Select Case m_CommandParameters("IMAGE_TRANSFER_TYPE").ToUpper
                    Case "PLC"
                        Return IImageTransferVaderFeature.ImageTypes.PlcImage
                    Case "MBUS"
                        Return IImageTransferVaderFeature.ImageTypes.MbusImage
                    Case Else
                        'unknown image type...
                        Return IImageTransferVaderFeature.ImageTypes.None
                End Select
            End If
            Return IImageTransferVaderFeature.ImageTypes.None
        End Get
    End Property

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' FSCW-9313
        ' Re-read Command Parameters in case some command parameters have been modified during re-connection
        m_CommandParameters = GetParameters(CmdHeader.Parameters)

        ' ImageTransferType and GetImageFileName both read m_CommandParameters, so they must run
        ' after the re-read above.
        Feature = New ImageTransferVaderFeature(aFeatureTitle,
                                                  WpfDeviceInformation,
                                                  DeviceInfos,
                                                  MAP110Client,
                                                  GetModelReferences(CmdHeader.ModelMapping),
                                                  m_CommandParameters,
                                                  MAP110Client.Session.LocalConnection,
                                                  MAP110Client.Session.LocalConnectionWatcher,
                                                  ImageTransferType,
                                                  GetImageFileName())

        m_Messenger = Feature.Messenger

        ' The feature asks this command to reconnect by sending "OpenSession"; DoOpenSession
        ' replies through the message's parameters.
        m_Messenger.Register(Of NORLANIA.dMAP110.WPF.dMAP110MessengerInfo)("OpenSession", AddressOf DoOpenSession)

        ' Gives the local connection a document built from the current device description.
        MAP110Client.Session.LocalConnection.Document = New MAP.Server.DeviceDescriptionDocument(WpfDeviceInformation.DeviceDescription)
        Return True
    End Function

    Protected Overrides Sub HandleDialogResultOK()
        'FSCW-9313: Only for successful canceled process
        Dim lImageTransferFeature = DirectCast(m_Feature, NORLANIA.dMAP110.WPF.ImageTransferVaderFeature)
        Dim lErrorInfoString As String = lImageTransferFeature.ErrorInfoString
        ' Only an unfinished transfer that reports an error text counts as a failure. A finished
        ' transfer, or one with no error text, leaves the message unchanged.
        If (Not lImageTransferFeature.IsStateFinished AndAlso Not String.IsNullOrEmpty(lErrorInfoString)) Then
            HasGuiLayerError = True
            CommandMessage += ControlChars.NewLine & lErrorInfoString
        End If
    End Sub

    Protected Overrides Sub HandleDialogResultFALSE()
        ' Cancelling first aborts the device session and discards pending changes in the command
        ' data set.
        MAP110Client.Session.LocalConnection.DeviceConnection.AbortSession()

        Dim lCmdDataSet As MAP.Common.DeviceDescriptionDataSet = TryCast(CmdData, MAP.Common.DeviceDescriptionDataSet)
        If lCmdDataSet IsNot Nothing Then
            lCmdDataSet.RejectChanges()
        End If

        Dim lImageTransferFeature As NORLANIA.dMAP110.WPF.ImageTransferVaderFeature = DirectCast(m_Feature, NORLANIA.dMAP110.WPF.ImageTransferVaderFeature)
        'FSCW-9313: Release the Session or nuGet through error FUP
        If lImageTransferFeature IsNot Nothing AndAlso lImageTransferFeature.CurrentFUPAction = WPF.ImageTransferVaderFeatureViewModel.FUPActionTypes.ErrorFUP Then
            lImageTransferFeature.DoFUPAction(NORLANIA.dMAP110.WPF.ImageTransferVaderFeatureViewModel.FUPActionTypes.CloseSession)
        Else
            CloseSession()
            HasGuiLayerError = True

            ' Keeps only the text before the first tab. For example, "Transfer" & vbTab & "42 %"
            ' becomes "Transfer", then a new line and the cancelled message.
            Dim lTabIndex As Integer = CommandMessage.IndexOf(vbTab)
            If lTabIndex <> -1 Then
                CommandMessage = CommandMessage.Substring(0, lTabIndex)
            End If
            CommandMessage += ControlChars.NewLine & MessageCenter.GetMessage("IDS_CANCELLED")
        End If
    End Sub

    ' FSCW-9313
    Private Sub DoOpenSession(aMessengerInfo As NORLANIA.dMAP110.WPF.dMAP110MessengerInfo)
        Try
            ' The flag is cleared on each attempt. The reply holds True only when a new session
            ' connected and the feature was re-initialised. If the connection is already up, no
            ' parameter is added.
            HasGuiLayerError = False

            If Not MAP110Client.Session.LocalConnectionWatcher.IsLocalConnectionConnected Then
                ' Asks the watcher for silent error handling before the session is opened.
                MAP110Client.Session.LocalConnectionWatcher.ErrorHandlingSilentModeRequired = True

                OpenSession()

                If MAP110Client.Session.LocalConnectionWatcher.IsLocalConnectionConnected Then
                    ' FSCW-9313
                    ' Re-read Model Loading after Re-open new session with another meter
                    ' Re-Read Model
                    ExecuteModelLoading()
                    MAP110Client.Session.LocalConnection.Document = New MAP.Server.DeviceDescriptionDocument(WpfDeviceInformation.DeviceDescription)

                    ' Re-read Command Parameters in case some command parameters have been modified during re-connection
                    DirectCast(Feature, WPF.ImageTransferVaderFeature).ReInit(WpfDeviceInformation,
                                                                       DeviceInfos,
                                                                       GetModelReferences(CmdHeader.ModelMapping),
                                                                       m_CommandParameters,
                                                                       MAP110Client.Session.LocalConnection,
                                                                       MAP110Client.Session.LocalConnectionWatcher)
                    aMessengerInfo.AddParam(True)
                Else
                    aMessengerInfo.AddParam(False)
                End If
            End If
        Catch ex As Exception
            ' Any exception while reconnecting is traced and reported to the caller as False.
            Trace.WriteLine("DoOpenSession: " + ex.Message)
            aMessengerInfo.AddParam(False)
        End Try
    End Sub

    ' FSCW-9313: Re-read Model Loading after Re-open new session with another meter
    Private Sub ExecuteModelLoading()
        ' Sends a load-model command with no data through GUI2BL.
        GUI2BL(Nothing, Common.CmdDataSet.CmdTypes.LoadModelCmd)
    End Sub


    Public Overrides ReadOnly Property ProgressText() As String
        Get
            ' Progress shows the same text as the command itself.
            Return CommandText
        End Get
    End Property

    Public Overrides ReadOnly Property CommandText() As String
        Get
            ' Always looks up the execute-type output text, whatever type this command was created
            ' with.
            Return CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.ExecuteCmd,
                                                            dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        End Get
    End Property

    Protected Overrides Sub InitDialog()
        MyBase.InitDialog()

        ' Uses manual sizing with a 700 by 350 minimum. The hosting form gets the same client
        ' size, converted to whole pixels with CInt.
        m_CmdWindow.SizeToContent = System.Windows.SizeToContent.Manual
        m_CmdWindow.MinHeight = 350
        m_CmdWindow.MinWidth = 700
        m_WpfHostDlg.ClientSize = New Drawing.Size(width:=CInt(m_CmdWindow.MinWidth), height:=CInt(m_CmdWindow.MinHeight))
    End Sub

    ''' <summary>
    ''' FSCW-11186
    ''' </summary>
    Public Function GetImageFileName() As String
        ' Starts from the general firmware file setting and switches to the MBUS or PLC setting by
        ' image type; None keeps the general setting.
        Dim lImageFileName As String = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.Tool_FirmwareFileSelection
        Select Case ImageTransferType
            Case IImageTransferVaderFeature.ImageTypes.MbusImage
                lImageFileName = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.Tool_FirmwareFileSelectionMBUS
            Case IImageTransferVaderFeature.ImageTypes.PlcImage
                lImageFileName = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.Tool_FirmwareFileSelectionPLC
        End Select
        ' GetDirectoryName is called only on a non-empty name. An empty name yields an empty
        ' directory, which the check below treats as missing.
        Dim lDirectory As String = If(String.IsNullOrEmpty(lImageFileName), String.Empty, System.IO.Path.GetDirectoryName(lImageFileName))
        Dim lResult As String = "*.img"
        ' An empty name, a plain "*.img" or a missing folder falls back to "*.img" in the
        ' versioned user documents folder. Otherwise the saved path is returned if the file
        ' exists, else "*.img" in its folder.
        If String.IsNullOrEmpty(lImageFileName) OrElse "*.img" = lImageFileName OrElse Not IO.Directory.Exists(lDirectory) Then
            lResult = IO.Path.Combine(General.Common.AppDataPath.VersionedUserDocuments, "*.img")
        Else
            If IO.File.Exists(lImageFileName) Then
                lResult = lImageFileName
            Else
                lResult = IO.Path.Combine(lDirectory, "*.img")
            End If
        End If
        Return lResult
    End Function

    Protected Overrides Function DisposeFeature() As Boolean
        ' Clears the document set in InitFeature or DoOpenSession and refreshes the GUI state
        ' before the base class disposes the feature.
        If (MAP110Client.Session.LocalConnection.Document IsNot Nothing) Then
            MAP110Client.Session.LocalConnection.Document = Nothing
            MAP110Client.Session.UpdateGuiState(Nothing)
        End If
        Return MyBase.DisposeFeature()
    End Function

#End Region

End Class
