' Shows instantaneous values for a device, with the title prefixed by a name read from the active
' document. InitFeature builds InstantaneousValuesFeatureE355 directly and checks the device with
' the client; after a read, the dialog is rebuilt and the data reloaded. LoadChildDialogData
' instead opens a saved file into the active document's device description, rebuilds the device
' information and hosts the feature control in a WPFHost. The ID, model and meter-type properties
' prefer the feature's device information.
Imports System.ComponentModel
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.WPF
Imports System.Windows.Controls
Imports System.Windows
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.dMAP.Common

Public Class GuiCmdInstantaneousWPFE355
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Logical name that getDeviceID2 looks up in the active document's objects to find the
    ''' attribute used as the title prefix.
    ''' </summary>
    Private LogicalNameDeviceID2 As String = "0000600101FF"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType

        UseScrollView = True
        HasOwnToolbar = True
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Dim deviceName As String = getDeviceID2()
        If Not String.IsNullOrWhiteSpace(deviceName) Then
            ' For example, device name "12345678" and title "Instantaneous Values" give "12345678
            ' - Instantaneous Values". An empty or blank name leaves the title alone.
            aFeatureTitle = String.Format("{0} - {1}", deviceName, aFeatureTitle)
        End If

        Feature = New InstantaneousValuesFeatureE355(aFeatureTitle,
                                                   Me.WpfDeviceInformation,
                                                   Me.MAP110Client,
                                                   GetModelReferences(CmdHeader.ModelMapping),
                                                   GetParameters(CmdHeader.Parameters))
        MAP110Client.CheckNewDevice(Me)
        Return True
    End Function

    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' After a read, the dialog is reinitialised without a new child dialog and the feature is
        ' made Enabled. Its data is reloaded only when a view model exists.
        InitDialog()
        SetNewChildDialog(False)
        Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Enabled
        If Me.Feature.FeatureControlViewModel IsNot Nothing Then
            Me.Feature.FeatureControlViewModel.LoadData()
        End If
    End Sub

    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        Dim ret As Boolean = False
        ' A missing loader reports the invalid-file-data and file-open error texts and returns
        ' False at once.
        If aCommandDataLoader Is Nothing Then
            aErrorPrompt = MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            Return False
        Else
            ' Loader error text is copied out, with the file-open title as fallback. Processing
            ' still continues, so a loader with both an error and a model data set can still build
            ' a dialog.
            If (Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText)) Then
                aErrorPrompt = aCommandDataLoader.ErrorText
                If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                    aErrorTitle = aCommandDataLoader.ErrorTitle
                Else
                    aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
                End If
            End If
            If Not aCommandDataLoader.ModelDataSet Is Nothing Then

                Dim reportServerDeviceDescriptionDataSet As NORLANIA.MAP.Common.DeviceDescriptionDataSet = MAP110Client.ActiveDocument.DeviceDescription

                ' The file is opened into the active document's own device description dataset,
                ' which then also feeds the new WpfDeviceInformation.
                If NORLANIA.MAP.Server.DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, reportServerDeviceDescriptionDataSet, Tracer, 0, Nothing, Nothing) Then
                    Dim aWpfHost As New WPFHost(False)
                    For Each attr As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow In reportServerDeviceDescriptionDataSet.Attributes
                        attr.Selected = True
                    Next
                    Me.DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)
                    Me.WpfDeviceInformation = NORLANIA.dMAP110.Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, reportServerDeviceDescriptionDataSet)
                    MAP110Client.BlCommandManager.LoadConverterToCmdHeader(Me.CmdHeader, Me.DeviceInfos, True)

                    ' InitFeature is rerun with the rebuilt device information, so the title
                    ' prefix is read again from the active document and CheckNewDevice runs again.
                    Me.InitFeature(Me.GetCommandTitle())
                    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.NotVisibleExpanded
                    Feature.LoadFeatureControl()
                    aWpfHost.WPFElementHost.Child = Feature.FeatureControl
                    ' Only a read command yields a child dialog, with its button panel hidden, and
                    ' a True result. Other command types return False even though the feature was
                    ' built.
                    Select Case Me.CommandType
                        Case CommandTypes.ReadCmd
                            aWpfHost.PanelButtons.Visible = False
                            Me.NewChildDialog = aWpfHost
                            ret = True
                    End Select
                End If

            End If
        End If
        Return ret
    End Function
    Public Overrides ReadOnly Property DlmsDeviceId As String
        Get
            Dim retValue As String = Nothing
            ' Once a feature with device information exists, these properties take their values
            ' from it; before that, the base values are returned.
            If Not Me.Feature Is Nothing AndAlso Not Me.Feature.DeviceInformation Is Nothing Then
                retValue = Me.Feature.DeviceInformation.DlmsDeviceId
            Else
                retValue = MyBase.DlmsDeviceId
            End If
            Return retValue
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceModelID As String
        Get
            Dim retValue As String = Nothing
            If Not Me.Feature Is Nothing AndAlso Not Me.Feature.DeviceInformation Is Nothing Then
                ' For example, a model ID M gives the COSEM_MODEL_INFO_TEXT followed by " (M)".
                retValue = String.Format("{0} ({1})", COSEM_MODEL_INFO_TEXT, Me.Feature.DeviceInformation.ModelId)
            Else
                retValue = MyBase.DeviceModelID
            End If
            Return retValue
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceMeterType As String
        Get
            Dim retValue As String = Nothing
            If Not Me.Feature Is Nothing AndAlso Not Me.Feature.DeviceInformation Is Nothing Then
                ' The device information must be a WpfDeviceInfo, or DirectCast throws; the meter
                ' type is wrapped in parentheses.
                retValue = String.Format("({0})", DirectCast(Me.Feature.DeviceInformation, NORLANIA.dMAP110.Common.WpfDeviceInfo).GetMeterType)
            Else
                retValue = MyBase.DeviceMeterType
            End If
            Return retValue
        End Get
    End Property
    Private Function getDeviceID2() As String
        Dim deviceID2 As String = String.Empty
        Dim retText As String = String.Empty
        Dim objectRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.ObjectsRow = MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(LogicalNameDeviceID2, False)
        ' ChildAttributes(1) is the object's second attribute. A missing object or value gives an
        ' empty result.
        If objectRow IsNot Nothing AndAlso objectRow.ChildAttributes(1).AttributeValueExpression IsNot Nothing Then
            retText = objectRow.ChildAttributes(1).AttributeValueExpression
            ' Single quotes are stripped, so "'ABC123'" becomes "ABC123". A value that is blank
            ' after stripping also gives an empty result.
            retText = retText.Replace("'", "")
            If Not String.IsNullOrWhiteSpace(retText) Then
                deviceID2 = String.Format("{0}", retText)
            End If
        End If
        Return deviceID2
    End Function

End Class
