' Runs WPF feature dialogs for device commands: a firmware image transfer wizard and three read
' dialogs that show instantaneous-value features. GuiCmdImageTransferPicasso picks one of two
' transfer features from the firmware flags, serves the feature's "OpenSession" messenger
' requests, and on cancel either sends a port reset or closes the session. It attaches a
' DeviceDescriptionDocument to the session's local connection while the wizard is open and
' detaches it when the feature is disposed. The three read classes share one pattern. InitFeature
' builds an InstantaneousValuesFeature over the command manager's association object list, and
' LoadChildDialogData rebuilds the device data from a saved file and hosts the feature read-only.
Imports System.ComponentModel
Imports System.IO
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.SERVER
Imports NORLANIA.MAP.Tools
Imports MvvmFoundation.Wpf

''' <summary>
''' Wizard command that transfers a firmware image to the device through the session's local
''' connection, with the image kind taken from the IMAGE_TRANSFER_TYPE command parameter.
''' </summary>
Public Class GuiCmdImageTransferPicasso
    Inherits GuiCmdWpfFeatureWizardDialogBaseClass

#Region "fields"

    Private m_EventWaitHandle As New System.Threading.EventWaitHandle(False, System.Threading.EventResetMode.AutoReset)
    Private m_SubProcedureExecuted As Boolean = False
    Private m_FUPAction As String = String.Empty


    ''' <summary>
    ''' Messenger of the created feature, held so the "OpenSession" registration made in InitFeature
    ''' reaches DoPostExecute-independent session handling in DoOpenSession.
    ''' </summary>
    Private m_Messenger As Messenger = Nothing

