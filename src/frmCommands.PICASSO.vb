' Builds a billing-values dialog command around a BillingValuesFeature. InitFeature creates the
' feature from the WPF device information, the command header's model mapping and parameters, and
' the association object list held by BlCommandManager. After a read, DoPostExecute_ReadCommand
' shows the feature fully visible in a new dialog. When the read model differs from the last
' device seen, it then runs the device check against a freshly loaded default description.
' LoadChildDialogData rebuilds the same feature from a saved file into a WPFHost, and the
' overridden properties prefer values from the created feature over the base class.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Common.Tracing
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Public Class GuiCmdBillingValuesPicasso
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constants"

#End Region

#Region "Constructors"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        Me.UseScrollView = True
        Me.HasOwnToolbar = True
        ' Turns on m_LoadAssociationObjectList for this command; InitFeature separately copies the
        ' list BlCommandManager already holds into the WPF device information.
        m_LoadAssociationObjectList = True
    End Sub
#End Region

#Region "Methods"

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        ' The feature is replaced only when DeviceModelID is non-empty; otherwise Feature keeps
        ' its previous value and True is still returned. DeviceModelID is the override below, so
        ' once a feature exists and isVaderFirmware() is true it yields formatted, non-empty text.
        If String.IsNullOrEmpty(Me.DeviceModelID) = False Then
            Me.WpfDeviceInformation.IsAssociationObjectListLoaded = True
            Me.WpfDeviceInformation.CurrentAssociationObjectList = Me.MAP110Client.BlCommandManager.AsssociationObjectList
            ' Model references and parameters come from the current CmdHeader, so CmdHeader must
            ' be set up before this runs.
            Feature = New BillingValuesFeature(aFeatureTitle,
                                                   DirectCast(Me.WpfDeviceInformation, dMAP.Common.DeviceInfo),
                                                   Me.MAP110Client,
                                                   Me.GetModelReferences(CmdHeader.ModelMapping),
                                                   Me.GetParameters(CmdHeader.Parameters))

        End If
        Return True
    End Function
#End Region

#Region "Overrides"

    ''' <summary>
    ''' Overrides the methode to use actual implemented features
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DoPostExecute_ReadCommand()

        ' The base post-processing is not called; the dialog is initialized, the child dialog set
        ' up, the feature made fully visible and view-model data loaded, in that order.
        Me.InitDialog()

        Me.SetNewChildDialog(False)
        Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
        ' Data loading is skipped when the feature has no view model.
        If Me.Feature.FeatureControlViewModel IsNot Nothing Then
            Me.Feature.FeatureControlViewModel.LoadData()
        End If
        LoadDefaultDeviceDescriptionBasedOnDeviceId()
    End Sub


    ''' <summary>
    ''' Acts only when the client has no last device or its ModelId differs from DDModelID of the
    ''' read data, for example last "A" and read "B". The default description for the read model,
    ''' firmware and calendar object is then loaded into a new data set and the device mapping
    ''' refreshed from it. CheckNewDevice runs next, and the mapping is finally refreshed from the
    ''' read data again, so only CheckNewDevice works against the default description. Matching IDs
    ''' skip all of this.
    ''' </summary>
    Private Sub LoadDefaultDeviceDescriptionBasedOnDeviceId()
        ' DirectCast throws when CmdData holds another type; only Nothing ends the method early.
        Dim dmCmd As DeviceDescriptionDataSet = DirectCast(Me.CmdData, DeviceDescriptionDataSet)
        If dmCmd Is Nothing Then
            Return
        End If

        If MAP110Client.oLastDeviceInfo Is Nothing OrElse MAP110Client.oLastDeviceInfo.ModelId <> dmCmd.SingletonDD.DDModelID Then
            Dim DefaultCmdDeviceDescription As DeviceDescriptionDataSet
            DefaultCmdDeviceDescription = New DeviceDescriptionDataSet

            DeviceDescriptionFileUtility.LoadModel(dmCmd.SingletonDD.DDModelID, Nothing, dmCmd.SingletonDD.DDFirmware, DeviceDescriptionDataSet.ModelTypes.DEVICE_TYPE, dmCmd.SingletonDD.DDCalendarObject, 0, DeviceDescriptionFileUtility.TemplatesReloadingModes.LoadLastModelVersion, DefaultCmdDeviceDescription, Tracer, Nothing, Nothing, Nothing, True)
            MAP110Client.BlCommandManager.RefreshDeviceMappingDataSet(DefaultCmdDeviceDescription)
            Me.MAP110Client.CheckNewDevice(Me)
            ' Restores the mapping to the read data, so code after this method works on the device
            ' actually read.
            MAP110Client.BlCommandManager.RefreshDeviceMappingDataSet(dmCmd)
            DefaultCmdDeviceDescription = Nothing
        End If

    End Sub

