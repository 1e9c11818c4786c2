' Builds a billing-values dialog command around a BillingValuesFeatureV2, whose title is prefixed
' with a second device ID read from the active device description. After a read, the feature is
' shown fully visible in a new dialog. When the read model differs from the last device seen, the
' device check runs against a freshly loaded default description before the read mapping is
' restored. LoadChildDialogData rebuilds the feature from a saved file into a WPFHost, and the
' overridden properties prefer values from the created feature.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server

Public Class GuiCmdBillingValuesWpfE355
    Inherits GuiCmdWpfFeatureDialogBaseClass


#Region "Fields"
    ''' <summary>
    ''' Logical name of the object whose attribute value getDeviceID2 reads from the device
    ''' description's Objects table.
    ''' </summary>
    Dim LogicalNameDeviceID2 As String = "0000600101FF"
#End Region

#Region "Constructors"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        Me.UseScrollView = True
        Me.HasOwnToolbar = True
    End Sub

#End Region

#Region "Methods"
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        ' Example: a stored ID of ABC123 and title T give "ABC123 - T"; an empty or missing ID
        ' leaves the title unchanged.
        Dim deviceID2 As String = getDeviceID2()
        If Not String.IsNullOrWhiteSpace(deviceID2) Then
            aFeatureTitle = String.Format("{0} - {1}", deviceID2, aFeatureTitle)
        End If

        Me.Feature = New BillingValuesFeatureV2(aFeatureTitle, WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetParameters(CmdHeader.Parameters))

        Return True
    End Function
#End Region

#Region "Overrides"

    ''' <summary>
    ''' Overrides the methode to use actual implemented features
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DoPostExecute_ReadCommand()

        ' The base post-processing is not called; dialog initialization, child dialog setup, full
        ' visibility and view-model loading run in that order, and the description check comes
        ' last.
        Me.InitDialog()

        Me.SetNewChildDialog(False)
        Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
        If Me.Feature.FeatureControlViewModel IsNot Nothing Then
            Me.Feature.FeatureControlViewModel.LoadData()
        End If
        LoadDefaultDeviceDescriptionBasedOnDeviceId()

    End Sub


    ''' <summary>
    ''' Acts only when the client has no last device or its ModelId differs from DDModelID of the
    ''' read data, e.g. "A" versus "B". It loads the default description for the read model,
    ''' firmware and calendar object into a new data set and refreshes the mapping from it.
    ''' CheckNewDevice runs next, and the mapping is then refreshed from the read data again.
    ''' </summary>
    Private Sub LoadDefaultDeviceDescriptionBasedOnDeviceId()
        ' DirectCast throws when CmdData is another type; only Nothing ends the method early.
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
            MAP110Client.BlCommandManager.RefreshDeviceMappingDataSet(dmCmd)
            DefaultCmdDeviceDescription = Nothing
        End If

    End Sub
#End Region

#Region "IChildDialog Members"

    ''' <summary>
    ''' Reopens a saved command file into the active document's device description, rebuilds the
    ''' device information and feature from it, and hosts the feature control in a new WPFHost. True
    ''' is returned only for a read command whose file opened.
    ''' </summary>
    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean


        Dim ret As Boolean = False
        If aCommandDataLoader Is Nothing Then
            ' show file corrupt message
            aErrorPrompt = MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            Return False
        End If

        ' Loader errors are passed out but do not end the method; a missing title falls back to
        ' the file-open error title.
        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            End If
        End If
        If aCommandDataLoader.ModelDataSet IsNot Nothing Then
            Dim cmdDD As DeviceDescriptionDataSet = MAP110Client.ActiveDocument.DeviceDescription
            If MAP.Server.DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, cmdDD, Tracer) Then

                Dim aChildDialog As New WPFHost(False)
                For Each row As DeviceDescriptionDataSet.AttributesRow In cmdDD.Attributes
                    row.Selected = True
                Next



                ' Rebuilt before the converter, which takes DeviceInfos, and before InitFeature,
                ' which uses WpfDeviceInformation and CmdHeader.
                Me.DeviceInfos = New MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)

                Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, cmdDD)
                MAP110Client.BlCommandManager.LoadConverterToCmdHeader(Me.CmdHeader, Me.DeviceInfos)

                Me.InitFeature(Me.GetCommandTitle)
                ' Set after InitFeature so that it applies to the new feature.
                Me.Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.PartiallySelected

                Me.Feature.LoadFeatureControl()

                ' overwrite previous content with new
                aChildDialog.WPFElementHost.Child = Me.Feature.FeatureControl


                ' update also the GUI elements


                Select Case Me.CommandType
                    ' Only a read command publishes the host as NewChildDialog and reports
                    ' success.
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
    ''' Once a feature with device information exists, gives COSEM_MODEL_INFO_TEXT plus that model
    ''' ID in parentheses, e.g. "&lt;text&gt; (M1)".
    ''' </summary>
    Public Overrides ReadOnly Property DeviceModelID As String
        Get
            Dim aDeviceModelID As String = Nothing
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                aDeviceModelID = String.Format("{0} ({1})", COSEM_MODEL_INFO_TEXT, Me.Feature.DeviceInformation.ModelId)
            Else
                aDeviceModelID = MyBase.DeviceModelID
            End If
            Return aDeviceModelID
        End Get
    End Property

    ''' <summary>
    ''' Gives "(X)" for meter type X; the device information must be a WpfDeviceInfo for the
    ''' DirectCast.
    ''' </summary>
    Public Overrides ReadOnly Property DeviceMeterType As String
        Get
            Dim aDeviceMeterType As String = Nothing
            If Me.Feature IsNot Nothing AndAlso Me.Feature.DeviceInformation IsNot Nothing Then
                aDeviceMeterType = String.Format("({0})", DirectCast(Me.Feature.DeviceInformation, WpfDeviceInfo).GetMeterType())
            Else
                aDeviceMeterType = MyBase.DeviceMeterType
            End If
            Return aDeviceMeterType
        End Get
    End Property

#End Region

#Region "getDeviceID2"
    ''' <summary>
    ''' Finds the object named by LogicalNameDeviceID2 in the active document's description and
    ''' takes the value expression of ChildAttributes(1). All single quotes are removed, so
    ''' "'ABC123'" becomes "ABC123". A missing object or expression, or a value that is blank after
    ''' stripping, gives an empty string.
    ''' </summary>
    Private Function getDeviceID2() As String
        Dim ret As String = String.Empty
        Dim plainDeviceID2 As String = String.Empty
        Dim objectsRow As DeviceDescriptionDataSet.ObjectsRow = Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(LogicalNameDeviceID2)

        If objectsRow IsNot Nothing Then
            If objectsRow.ChildAttributes(1).AttributeValueExpression IsNot Nothing Then
                plainDeviceID2 = objectsRow.ChildAttributes(1).AttributeValueExpression
                plainDeviceID2 = plainDeviceID2.Replace("'", "")

                If Not String.IsNullOrWhiteSpace(plainDeviceID2) Then
                    ret = String.Format("{0}", plainDeviceID2)
                End If
            End If
        End If
        Return ret
    End Function

#End Region
End Class