#End Region

    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ' Parameters are read here so ImageTransferType and GetImageFileName work before
        ' InitFeature runs; InitFeature reads them again from the same header.
        m_CommandParameters = Me.GetParameters(CmdHeader.Parameters)
        CommandMessage = CommandText

        ' No comment here; the constructor only wires base settings.
        UseScrollView = True
    End Sub

    ''' <summary>
    ''' Maps the IMAGE_TRANSFER_TYPE parameter case-insensitively, for example "mbus" becomes "MBUS"
    ''' and yields ImageTypes.MBUS; a missing key or an unlisted value such as "XYZ" falls through
    ''' to Standard.
    ''' </summary>
    Private ReadOnly Property ImageTransferType As IImageTransferPicassoFeature.ImageTypes
        Get
            If m_CommandParameters.ContainsKey("IMAGE_TRANSFER_TYPE") Then
                Select Case m_CommandParameters("IMAGE_TRANSFER_TYPE").ToUpper
                    Case "PLC"
                        Return IImageTransferPicassoFeature.ImageTypes.PLC
                    Case "MBUS"
                        Return IImageTransferPicassoFeature.ImageTypes.MBUS
                    Case "LTEMODEM"
                        Return IImageTransferPicassoFeature.ImageTypes.LTEModem
                    Case "EDITABLE"
                        Return IImageTransferPicassoFeature.ImageTypes.Editable
                End Select
            End If
            Return IImageTransferPicassoFeature.ImageTypes.Standard
        End Get
    End Property

    ''' <summary>
    ''' Creates the transfer feature, subscribes to its "OpenSession" requests and binds the device
    ''' description to the local connection; it always returns True.
    ''' </summary>
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        m_CommandParameters = Me.GetParameters(CmdHeader.Parameters)
        ' Lanterel, OBTENEX and Diego firmware get ImageTransferPicassoFeatureV2; every other
        ' device gets the first feature. Both receive the same arguments, including the
        ' session's local connection and its watcher.
        If Not DeviceInfos.isLanterelFirmware AndAlso Not DeviceInfos.isOBTENEXFirmware AndAlso Not DeviceInfos.isDiegoFirmware Then
            Feature = New ImageTransferPicassoFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.m_CommandParameters,
                                     DirectCast(MAP110Client.Session, dMAPClientSession).LocalConnection, DirectCast(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher, Me.ImageTransferType, Me.GetImageFileName)
        Else
            Feature = New ImageTransferPicassoFeatureV2(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.m_CommandParameters,
                                     DirectCast(MAP110Client.Session, dMAPClientSession).LocalConnection, DirectCast(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher, Me.ImageTransferType, Me.GetImageFileName)
        End If


        ' The messenger exists only after Feature is assigned, so this registration must follow
        ' the constructor calls above.
        m_Messenger = Me.Feature.Messenger
        m_Messenger.Register(Of dMAP110MessengerInfo)("OpenSession", AddressOf DoOpenSession)

        Dim lLocalConnectionObject As dMAPClientSession = DirectCast(MAP110Client.Session, dMAPClientSession)
        ' The local connection gets a document built from the current device description;
        ' DisposeFeature clears it again and refreshes the GUI state.
        lLocalConnectionObject.LocalConnection.Document = New DeviceDescriptionDocument(WpfDeviceInformation.DeviceDescription)

        Return True

    End Function

    ''' <summary>
    ''' On OK, an unfinished feature that reports an error text marks the command as failed and
    ''' appends that text on a new line of CommandMessage.
    ''' </summary>
    Protected Overrides Sub HandleDialogResultOK()
        Dim lFeature = DirectCast(m_Feature, ImageTransferPicassoFeature)

        Dim lErrorInfoString = lFeature.ErrorInfoString

        If Not lFeature.IsStateFinished AndAlso Not String.IsNullOrEmpty(lErrorInfoString) Then
            HasGuiLayerError = True
            CommandMessage = CommandMessage & vbNewLine & lErrorInfoString
        End If
    End Sub

    ''' <summary>
    ''' On cancel, the device session is aborted first and pending edits in the command data set are
    ''' rolled back when CmdData is a DeviceDescriptionDataSet.
    ''' </summary>
    Protected Overrides Sub HandleDialogResultFALSE()
        DirectCast(MAP110Client.Session, dMAPClientSession).LocalConnection.DeviceConnection.AbortSession()

        Dim lCmdDataSet As DeviceDescriptionDataSet = TryCast(CmdData, DeviceDescriptionDataSet)
        If lCmdDataSet IsNot Nothing Then lCmdDataSet.RejectChanges()

        ' Spezielle Behandlung für Pic-1800: Falls abgebrochen wurde, während das Image per mMB 
        ' uebertragen und aktiviert wird, so dass Port1 und 2 nicht mehr erreichbar sind,  
        ' dann wird beim Kommunikationsabbruch Port1 einfach neuinitialisiert, damit man die Pics wieder ansprechen kann.
        Dim lFeature As ImageTransferPicassoFeature = DirectCast(m_Feature, ImageTransferPicassoFeature)

        ' When the cancel hits during Activation_Multicast, the feature is sent Reset_Port1
        ' instead of closing the session, and no cancel error is set on this path.
        If lFeature IsNot Nothing AndAlso lFeature.CurrentFUPAction = ImageTransferPicassoFeatureViewModel.FUPActionTypes.Activation_Multicast Then
            ' Activation_Multicast durch Reset_Port1 ersetzen, um Port1 neu anzulegen und danach erst aufs Ende springen, weil sonst kein Speichern mehr geht.
            lFeature.DoFUPAction(ImageTransferPicassoFeatureViewModel.FUPActionTypes.Reset_Port1)
        Else
            CloseSession()

            ' Set error text
            HasGuiLayerError = True
            ' Anything from the first tab onward is cut off before the cancel text is added, for
            ' example "Transfer" & Tab & "Details" becomes "Transfer" followed by a new line and
            ' the IDS_CANCELLED message.
            Dim i As Integer = CommandMessage.IndexOf(ControlChars.Tab)
            If (i <> -1) Then
                CommandMessage = CommandMessage.Substring(0, i)
            End If
            CommandMessage = CommandMessage & ControlChars.NewLine & MessageCenter.GetMessage("IDS_CANCELLED")
        End If
    End Sub

    ''' <summary>
    ''' Handles the feature's "OpenSession" message: it opens the session only when the local
    ''' connection is down and reports the outcome as a Boolean parameter on the message info.
    ''' </summary>
    Private Sub DoOpenSession(aMessengerInfo As dMAP110MessengerInfo)

        Try
            HasGuiLayerError = False
            If Not DirectCast(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.IsLocalConnectionConnected Then
                ' Silent error handling is switched on before OpenSession so connection failures
                ' are reported through the False reply rather than by the watcher's own error
                ' handling.
                DirectCast(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.ErrorHandlingSilentModeRequired = True

                OpenSession()

                If DirectCast(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher.IsLocalConnectionConnected Then
                    ' Model loading runs only after a confirmed connection, then the document is
                    ' rebuilt and the feature re-initialised with the fresh connection and watcher
                    ' objects.
                    ExecuteModelLoading()

                    Dim lLocalConnectionObject As dMAPClientSession = DirectCast(MAP110Client.Session, dMAPClientSession)
                    lLocalConnectionObject.LocalConnection.Document = New DeviceDescriptionDocument(WpfDeviceInformation.DeviceDescription)

                    DirectCast(Me.Feature, ImageTransferPicassoFeature).ReInit(WpfDeviceInformation, DeviceInfos, Me.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters, lLocalConnectionObject.LocalConnection, lLocalConnectionObject.LocalConnectionWatcher)
                    aMessengerInfo.AddParam(True)
                Else
                    aMessengerInfo.AddParam(False)
                End If

            End If

        Catch ex As Exception
            ' Any exception is traced and answered with False, so the caller always sees a failed
            ' open instead of the exception.
            Trace.WriteLine("DoOpenSession: " & ex.Message)
            aMessengerInfo.AddParam(False)
        End Try

    End Sub

    Private Sub ExecuteModelLoading()
        ' Sends a LoadModelCmd with no data through the GUI-to-business-layer path.
        GUI2BL(Nothing, CmdDataSet.CmdTypes.LoadModelCmd)
    End Sub

    Public Overrides ReadOnly Property ProgressText As String
        Get
            ' Progress shows the same text as the command output.
            Return CommandText
        End Get
    End Property

    ''' <summary>
    ''' Text is looked up as the OUTPUT_TEXT of an ExecuteCmd under this command name, whatever the
    ''' actual command type.
    ''' </summary>
    Public Overrides ReadOnly Property CommandText As String
        Get
            ' 101457, 101921
            Return CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        End Get
    End Property

    Protected Overrides Sub InitDialog()
        MyBase.InitDialog()
        ' Manual sizing keeps the window from shrinking to its content; the host dialog is then
        ' sized to the minimum of 700 by 350.
        m_CmdWindow.SizeToContent = System.Windows.SizeToContent.Manual
        m_CmdWindow.MinHeight = 350
        m_CmdWindow.MinWidth = 700
        m_WpfHostDlg.ClientSize = New Size(CInt(m_CmdWindow.MinWidth), CInt(m_CmdWindow.MinHeight))
    End Sub

    ''' <summary>
    ''' Builds the initial file pattern for the image picker from the saved setting of the matching
    ''' image type, with Standard using the general setting.
    ''' </summary>
    Public Function GetImageFileName() As String

        Dim lFilePath As String = My.MySettings.Default.Tool_FirmwareFileSelection
        Select Case Me.ImageTransferType
            Case IImageTransferPicassoFeature.ImageTypes.PLC
                lFilePath = My.MySettings.Default.Tool_FirmwareFileSelectionPLC
            Case IImageTransferPicassoFeature.ImageTypes.MBUS
                lFilePath = My.MySettings.Default.Tool_FirmwareFileSelectionMBUS
            Case IImageTransferPicassoFeature.ImageTypes.LTEModem
                lFilePath = My.MySettings.Default.Tool_FirmwareFileSelectionLTEMODEMStack
            Case IImageTransferPicassoFeature.ImageTypes.Editable
                lFilePath = My.MySettings.Default.Tool_FirmwareFileSelectionMBUSSlaveDevice
        End Select

        ' Path.GetDirectoryName is skipped for an empty setting; "*.img" alone yields an empty
        ' directory, which the next test catches.
        Dim lDirectoryOnly As String = If(String.IsNullOrEmpty(lFilePath), String.Empty, Path.GetDirectoryName(lFilePath))

        ' default ist "<UserDocuments>\*.img"
        Dim lInitialFile As String = "*.img"

        ' Three outcomes: an empty setting, the bare pattern or a missing folder give
        ' VersionedUserDocuments\*.img; an existing file such as C:\Fw\a.img is returned as is; a
        ' missing file in an existing folder gives C:\Fw\*.img.
        If String.IsNullOrEmpty(lFilePath) OrElse ("*.img" = lFilePath) OrElse Not Directory.Exists(lDirectoryOnly) Then
            lInitialFile = Path.Combine(AppDataPath.VersionedUserDocuments, "*.img")
        ElseIf File.Exists(lFilePath) Then
            lInitialFile = lFilePath
        Else
            lInitialFile = Path.Combine(lDirectoryOnly, "*.img")
        End If

        Return lInitialFile

    End Function

    ''' <summary>
    ''' Detaches the device document set in InitFeature and DoOpenSession and refreshes the GUI
    ''' state with no document before the base disposal.
    ''' </summary>
    Protected Overrides Function DisposeFeature() As Boolean
        ' Dev-data must be reset:
        Dim lLocalConnectionObject As dMAPClientSession = DirectCast(MAP110Client.Session, dMAPClientSession)
        If lLocalConnectionObject.LocalConnection.Document IsNot Nothing Then
            lLocalConnectionObject.LocalConnection.Document = Nothing
            lLocalConnectionObject.UpdateGuiState(Nothing)
        End If

        Return MyBase.DisposeFeature()
    End Function

End Class

''' <summary>
''' Read command that shows its values through an InstantaneousValuesFeature, either live after a
''' read or from a saved file.
''' </summary>
Public Class GuiCmdPowerFactorsWPF
    Inherits GuiCmdWpfFeatureDialogBaseClass


#Region "constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType

        UseScrollView = True
        HasOwnToolbar = True

        ' Requests the association object list so InitFeature can hand it to the feature.
        m_LoadAssociationObjectList = True

    End Sub

#End Region

#Region "dialogs"

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        ' The device info is marked as having its association object list, taken from the
        ' business-layer command manager, before the feature is built over it.
        Me.WpfDeviceInformation.IsAssociationObjectListLoaded = True
        Me.WpfDeviceInformation.CurrentAssociationObjectList = MAP110Client.BlCommandManager.AsssociationObjectList

        Feature = New InstantaneousValuesFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetParameters(CmdHeader.Parameters))
        ' The command is passed to CheckNewDevice right after the feature exists.
        MAP110Client.CheckNewDevice(Me)

        Return True

    End Function


    ' open child dialog
    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' After a read, the dialog and its child are set up, the feature is switched to Default
        ' visibility and its view model loads the data.
        InitDialog()
        SetNewChildDialog(False)

        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Default
        If Me.Feature.FeatureControlViewModel IsNot Nothing Then
            Me.Feature.FeatureControlViewModel.LoadData()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds device data from a saved file into a read-only host; it returns True only for a
    ''' ReadCmd whose file opens, and fills the error prompt and title for the caller.
    ''' </summary>
    Public Overrides Function LoadChildDialogData(aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        Dim lRet As Boolean = False

        ' A missing loader is a hard failure with the generic invalid-data and file-open messages.
        If aCommandDataLoader Is Nothing Then
            aErrorPrompt = MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            Return False
        End If

        ' An error text from the loader is passed on, but processing continues, so a file can
        ' still open while an error prompt is set.
        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
            ' error message already gotten
            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            End If
        End If

        If (aCommandDataLoader.ModelDataSet IsNot Nothing) Then
            Dim lCmdDataSet = MAP110Client.ActiveDocument.DeviceDescription
            ' The file is opened into the active document's device description, keeping model
            ' filter settings; all attributes are then marked selected.
            If DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, lCmdDataSet, Tracer, 0, Nothing, DeviceDescriptionFileUtility.ModelFilterResolutions.keep) Then
                Dim lWPFHost As New WPFHost(False)
                For Each lAttributeRow As DeviceDescriptionDataSet.AttributesRow In lCmdDataSet.Attributes
                    lAttributeRow.Selected = True
                Next

                ' Device info is built from the loader's device and model IDs alone, with the
                ' remaining arguments left as Nothing.
                DeviceInfos = New DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)

                WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, lCmdDataSet)

                ' The converter is loaded into the command header before InitFeature, which reads
                ' the header's model mapping and parameters.
                MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, True)

                InitFeature(GetCommandTitle())
                Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadCmd
                Me.Feature.LoadFeatureControl()
                lWPFHost.WPFElementHost.Child = Feature.FeatureControl
                ' Only ReadCmd gets the host as its child dialog, with the button panel hidden;
                ' other command types leave the result False.
                Select Case CommandType
                    Case CommandTypes.ReadCmd
                        lWPFHost.PanelButtons.Visible = False
                        Me.NewChildDialog = lWPFHost
                        lRet = True
                End Select
            End If
        End If

        Return lRet
    End Function

#Region "public properties"

    ''' <summary>
    ''' Prefers the feature's device ID once the feature and its device info exist, otherwise the
    ''' base value.
    ''' </summary>
    Public Overrides ReadOnly Property DlmsDeviceId As String
        Get
            Dim lDlmsDeviceId As String = Nothing

            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                lDlmsDeviceId = Feature.DeviceInformation.DlmsDeviceId
            Else
                lDlmsDeviceId = MyBase.DlmsDeviceId
            End If

            Return lDlmsDeviceId
        End Get
    End Property

    ' txt 26987
    Public Overrides ReadOnly Property DeviceModelID As String
        Get
            Dim lModelId As String = Nothing

            ' For Vader firmware the text is the COSEM model text plus the model ID, for example
            ' "<COSEM text> (ABC)".
            If Me.DeviceInfos IsNot Nothing AndAlso Me.DeviceInfos.isVaderFirmware Then
                lModelId = String.Format("{0} ({1})", COSEM_MODEL_INFO_TEXT, Me.DeviceInfos.ModelId)
            Else
                lModelId = MyBase.DeviceModelID
            End If

            Return lModelId
        End Get
    End Property

    ' CSMAP-43
    Public Overrides ReadOnly Property DeviceMeterType As String
        Get
            Dim lResult As String = Nothing

            ' The meter type is shown in parentheses, for example "(type)", once the feature
            ' carries device info; the cast assumes that info is a WpfDeviceInfo.
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                lResult = $"({DirectCast(Feature.DeviceInformation, WpfDeviceInfo).GetMeterType})"
            Else
                lResult = MyBase.DeviceMeterType
            End If

            Return lResult
        End Get
    End Property

#End Region

End Class ' end GuiCmdPowerFactorsWPF

''' <summary>
''' Same read flow as GuiCmdPowerFactorsWPF, also using an InstantaneousValuesFeature.
''' </summary>
Public Class GuiCmdOperatingTimesWPF
    Inherits GuiCmdWpfFeatureDialogBaseClass


