' Runs an image transfer wizard for a device over the session's local connection. InitFeature
' builds the feature from two inputs: the image type taken from the command parameters and a start
' file taken from the user settings. It also subscribes DoOpenSession to the feature's OpenSession
' messages, and that handler opens the connection, reloads the model and re-initialises the
' feature. The local connection holds a device description document while the feature lives, and
' DisposeFeature clears it. The dialog-result handlers turn the feature's end state, or a cancel,
' into the command message and error flag.
Imports System.IO
Imports System.Threading
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.ClientBase.WPF
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP.Client.WPF
Imports NorlaNia.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.General.WPF
Imports MvvmFoundation.Wpf

Public Class GuiCmdImageTransferPicassoE355 : Inherits GuiCmdWpfFeatureWizardDialogBaseClass

#Region "Constructor"
  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    m_CommandParameters = GetParameters(CmdHeader.Parameters)
    CommandMessage = CommandText
    UseScrollView = True
  End Sub
#End Region

  Private m_EventWaitHandle As New EventWaitHandle(False, EventResetMode.AutoReset)
  Private m_SubProcedureExecuted As Boolean = False
  Private m_FUPAction As String = ""
  Private m_Messenger As MvvmFoundation.Wpf.Messenger = Nothing


  ''' <summary>
  ''' The parameter is upper-cased before matching, so "mbus" or "MBus" gives MBus and "plc" gives
  ''' PLC. A missing key or any other text gives None, and GetImageFileName maps None to the general
  ''' firmware setting.
  ''' </summary>
  Private ReadOnly Property ImageTransferType As IImageTransferPicassoE355Feature.ImageTypes
    Get
      If m_CommandParameters.ContainsKey("IMAGE_TRANSFER_TYPE") Then
        Dim lTransferType As String = m_CommandParameters("IMAGE_TRANSFER_TYPE").ToUpper
        Select Case lTransferType
          Case "PLC"
            Return IImageTransferPicassoE355Feature.ImageTypes.PLC
          Case "MBUS"
            Return IImageTransferPicassoE355Feature.ImageTypes.MBus
        End Select
      End If
      Return IImageTransferPicassoE355Feature.ImageTypes.None
    End Get
  End Property

  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    m_CommandParameters = GetParameters(CmdHeader.Parameters)
    Feature = New ImageTransferPicassoE355Feature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters,
                                                  CType(MAP110Client.Session, dMAPClientSession).LocalConnection,
                                                  CType(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher, ImageTransferType, GetImageFileName())
    m_Messenger = Feature.Messenger
    ' Registration must follow feature creation because the messenger comes from the feature. Each
    ' OpenSession message is answered through the reply parameter that DoOpenSession adds.
    m_Messenger.Register(Of dMAP110MessengerInfo)("OpenSession", AddressOf DoOpenSession)
    ' The document is built from the current device description. DoOpenSession replaces it after a
    ' model reload, and DisposeFeature sets it back to Nothing.
    CType(MAP110Client.Session, dMAPClientSession).LocalConnection.Document = New DeviceDescriptionDocument(WpfDeviceInformation.DeviceDescription)

    Return True
  End Function

  Protected Overrides Sub HandleDialogResultOK()
    Dim lFeature As ImageTransferPicassoE355Feature = CType(m_Feature, ImageTransferPicassoE355Feature)
    Dim lError = lFeature.ErrorInfoString
    ' An error is reported only when the feature has not finished and has an error text. A
    ' finished transfer keeps the original message even if an error string remains.
    If Not lFeature.IsStateFinished AndAlso Not String.IsNullOrEmpty(lError) Then
      HasGuiLayerError = True
      CommandMessage &= vbCrLf & lError
    End If
  End Sub

  Protected Overrides Sub HandleDialogResultFALSE()
    ' Every cancel aborts the device session first, before pending data set edits are rejected and
    ' before either branch below runs.
    CType(MAP110Client.Session, dMAPClientSession).LocalConnection.DeviceConnection.AbortSession()

    Dim lDeviceDocumentDS As DeviceDescriptionDataSet = TryCast(CmdData, DeviceDescriptionDataSet)
    If Not lDeviceDocumentDS Is Nothing Then
      lDeviceDocumentDS.RejectChanges()
    End If
    Dim lFeature As ImageTransferPicassoE355Feature = CType(m_Feature, ImageTransferPicassoE355Feature)
    ' If cancel arrives while the current action is WaitEwoGet, the feature runs ActivateFirmware
    ' instead. In that case the session is not closed and the command is not marked as failed.
    If Not lFeature Is Nothing AndAlso lFeature.CurrentFUPAction = ImageTransferPicassoE355FeatureViewModel.FUPActionTypes.WaitEwoGet Then
      lFeature.DoFUPAction(ImageTransferPicassoE355FeatureViewModel.FUPActionTypes.ActivateFirmware)
    Else
      CloseSession()
      HasGuiLayerError = True
      Dim lPos As Integer
      ' Only the text before the first tab is kept, then the cancel text is appended. For example,
      ' "Transfer", tab, "step 3" becomes "Transfer", a new line and the IDS_CANCELLED message.
      lPos = CommandMessage.IndexOf(vbTab)
      If (-1 <> lPos) Then
        CommandMessage = CommandMessage.Substring(0, lPos)
      End If
      CommandMessage &= vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
    End If

  End Sub

  ''' <summary>
  ''' Replies True only when the connection could be opened. It replies False when the connection
  ''' stays closed or any exception is thrown. When the watcher already reports a connection,
  ''' nothing is opened and no reply parameter is added.
  ''' </summary>
  Private Sub DoOpenSession(aMessengerInfo As dMAP110MessengerInfo)
    Try
      Me.HasGuiLayerError = False
      Dim lConnectionOpen As Boolean = CType(Me.MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.IsLocalConnectionConnected
      If Not lConnectionOpen Then
        ' The silent error-handling flag is set before OpenSession, and the outcome is checked
        ' afterwards through IsLocalConnectionConnected.
        CType(Me.MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.ErrorHandlingSilentModeRequired = True

        OpenSession()
        If CType(Me.MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.IsLocalConnectionConnected Then
          'do the Model reading here
          ExecuteModelLoading()
          ' The model is loaded first, so the rebuilt document and the re-initialised feature both
          ' use the device information as it stands after the load.
          CType(MAP110Client.Session, dMAPClientSession).LocalConnection.Document = New DeviceDescriptionDocument(WpfDeviceInformation.DeviceDescription)

          Dim lFeature As ImageTransferPicassoE355Feature = CType(Feature, ImageTransferPicassoE355Feature)
          lFeature.ReInit(WpfDeviceInformation,
                     Me.DeviceInfos, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters,
                     CType(Me.MAP110Client.Session, dMAPClientSession).LocalConnection,
                     CType(Me.MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher)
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
    Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.GetModel)
  End Sub

#Region "Overrides"
  Public Overrides ReadOnly Property ProgressText As String
    Get
      Return CommandText
    End Get
  End Property

  ''' <summary>
  ''' Both ProgressText and CommandText use the output text of the execute variant of the command
  ''' name, whatever the actual command type is.
  ''' </summary>
  Public Overrides ReadOnly Property CommandText As String
    Get
      Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
    End Get
  End Property

  Protected Overrides Sub InitDialog()
    MyBase.InitDialog()
    ' Sizing switches to manual with a 700 by 350 minimum, and the host dialog's client area is
    ' set to that same size.
    m_CmdWindow.SizeToContent = Windows.SizeToContent.Manual
    m_CmdWindow.MinHeight = 350
    m_CmdWindow.MinWidth = 700
    Me.m_WpfHostDlg.ClientSize = New Size(m_CmdWindow.MinWidth, m_CmdWindow.MinHeight)
  End Sub

#End Region 'Overrides

#Region "Methods"
  ''' <summary>
  ''' The stored path is chosen per image type, and type None uses the general setting. If the path
  ''' is empty, equals "*.img", or its directory does not exist, the result is "*.img" under
  ''' VersionedUserDocuments. Otherwise the stored path is returned if the file exists, else
  ''' "*.img" in its directory.
  ''' </summary>
  Public Function GetImageFileName() As String
    Dim lFilePath As String = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.Tool_FirmwareFileSelection
    Select Case ImageTransferType
      Case IImageTransferPicassoE355Feature.ImageTypes.MBus
        lFilePath = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.Tool_FirmwareFileSelectionMBUS
      Case IImageTransferPicassoE355Feature.ImageTypes.PLC
        lFilePath = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.Tool_FirmwareFileSelectionPLC
    End Select
    Dim lDir = If(String.IsNullOrEmpty(lFilePath), "", System.IO.Path.GetDirectoryName(lFilePath))
    Dim lFileTypes = "*.img"
    Dim lFilePathAndName = lFileTypes
    If (String.IsNullOrEmpty(lFilePath) OrElse "*.img" = lFilePath OrElse Not System.IO.Directory.Exists(lDir)) Then
      lFilePathAndName = Path.Combine(AppDataPath.VersionedUserDocuments, "*.img")
    Else
      ' Example: if a stored path's folder exists but its file is gone, the result is that folder
      ' combined with *.img.
      If File.Exists(lFilePath) Then
        lFilePathAndName = lFilePath
      Else
        lFilePathAndName = Path.Combine(lDir, "*.img")
      End If
    End If
    Return lFilePathAndName
  End Function

  ''' <summary>
  ''' The document is cleared and the GUI state refreshed only when a document is set; the base
  ''' class does the rest of the cleanup.
  ''' </summary>
  Protected Overrides Function DisposeFeature() As Boolean
    If CType(MAP110Client.Session, dMAPClientSession).LocalConnection.Document IsNot Nothing Then
      CType(MAP110Client.Session, dMAPClientSession).LocalConnection.Document = Nothing
      CType(MAP110Client.Session, dMAPClientSession).UpdateGuiState(Nothing)
    End If
    Return MyBase.DisposeFeature()
  End Function

#End Region 'Methods

End Class
