' Runs a bulk image transfer wizard as a GUI command. InitFeature builds the feature with the
' image type and a starting file name, attaches a device description document to the local
' connection and subscribes to the feature's "OpenSession" message. When that message arrives,
' DoOpenSession connects if needed, reloads the model and re-initializes the feature, then answers
' by adding a Boolean to the message. Dialog results become command messages: OK appends the
' feature's error text when the run is unfinished, and cancel aborts the device session and marks
' the command as cancelled. DisposeFeature detaches the document again.
#Region " imports"
Imports System.Drawing
Imports System.Threading
Imports System.Windows
Imports NORLANIA.General.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common
Imports MvvmFoundation.Wpf
#End Region

Public Class GuiCmdImageTransferBulkPicasso
    Inherits GuiCmdWpfFeatureWizardDialogBaseClass

#Region " Members"
    Private m_EventWaitHandle As New EventWaitHandle(False, EventResetMode.AutoReset)
    Private m_SubProcedureExecuted As Boolean = False
    Private m_FUPAction As String = ""
    ''' <summary>
    ''' Holds the feature's messenger, on which the OpenSession handler is registered.
    ''' </summary>
    Private m_Messenger As Messenger = Nothing
#End Region

#Region " Constructor"
    Sub New(ByRef aMainFrame As dMAP110,
            ByVal aCommandName As String,
            ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ' InitFeature reads the header parameters again and replaces this dictionary.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        CommandMessage = CommandText
        UseScrollView = True

    End Sub
#End Region

#Region " private Properties"
    ''' <summary>
    ''' Maps the IMAGE_TRANSFER_TYPE parameter, upper-cased first, to PLC or MBUS. A missing key or
    ''' any other value, such as "hfz" or "abc", falls back to HFZ.
    ''' </summary>
    Private ReadOnly Property ImageTransferType As IImageTransferBulkPicassoFeature.ImageTypes
        Get
            If m_CommandParameters.ContainsKey("IMAGE_TRANSFER_TYPE") Then
                Select Case m_CommandParameters.Item("IMAGE_TRANSFER_TYPE").ToUpper
                    Case "PLC"
                        Return IImageTransferBulkPicassoFeature.ImageTypes.Plc
                    Case "MBUS"
                        Return IImageTransferBulkPicassoFeature.ImageTypes.MBus
                End Select
            End If

            Return IImageTransferBulkPicassoFeature.ImageTypes.HFZ

        End Get
    End Property

#End Region

#Region " Init Feature/Dialog"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        ' The feature gets the current parameters, the chosen image type and the starting file
        ' from GetImageFileName, and an empty string as its last argument.
        Feature = New ImageTransferBulkPicassoFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters, CType(MAP110Client.Session, dMAPClientSession).LocalConnection, CType(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher, ImageTransferType, GetImageFileName(), "")

        m_Messenger = Feature.Messenger
        ' The feature sends "OpenSession" when it needs a device connection, and DoOpenSession
        ' answers through the message's parameters.
        m_Messenger.Register(Of dMAP110MessengerInfo)("OpenSession", New Action(Of dMAP110MessengerInfo)(AddressOf DoOpenSession))

        ' Attaches a fresh device description document to the local connection, which
        ' DisposeFeature clears again.
        CType(MAP110Client.Session, dMAPClientSession).LocalConnection.Document = New DeviceDescriptionDocument(WpfDeviceInformation.DeviceDescription)
        Return True
    End Function

    Protected Overrides Sub HandleDialogResultOK()
        Dim feat As ImageTransferBulkPicassoFeature = DirectCast(m_Feature, ImageTransferBulkPicassoFeature)
        Dim sError As String = feat.ErrorInfoString
        ' An error is reported only when the feature has not finished and has error text. A
        ' finished run leaves the message unchanged even if error text remains.
        If ((Not feat.IsStateFinished) AndAlso (Not String.IsNullOrEmpty(sError))) Then
            HasGuiLayerError = True
            CommandMessage = CommandMessage & vbNewLine & sError
        End If
    End Sub

    Protected Overrides Sub HandleDialogResultFALSE()
        ' Cancel first aborts the running device session, then discards unsaved edits if the
        ' command data is a device description data set.
        CType(MAP110Client.Session, dMAPClientSession).LocalConnection.DeviceConnection.AbortSession()

        Dim dset As DeviceDescriptionDataSet = TryCast(CmdData, DeviceDescriptionDataSet)
        If dset IsNot Nothing Then
            dset.RejectChanges()
        End If
        Dim feat As ImageTransferBulkPicassoFeature = DirectCast(m_Feature, ImageTransferBulkPicassoFeature)
        ' In the abort-OK step, cancel is passed on as abort-and-close, and the session close,
        ' error flag and cancelled text below are all skipped.
        If Not feat Is Nothing AndAlso feat.CurrentFUPAction = ImageTransferBulkPicassoFeatureViewModel.FUPActionTypes.FupActionAbortOK Then
            feat.DoFUPAction(ImageTransferBulkPicassoFeatureViewModel.FUPActionTypes.FupActionAbortAndCloseOK)
            Return
        End If
        CloseSession()
        ' here we handel a problem - ER0069908
        HasGuiLayerError = True
        ' Get rid of the timer message from the command message text
        Dim tabPos As Integer = CommandMessage.IndexOf(vbTab)
        ' Text from the first tab onward is cut off, so "Transfer<tab>00:12" becomes "Transfer"
        ' before the cancelled text is added.
        If -1 <> tabPos Then
            CommandMessage = CommandMessage.Substring(0, tabPos)
        End If
        CommandMessage = CommandMessage & vbNewLine & MessageCenter.GetMessage("IDS_CANCELLED")

    End Sub

    ''' <summary>
    ''' Resets the GUI error flag. If already connected, it adds nothing to the message. Otherwise
    ''' it opens the session, and on success reloads the model, replaces the document and
    ''' re-initializes the feature with the new connection, adding True. A failed connect or any
    ''' exception adds False.
    ''' </summary>
    Private Sub DoOpenSession(ByVal aMessengerInfo As dMAP110MessengerInfo)

        Try
            HasGuiLayerError = False
            If Not CType(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.IsLocalConnectionConnected Then
                ' Silent error handling is switched on before OpenSession, and the result is
                ' judged afterwards by checking the connection again.
                CType(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.ErrorHandlingSilentModeRequired = True
                OpenSession()
                If CType(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.IsLocalConnectionConnected Then
                    ExecuteModelLoading()
                    CType(MAP110Client.Session, dMAPClientSession).LocalConnection.Document = New DeviceDescriptionDocument(WpfDeviceInformation.DeviceDescription)
                    CType(Feature, ImageTransferBulkPicassoFeature).ReInit(WpfDeviceInformation, DeviceInfos, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters, CType(MAP110Client.Session, dMAPClientSession).LocalConnection, CType(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher)
                    aMessengerInfo.AddParam(True)
                Else
                    aMessengerInfo.AddParam(False)
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("DoOpenSession: " & ex.Message)
            aMessengerInfo.AddParam(False)
        End Try

    End Sub

    Private Sub ExecuteModelLoading()
        ' Loads the device model through the business layer with the Model command type and no
        ' data.
        GUI2BL(Nothing, CmdDataSet.CmdTypes.Model)
    End Sub

    Public Overrides ReadOnly Property ProgressText() As String
        Get
            Return CommandText()
        End Get
    End Property

    Public Overrides ReadOnly Property CommandText() As String
        Get
            Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        End Get
    End Property
    Protected Overloads Overrides Sub InitDialog()
        MyBase.InitDialog()

        ' Manual sizing stops the window from fitting its content, and the host's client size
        ' starts at the 700 x 350 minimum.
        m_CmdWindow.SizeToContent = SizeToContent.Manual
        m_CmdWindow.MinHeight = 350
        m_CmdWindow.MinWidth = 700
        m_WpfHostDlg.ClientSize = New System.Drawing.Size(CType(m_CmdWindow.MinWidth, Integer), CType(m_CmdWindow.MinHeight, Integer))
    End Sub

    ''' <summary>
    ''' An empty or whitespace setting is returned unchanged. A bare "*.img" or "*.hfz", or a
    ''' folder that no longer exists, gives "*.img" in the versioned user documents folder.
    ''' Otherwise the stored path is returned if the file exists, else "*.img" in its folder.
    ''' </summary>
    Public Function GetImageFileName() As String
        Dim fullPathImageFileName As String = String.Empty
        Dim imageFileName As String = My.MySettings.Default.Tool_BulkFileSelection
        If String.IsNullOrWhiteSpace(imageFileName) Then
            Return imageFileName
        End If
        ' GetDirectoryName of a bare name is an empty string, for which Directory.Exists is False.
        ' So a bare "report.img" also ends up in the default folder.
        Dim path As String = System.IO.Path.GetDirectoryName(imageFileName)
        Dim defaultFileName As String = "*.img"
        If String.IsNullOrEmpty(imageFileName) OrElse "*.img" = imageFileName OrElse "*.hfz" = imageFileName OrElse (Not System.IO.Directory.Exists(path)) Then
            fullPathImageFileName = System.IO.Path.Combine(AppDataPath.VersionedUserDocuments, defaultFileName)
        Else
            If Not System.IO.File.Exists(imageFileName) Then
                ' For example, a missing "D:\Img\old.img" in an existing D:\Img gives
                ' "D:\Img\*.img".
                fullPathImageFileName = System.IO.Path.Combine(path, "*.img")
            Else
                fullPathImageFileName = imageFileName
            End If
        End If
        Return fullPathImageFileName
    End Function

    Protected Overrides Function DisposeFeature() As Boolean
        ' The document is detached and the GUI state refreshed only when one is attached. Base
        ' disposal runs in every case.
        If Not CType(MAP110Client.Session, dMAPClientSession).LocalConnection.Document Is Nothing Then
            CType(MAP110Client.Session, dMAPClientSession).LocalConnection.Document = Nothing
            CType(MAP110Client.Session, dMAPClientSession).UpdateGuiState(Nothing)
        End If
        Return MyBase.DisposeFeature()
    End Function
#End Region

End Class
