Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common

''' <summary>
''' GUI command to list the wireless devices of the network in a continuously read feature.
''' </summary>
Public Class GuiCmdListOfWirelessDevicesV2
    Inherits GuiCmdWpfContinuousReadFeatureDialogBaseClassV2

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdListOfWirelessDevicesV2"/> class.
    ''' </summary>
    ''' <param name="aMainFrame">The main application instance.</param>
    ''' <param name="aCommandName">Name of the command.</param>
    ''' <param name="aCommandType">Type of the command.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, _
                ByVal aCommandName As String, _
                ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_SessionAction = ExecutionManager.SessionActions.Open
        m_CommandType = aCommandType
        MyBase.UseScrollView = True
    End Sub

    ''' <summary>
    ''' Initializes the feature.
    ''' </summary>
    ''' <param name="aFeatureTitle">The feature title.</param>
    ''' <returns><c>true</c> if the feature is successfully initialized, <c>false</c> otherwise.</returns>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        ' This is built only when missing. DLMS id, software configuration and contacts are left
        ' as empty strings; only model, firmware and configuration come from the WPF device
        ' information.
        If Me.DeviceInfos Is Nothing Then
            Me.DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation("", Me.WpfDeviceInformation.ModelId, Me.WpfDeviceInformation.FirmwareVersion, Me.WpfDeviceInformation.ConfigurationString, "", "")

        End If

        'Add the REPETITION_INTERVAL into the parameters table for the refresh period only for this command.
        Me.CmdHeader.Parameters.AddParametersRow(Me.CmdHeader.Command, "REPETITION_INTERVAL", m_RepetitionInterval.ToString())

        ' The REPETITION_INTERVAL row is added to the parameters table just above, before
        ' GetParameters reads that table here, so the feature receives the refresh period with its
        ' other parameters.
        Me.Feature = New ListOfWirelessDevicesFeatureV2(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetParameters(Me.CmdHeader.Parameters))
        Return True


    End Function

    ''' <summary>
    ''' Returns Nothing when there is no feature, no view model, or a view model of another type.
    ''' </summary>
    Private ReadOnly Property ContinuousReadFeatureControlViewModel() As NORLANIA.dMAP110.WPF.dMAP110ContinuousReadFeatureControlViewModelV2
        Get
            If Not Me.Feature Is Nothing AndAlso Not Me.Feature.FeatureControlViewModel Is Nothing Then
                Return TryCast(Me.Feature.FeatureControlViewModel, NORLANIA.dMAP110.WPF.dMAP110ContinuousReadFeatureControlViewModelV2)

            End If
            Return Nothing

        End Get
    End Property


    ''' <summary>
    ''' Initializes the feature dialog containing the feature.
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()
        ' Overrides the Open action set in the constructor with StayOpen, so the session is not
        ' closed once the continuous read dialog exists.
        Me.ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.StayOpen
        Dim contReadDlg As New NORLANIA.dMAP110.WPF.dMAP110ContinuousReadFeatureDialogV2(Me.Feature.Label, Me.Feature, MyBase.UseScrollView)
        contReadDlg.Init()
        contReadDlg.ResizeMode = System.Windows.ResizeMode.NoResize
        Me.m_ContinuousReadFeatureDialog = contReadDlg

        Me.SetFeatureDialogOwner()
    End Sub


    Protected Overrides ReadOnly Property CommandDataSetSubset() As NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets
        Get
            Return NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets.ListOfWirelessDevicesFeature
        End Get
    End Property

    ''' <summary>
    ''' Writes the data to a device.
    ''' </summary>
    Protected Overridable Sub DoExecuteWrite()
        Select Case Me.CommandType
            ' Only write types reach the device. Any other type just sets a message and does not
            ' throw.
            Case GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.WriteAttrCmd, GuiCmdBase.CommandTypes.WriteFieldCmd
                Me.DoExecute(Me.m_SessionAction, CmdDataSet.CmdTypes.CMD_WRITE)
            Case Else
                Me.CommandMessage = "There is no implementation for the command " & Me.CommandName & " of type " & Me.CommandType.ToString & "!"
        End Select
    End Sub

    ''' <summary>
    ''' Executes this command with the given dialog.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        ' With KeepDialog, open child dialogs are closed before a new read fills the feature
        ' again.
        If Me.KeepDialog Then
            Me.CloseChildren()
        End If

        Me.DoExecuteRead()

        ' A read that left an error message skips all of this without throwing, so the error
        ' message stays with the caller.
        If Me.CommandErrorMessage.Length = 0 Then
            ' The read result must be a DeviceDescriptionDataSet. Nothing or any other type throws
            ' IDS_NoDevice instead of showing an empty dialog.
            Dim aDeviceDescDataset As NORLANIA.MAP.Common.DeviceDescriptionDataSet = TryCast(Me.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
            If Not aDeviceDescDataset Is Nothing Then

                ' DeviceInfos must already be set at this point. The fallback that builds it in
                ' InitFeature runs only after this line, and it builds it from the
                ' WpfDeviceInformation replaced here.
                Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(Me.DeviceInfos.DlmsDeviceId, Me.DeviceInfos.ModelId, Me.DeviceInfos.Firmware, Me.DeviceInfos.ConfigId, Me.DeviceInfos.SoftwareConfigId, Me.DeviceInfos.TransmittingContacts, aDeviceDescDataset)


                ' The steps run in a fixed order: build the feature, extra initialisation, load
                ' the control, check model rules, post-execute. Each later step uses the Feature
                ' created by InitFeature.
                If Me.InitFeature(Me.GetCommandTitle) Then
                    Me.DoAdditionalInitilaisation()
                    Me.Feature.LoadFeatureControl()
                    Me.Feature.CheckModelRules()
                    Me.DoPostExecute()
                Else
                    Throw New MAPException("IDS_NoDevice")
                End If

            Else
                Throw New MAPException("IDS_NoDevice")

            End If
        End If

    End Sub
End Class