#Region "constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType

        UseScrollView = True
        HasOwnToolbar = True

        m_LoadAssociationObjectList = True

    End Sub

#End Region

#Region "dialogs"

    ''' <summary>
    ''' Hands the command manager's association object list to the device info, then builds the
    ''' feature and calls CheckNewDevice.
    ''' </summary>
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        Me.WpfDeviceInformation.IsAssociationObjectListLoaded = True
        Me.WpfDeviceInformation.CurrentAssociationObjectList = MAP110Client.BlCommandManager.AsssociationObjectList

        Feature = New InstantaneousValuesFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetParameters(CmdHeader.Parameters))
        MAP110Client.CheckNewDevice(Me)

        Return True

    End Function


    ' open child dialog
    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' After a read, sets up the dialog and child, switches to Default visibility and loads
        ' view-model data when a view model exists.
        InitDialog()
        SetNewChildDialog(False)

        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Default
        If Me.Feature.FeatureControlViewModel IsNot Nothing Then
            Me.Feature.FeatureControlViewModel.LoadData()
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Loads a saved file into a read-only host as in the power factors command; only ReadCmd
    ''' returns True.
    ''' </summary>
    Public Overrides Function LoadChildDialogData(aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        Dim lRet As Boolean = False

        If aCommandDataLoader Is Nothing Then
            aErrorPrompt = MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            Return False
        End If

        ' The loader's error text is passed on, with the file-open title as fallback, while
        ' loading continues.
        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
            ' error message already gotten
            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            End If
        End If

        If (aCommandDataLoader.ModelDataSet IsNot Nothing) Then
            Dim lCmdDataSet = MAP110Client.ActiveDocument.DeviceDescription
            ' Opening fills the active document's device description; every attribute is marked
            ' selected afterwards.
            If DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, lCmdDataSet, Tracer, 0, Nothing, DeviceDescriptionFileUtility.ModelFilterResolutions.keep) Then
                Dim lWPFHost As New WPFHost(False)
                For Each lAttributeRow As DeviceDescriptionDataSet.AttributesRow In lCmdDataSet.Attributes
                    lAttributeRow.Selected = True
                Next

                DeviceInfos = New DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)

                WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, lCmdDataSet)

                ' The header converter must be loaded before InitFeature reads the header.
                MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, True)

                InitFeature(GetCommandTitle())
                Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadCmd
                Me.Feature.LoadFeatureControl()
                lWPFHost.WPFElementHost.Child = Feature.FeatureControl
                Select Case CommandType
                    Case CommandTypes.ReadCmd
                        lWPFHost.PanelButtons.Visible = False
                        Me.NewChildDialog = lWPFHost
                        lRet = True
                End Select
            End If
        End If

        Return lRet
    End Function

