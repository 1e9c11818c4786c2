' Drives the bulk image-transfer wizard for three E360 device models. InitFeature needs a
' model-specific configuration feature. It then builds ImageTransferBulkPicassoFeatureV1 with the
' local connection, its watcher, the image type and the saved file selection. It also subscribes
' DoOpenSession to the feature's "OpenSession" messages, so the feature can ask the command to
' reconnect, reload the model and reinitialise it. The local connection's document is replaced
' with one built from the device description, and DisposeFeature clears it again. On OK the
' feature's error text is appended to CommandMessage; on cancel the session is aborted and changes
' are rejected.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Threading
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common

Public Class GuiCmdImageTransferBulkPicassoV1
    Inherits GuiCmdWpfFeatureWizardDialogBaseClass

    Private m_EventWaitHandle As System.Threading.EventWaitHandle = New System.Threading.EventWaitHandle(False, System.Threading.EventResetMode.AutoReset)
    Private m_SubProcedureExecuted As Boolean = False
    Private m_FUPAction As String = ""
    ''' <summary>
    ''' Messenger taken from the feature in InitFeature; it holds the "OpenSession" registration.
    ''' </summary>
    Private m_Messenger As MvvmFoundation.Wpf.Messenger = Nothing

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ' Parameters are read here so they exist before InitFeature, which reads them again from
        ' the header.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        ' CommandMessage starts as the command text. On cancel it is cut at the first tab and the
        ' cancellation text is appended.
        CommandMessage = Me.CommandText
        UseScrollView = True
    End Sub

    Private ReadOnly Property ImageTransferType As IImageTransferBulkPicassoFeature.ImageTypes
        Get
            ' The value is compared upper-cased, so "plc" or "Mbus" match. A missing key or any
            ' other value, such as "FW", falls back to APPLICATION.
            If m_CommandParameters.ContainsKey("IMAGE_TRANSFER_TYPE") Then
                Select Case m_CommandParameters("IMAGE_TRANSFER_TYPE").ToUpper
                    Case "PLC"
                        Return IImageTransferBulkPicassoFeature.ImageTypes.PLC
                    Case "MBUS"
                        Return IImageTransferBulkPicassoFeature.ImageTypes.MBUS
                End Select
            End If
            Return IImageTransferBulkPicassoFeature.ImageTypes.APPLICATION
        End Get
    End Property

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        Dim configFeature As NORLANIA.E.Client.WPF.IConfigurationPicassoFeature = GetDeviceConfiguration()
        ' Models without a configuration feature make InitFeature return False before any feature
        ' or messenger registration is created.
        If configFeature Is Nothing Then
            Return False
        End If

        ' The initial file selection comes from GetImageFileName, and the meter type comes from
        ' the configuration feature built above.
        Feature = New NORLANIA.dMAP110.WPF.ImageTransferBulkPicassoFeatureV1(aFeatureTitle, _
                                                                    WpfDeviceInformation, _
                                                                    Me.DeviceInfos, _
                                                                    Me.MAP110Client, _
                                                                    GetModelReferences(CmdHeader.ModelMapping), _
                                                                    m_CommandParameters, _
                                                                    Me.MAP110Client.Session.LocalConnection, _
                                                                    Me.MAP110Client.Session.LocalConnectionWatcher, _
                                                                    ImageTransferType, _
                                                                    GetImageFileName, configFeature.DeviceInformation.MeterTypeId)
        m_Messenger = Me.Feature.Messenger
        ' The feature sends "OpenSession" when it needs a connection. DoOpenSession answers by
        ' adding a Boolean parameter to the message info.
        m_Messenger.Register(Of dMAP110MessengerInfo)("OpenSession", New Action(Of dMAP110MessengerInfo)(AddressOf Me.DoOpenSession))

        With Me.MAP110Client.Session.LocalConnection
            .Document = New NORLANIA.MAP.Server.DeviceDescriptionDocument(Me.WpfDeviceInformation.DeviceDescription)
        End With

        Return True
    End Function

    Private Function GetDeviceConfiguration() As NORLANIA.E.Client.WPF.IConfigurationPicassoFeature
        Dim configFeature As NORLANIA.E.Client.WPF.IConfigurationPicassoFeature = Nothing
        ' Model IDs are compared exactly and case-sensitively. Any other model, including other
        ' E360 variants, yields Nothing.
        If DeviceModelID = "E360M01" Then
            configFeature = New NORLANIA.E360M01.Client.WPF.ConfigurationFeature(String.Empty, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        ElseIf DeviceModelID = "E360N01" Then
            configFeature = New NORLANIA.E360N01.Client.WPF.ConfigurationFeature(String.Empty, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        ElseIf DeviceModelID = "E360P01" Then
            configFeature = New NORLANIA.E360P01.Client.WPF.ConfigurationFeature(String.Empty, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        End If
        Return configFeature
    End Function

    Protected Overrides Sub HandleDialogResultOK()
        Dim imageTransferFeature As ImageTransferBulkPicassoFeatureV1 = DirectCast(Me.m_Feature, ImageTransferBulkPicassoFeatureV1)

        Dim errorInfo As String = imageTransferFeature.ErrorInfoString
        ' Error text counts only while the transfer is unfinished. A finished feature or an empty
        ' error string leaves HasGuiLayerError and CommandMessage unchanged.
        If Not imageTransferFeature.IsStateFinished Then
            If (Not String.IsNullOrEmpty(errorInfo)) Then
                Me.HasGuiLayerError = True
                Me.CommandMessage &= ControlChars.NewLine & errorInfo
            End If
        End If
    End Sub

    Protected Overrides Sub HandleDialogResultFALSE()
        ' The device session is aborted first. Then, if CmdData is a DeviceDescriptionDataSet, its
        ' pending edits are rolled back.
        Me.MAP110Client.Session.LocalConnection.DeviceConnection.AbortSession()
        Dim DeviceDescriptionDataSet As NORLANIA.MAP.Common.DeviceDescriptionDataSet = TryCast(Me.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
        If DeviceDescriptionDataSet IsNot Nothing Then
            DeviceDescriptionDataSet.RejectChanges()
        End If

        Dim imageTransferFeature As ImageTransferBulkPicassoFeatureV1 = DirectCast(Me.m_Feature, ImageTransferBulkPicassoFeatureV1)
        ' While the feature waits for a manual continue, cancel becomes the ABORT action on the
        ' feature and the command is not marked failed. Otherwise the session is closed and the
        ' cancellation is recorded.
        If imageTransferFeature IsNot Nothing AndAlso imageTransferFeature.CurrentFUPAction = ImageTransferBulkPicassoFeatureViewModel.FUPActionTypes.FUP_MANUAL_ACTION_CONTINUE Then
            imageTransferFeature.DoFUPAction(ImageTransferBulkPicassoFeatureViewModel.FUPActionTypes.FUP_MANUAL_ACTION_ABORT)
        Else
            CloseSession()
            Me.HasGuiLayerError = True
            ' For example, "Image transfer<tab>step 3" becomes "Image transfer" before the newline
            ' and the IDS_CANCELLED text are appended. With no tab the whole message is kept.
            Dim i As Integer = Me.CommandMessage.IndexOf(vbTab)
            If -1 <> i Then
                Me.CommandMessage = Me.CommandMessage.Substring(0, i)
            End If
            Me.CommandMessage &= ControlChars.NewLine & NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_CANCELLED")
        End If
    End Sub

    ''' <summary>
    ''' Runs on "OpenSession" messages. Silent error mode is set before OpenSession. If the
    ''' connection then comes up, the model is loaded, the connection gets a new document, and the
    ''' feature is reinitialised with the current connection objects before True is added. A failed
    ''' connect or any exception adds False. When the connection was already up, no parameter is
    ''' added.
    ''' </summary>
    Private Sub DoOpenSession(ByVal aMessengerInfo As dMAP110MessengerInfo)
        Try
            Me.HasGuiLayerError = False
            If Not Me.MAP110Client.Session.LocalConnectionWatcher.IsLocalConnectionConnected Then
                Me.MAP110Client.Session.LocalConnectionWatcher.ErrorHandlingSilentModeRequired = True
                OpenSession()
                If Me.MAP110Client.Session.LocalConnectionWatcher.IsLocalConnectionConnected Then
                    ExecuteModelLoading()
                    With Me.MAP110Client.Session.LocalConnection
                        .Document = New NORLANIA.MAP.Server.DeviceDescriptionDocument(Me.WpfDeviceInformation.DeviceDescription)
                    End With
                    DirectCast(Feature, ImageTransferBulkPicassoFeatureV1).ReInit(Me.WpfDeviceInformation, Me.DeviceInfos, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters, Me.MAP110Client.Session.LocalConnection, Me.MAP110Client.Session.LocalConnectionWatcher)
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
        GUI2BL(Nothing, NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes.COM_VERBINDUNGS_AUFBAU)
    End Sub

    Public Overrides ReadOnly Property ProgressText As String
        Get
            Return Me.CommandText
        End Get
    End Property

    Public Overrides ReadOnly Property CommandText As String
        Get
            ' The text is always looked up as the ExecuteCmd output text, whatever command type
            ' this instance was built with; ProgressText reuses it.
            Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        End Get
    End Property


    Protected Overrides Sub InitDialog()
        MyBase.InitDialog()
        ' Manual sizing stops the window from shrinking to its content, and the WinForms host
        ' opens at the same 700 by 350 minimum.
        Me.m_CmdWindow.SizeToContent = System.Windows.SizeToContent.Manual
        Me.m_CmdWindow.MinHeight = 350
        Me.m_CmdWindow.MinWidth = 700
        MyBase.m_WpfHostDlg.ClientSize = New System.Drawing.Size(CInt(Me.m_CmdWindow.MinWidth), CInt(Me.m_CmdWindow.MinHeight))
    End Sub

    ''' <summary>
    ''' Returns the saved bulk file selection. An empty or whitespace setting is returned
    ''' unchanged. "*.img", "*.hfz" or a path whose directory does not exist gives "*.img" in
    ''' the versioned user documents folder. Otherwise the saved path is returned if the file
    ''' exists, else "*.img" in its directory.
    ''' </summary>
    Public Function GetImageFileName() As String
        Dim tmpFileName As String = String.Empty
        tmpFileName = My.MySettings.Default.Tool_BulkFileSelection
        If String.IsNullOrWhiteSpace(tmpFileName) Then
            Return tmpFileName
        Else
            Dim tmpDirectory As String = Path.GetDirectoryName(tmpFileName)
            Dim selectedFile As String = "*.img"
            If String.IsNullOrEmpty(tmpFileName) OrElse "*.img" = tmpFileName OrElse "*.hfz" = tmpFileName OrElse Not Directory.Exists(tmpDirectory) Then
                selectedFile = Path.Combine(NORLANIA.General.Common.AppDataPath.VersionedUserDocuments, "*.img")
            ElseIf File.Exists(tmpFileName) Then
                selectedFile = tmpFileName
            Else
                ' For example, a saved "D:\Images\old.img" that no longer exists, inside an
                ' existing D:\Images, gives "D:\Images\*.img".
                selectedFile = Path.Combine(tmpDirectory, "*.img")
            End If
            Return selectedFile
        End If
    End Function

    Protected Overrides Function DisposeFeature() As Boolean
        'set null to document to avoid marks as modified
        If Not Me.MAP110Client.Session.LocalConnection.Document Is Nothing Then
            Me.MAP110Client.Session.LocalConnection.Document = Nothing
            Me.MAP110Client.Session.UpdateGuiState(Nothing)
        End If

        Return MyBase.DisposeFeature()
    End Function

End Class