#End Region

#Region "IChildDialog Members"

    ''' <summary>
    ''' Reopens a saved command file, rebuilds the device information and feature from it, and hosts
    ''' the feature control in a new WPFHost. True is returned only for a read command whose file
    ''' opened.
    ''' </summary>
    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean


        Dim ret As Boolean = False
        If aCommandDataLoader Is Nothing Then
            ' show file corrupt message
            aErrorPrompt = MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            Return False
        End If

        ' A loader error is passed back but does not end the method; a missing loader title falls
        ' back to the file-open error title.
        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            End If
        End If
        ' Open reads the file into the active document's device description, and that data set is
        ' used for the rest of this block.
        If aCommandDataLoader.ModelDataSet IsNot Nothing Then
            Dim cmdDD As DeviceDescriptionDataSet = MAP110Client.ActiveDocument.DeviceDescription
            If MAP.Server.DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, cmdDD, Tracer) Then

                Dim aChildDialog As New WPFHost(False)
                For Each row As DeviceDescriptionDataSet.AttributesRow In cmdDD.Attributes
                    row.Selected = True
                Next



                ' Rebuilt from the file's IDs before the converter, which takes DeviceInfos, and
                ' before InitFeature, which uses WpfDeviceInformation and CmdHeader.
                Me.DeviceInfos = New MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)

                Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, cmdDD)
                MAP110Client.BlCommandManager.LoadConverterToCmdHeader(Me.CmdHeader, Me.DeviceInfos)

                Me.InitFeature(Me.GetCommandTitle)
                ' Set after InitFeature so that it applies to the newly created feature;
                ' LoadFeatureControl then builds the control the host displays.
                Me.Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.PartiallySelected

                Me.Feature.LoadFeatureControl()

                ' overwrite previous content with new
                aChildDialog.WPFElementHost.Child = Me.Feature.FeatureControl


                ' update also the GUI elements


                Select Case Me.CommandType
                    ' Only a read command hides the button panel, publishes the host as
                    ' NewChildDialog and reports success.
                    Case CommandTypes.ReadCmd
                        aChildDialog.PanelButtons.Visible = False ' Disable OK button
                        Me.NewChildDialog = aChildDialog
                        ret = True
                    Case CommandTypes.WriteCmd

                    Case Else  ' types not used

                End Select
            End If
        End If


        Return ret
    End Function

    ''' <summary>
    ''' Prefers the DlmsDeviceId of the feature's device information, falling back to the base value
    ''' before a feature exists.
    ''' </summary>
    Public Overrides ReadOnly Property DlmsDeviceId As String
        Get
            Dim aDlmsDeviceId As String = Nothing
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                aDlmsDeviceId = Me.Feature.DeviceInformation.DlmsDeviceId
            Else
                aDlmsDeviceId = MyBase.DlmsDeviceId
            End If
            Return aDlmsDeviceId

        End Get
    End Property

    ''' <summary>
    ''' With a feature present and DeviceInfos.isVaderFirmware() true, returns COSEM_MODEL_INFO_TEXT
    ''' followed by the model ID in parentheses, e.g. model M1 gives "&lt;text&gt; (M1)"; otherwise
    ''' returns the base value.
    ''' </summary>
    Public Overrides ReadOnly Property DeviceModelID As String
        Get
            Dim aDeviceModelID As String = Nothing
            If Me.Feature IsNot Nothing AndAlso Me.DeviceInfos IsNot Nothing AndAlso Me.DeviceInfos.isVaderFirmware() Then
                aDeviceModelID = String.Format("{0} ({1})", COSEM_MODEL_INFO_TEXT, Me.DeviceInfos.ModelId)
            Else
                aDeviceModelID = MyBase.DeviceModelID
            End If
            Return aDeviceModelID
        End Get
    End Property

    ''' <summary>
    ''' Wraps the meter type in parentheses, so X becomes "(X)"; the device information must be a
    ''' WpfDeviceInfo or the DirectCast throws.
    ''' </summary>
    Public Overrides ReadOnly Property DeviceMeterType As String
        Get
            Dim aDeviceMeterType As String = Nothing
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                aDeviceMeterType = String.Format("({0})", DirectCast(Me.Feature.DeviceInformation, WpfDeviceInfo).GetMeterType)
            Else
                aDeviceMeterType = MyBase.DeviceMeterType
            End If
            Return aDeviceMeterType
        End Get
    End Property

#End Region

End Class