#Region "public properties"

    Public Overrides ReadOnly Property DlmsDeviceId As String
        Get
            Dim lDlmsDeviceId As String = Nothing

            ' Feature device ID first, base value otherwise.
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                lDlmsDeviceId = Feature.DeviceInformation.DlmsDeviceId
            Else
                lDlmsDeviceId = MyBase.DlmsDeviceId
            End If

            Return lDlmsDeviceId
        End Get
    End Property

    ' txt 26987
    Public Overrides ReadOnly Property DeviceModelID As String
        Get
            Dim lModelId As String = Nothing

            ' Vader firmware gets "<COSEM text> (model ID)"; all others use the base model ID.
            If Me.DeviceInfos IsNot Nothing AndAlso Me.DeviceInfos.isVaderFirmware Then
                lModelId = String.Format("{0} ({1})", COSEM_MODEL_INFO_TEXT, Me.DeviceInfos.ModelId)
            Else
                lModelId = MyBase.DeviceModelID
            End If

            Return lModelId
        End Get
    End Property

    ' CSMAP-43
    Public Overrides ReadOnly Property DeviceMeterType As String
        Get
            Dim lResult As String = Nothing

            ' Meter type in parentheses from the feature's WpfDeviceInfo, else the base value.
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                lResult = $"({DirectCast(Feature.DeviceInformation, WpfDeviceInfo).GetMeterType})"
            Else
                lResult = MyBase.DeviceMeterType
            End If

            Return lResult
        End Get
    End Property

#End Region

End Class ' end GuiCmdOperatingTimesWPF


''' <summary>
''' Read command for instantaneous values; for the E355 family the feature title is prefixed with a
''' second device ID read from the device description.
''' </summary>
Public Class GuiCmdInstantaneousWPF
    Inherits GuiCmdWpfFeatureDialogBaseClass


#Region "constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType

        UseScrollView = True
        HasOwnToolbar = True

        m_LoadAssociationObjectList = True
    End Sub

#End Region

#Region "dialogs"

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        ' With a non-blank second ID, a title "Values" and ID "123" become "123 - Values".
        If WpfDeviceInformation.IsE355Family(DeviceModelID, 1, 1) Then
            Dim lDeviceID As String = Me.getDeviceID2()
            If Not String.IsNullOrWhiteSpace(lDeviceID) Then
                aFeatureTitle = String.Format("{0} - {1}", lDeviceID, aFeatureTitle)
            End If
        End If

        Me.WpfDeviceInformation.IsAssociationObjectListLoaded = True
        Me.WpfDeviceInformation.CurrentAssociationObjectList = MAP110Client.BlCommandManager.AsssociationObjectList

        ' The feature is built after the association list is attached, as in the sibling commands.
        Feature = New InstantaneousValuesFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetParameters(CmdHeader.Parameters))
        MAP110Client.CheckNewDevice(Me)

        Return True

    End Function


    ' open child dialog
    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' After a read, sets up the dialog, switches the feature to Default visibility and loads
        ' data through the view model.
        InitDialog()
        SetNewChildDialog(False)

        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Default
        If Me.Feature.FeatureControlViewModel IsNot Nothing Then
            Me.Feature.FeatureControlViewModel.LoadData()
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Same file-loading path as the sibling commands; InitFeature runs again with the command
    ''' title, so the E355 prefix is re-evaluated against the newly opened description.
    ''' </summary>
    Public Overrides Function LoadChildDialogData(aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        Dim lRet As Boolean = False

        If aCommandDataLoader Is Nothing Then
            aErrorPrompt = MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            Return False
        End If

        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
            ' error message already gotten
            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            End If
        End If

        If (aCommandDataLoader.ModelDataSet IsNot Nothing) Then
            Dim lCmdDataSet = MAP110Client.ActiveDocument.DeviceDescription
            If DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, lCmdDataSet, Tracer, 0, Nothing, DeviceDescriptionFileUtility.ModelFilterResolutions.keep) Then
                Dim lWPFHost As New WPFHost(False)
                For Each lAttributeRow As DeviceDescriptionDataSet.AttributesRow In lCmdDataSet.Attributes
                    lAttributeRow.Selected = True
                Next

                ' Device info carries only the loader's device and model IDs.
                DeviceInfos = New DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)

                WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, lCmdDataSet)

                MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, True)

                InitFeature(GetCommandTitle())
                Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadCmd
                Me.Feature.LoadFeatureControl()
                lWPFHost.WPFElementHost.Child = Feature.FeatureControl
                Select Case CommandType
                    Case CommandTypes.ReadCmd
                        lWPFHost.PanelButtons.Visible = False
                        ' Only a ReadCmd gets the host as its child dialog and a True result.
                        Me.NewChildDialog = lWPFHost
                        lRet = True
                End Select
            End If
        End If

        Return lRet
    End Function

#Region "public properties"

    Public Overrides ReadOnly Property DlmsDeviceId As String
        Get
            Dim lDlmsDeviceId As String = Nothing

            ' Feature device ID when available, otherwise the base value.
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                lDlmsDeviceId = Feature.DeviceInformation.DlmsDeviceId
            Else
                lDlmsDeviceId = MyBase.DlmsDeviceId
            End If

            Return lDlmsDeviceId
        End Get
    End Property

    ' txt 26987
    Public Overrides ReadOnly Property DeviceModelID As String
        Get
            Dim lModelId As String = Nothing

            ' Vader firmware shows the COSEM model text with the model ID in parentheses.
            If Me.DeviceInfos IsNot Nothing AndAlso Me.DeviceInfos.isVaderFirmware Then
                lModelId = String.Format("{0} ({1})", COSEM_MODEL_INFO_TEXT, Me.DeviceInfos.ModelId)
            Else
                lModelId = MyBase.DeviceModelID
            End If

            Return lModelId
        End Get
    End Property

    ' CSMAP-43
    Public Overrides ReadOnly Property DeviceMeterType As String
        Get
            Dim lResult As String = Nothing

            ' Meter type in parentheses from the feature's device info, else the base value.
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                lResult = $"({DirectCast(Feature.DeviceInformation, WpfDeviceInfo).GetMeterType})"
            Else
                lResult = MyBase.DeviceMeterType
            End If

            Return lResult
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Logical name searched in the active device description by getDeviceID2.
    ''' </summary>
    Private LogicalNameDeviceID2 As String = "0000600101FF"
    ''' <summary>
    ''' Returns the value expression of the object's child attribute at index 1 with single quotes
    ''' removed, for example "'123'" gives "123"; a missing object, a Nothing expression or a blank
    ''' result gives an empty string.
    ''' </summary>
    Private Function getDeviceID2() As String
        Dim lResult As String = String.Empty
        Dim lDeviceID2 As String = String.Empty

        Dim lObjectsRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.ObjectsRow = MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(LogicalNameDeviceID2, False)
        If lObjectsRow IsNot Nothing Then
            If (lObjectsRow.ChildAttributes.Item(1).AttributeValueExpression IsNot Nothing) Then
                lDeviceID2 = lObjectsRow.ChildAttributes.Item(1).AttributeValueExpression

                lDeviceID2 = lDeviceID2.Replace("'", "")
                If Not String.IsNullOrWhiteSpace(lDeviceID2) Then
                    lResult = String.Format("{0}", lDeviceID2)
                End If
            End If
        End If
        Return lResult

    End Function


End Class ' end GuiCmdInstantaneousWPF
