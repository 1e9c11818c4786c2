Imports System.Windows
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' GuiCmd class for the ListOfWirelessDevices feature.
''' </summary>
Public Class GuiCmdListOfWirelessDevices
    Inherits GuiCmdWpfContinuousReadFeatureDialogBaseClass

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        ' Continuous-read dialog listing wireless devices. The constructor sets the session to
        ' Open; InitFeatureDialog later switches the threaded manager to StayOpen.
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        'As it is an ContinuousRead cmd set "default"-mode for continuous update
        m_SessionAction = ExecutionManager.SessionActions.Open
        UseScrollView = True

    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' DeviceInfos is built from the WPF device information only when it is missing. The first
        ' and last two fields are left empty.
        If DeviceInfos Is Nothing Then
            DeviceInfos = New MAP.Common.DeviceInformation("", WpfDeviceInformation.ModelId, WpfDeviceInformation.FirmwareVersion, WpfDeviceInformation.ConfigurationString, "", "")
        End If
        ' The interval row is added before GetParameters below so that the feature receives it.
        CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, "REPETITION_INTERVAL", m_RepetitionInterval.ToString)

        Feature = New ListOfWirelessDevicesFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetParameters(CmdHeader.Parameters))
        Return True
    End Function

    ''' <summary>
    ''' Gets the ContinuousRead feature control view model.
    ''' </summary>
    Private ReadOnly Property ContinuousReadFeatureControlViewModel As WPF.dMAP110ContinuousReadFeatureControlViewModel
        Get
            If Not Feature Is Nothing AndAlso
                Not Feature.FeatureControlViewModel Is Nothing Then
                Return TryCast(Feature.FeatureControlViewModel,  _
                    WPF.dMAP110ContinuousReadFeatureControlViewModel)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Initializes the feature dialog.
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()
        ' Continuous reads use StayOpen here, replacing the Open action set in the constructor.
        MyBase.ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.StayOpen

        ' The cast needs Feature to be the ListOfWirelessDevicesFeature that InitFeature creates.
        Dim tdlg As New NORLANIA.dMAP110.WPF.dMAP110ContinuousReadFeatureDialog(Feature.Label, CType(Feature, NORLANIA.dMAP110.WPF.ListOfWirelessDevicesFeature), MyBase.UseScrollView)
        tdlg.Init()
        CType(tdlg, Window).ResizeMode = ResizeMode.NoResize
        Me.m_ContinuousReadFeatureDialog = tdlg
        SetFeatureDialogOwner()
    End Sub

    ''' <summary>
    ''' Gets the command data set subset.
    ''' </summary>
    Protected Overrides ReadOnly Property CommandDataSetSubset() As NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets
        Get
            'Device, Model and Firmware must be provided in the command parameters for READ and WRITE
            Return NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets.E360ParameterDeviceModelFirmwareInfo Or NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets.E360ContinuousReadParameterDependends
        End Get
    End Property

    ''' <summary>Executes the command for the write action</summary>
    Protected Overridable Sub DoExecuteWrite()

        ' Only write-type commands reach the device. Other types only set an explanatory message
        ' and throw nothing.
        Select Case Me.CommandType
            Case CommandTypes.NumericWrite, CommandTypes.WriteCmd, CommandTypes.TableWrite
                DoExecute(m_SessionAction, CmdDataSet.CmdTypes.Write)

            Case Else
                'GuiCmds of other types cannot serve as write commands
                CommandMessage = "There is no implementation for the command " & Me.CommandName & " of type " & Me.CommandType.ToString & "!"
        End Select

    End Sub

    ''' <summary>
    ''' Executes the command, with initializing the values from the last command execution (only once).
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()

        ' With KeepDialog set, open child windows are closed before the command runs again.
        If KeepDialog Then
            Me.CloseChildren()
        End If

        DoExecuteRead()

        ' Any error message from the read skips the feature setup. CommandErrorMessage must not
        ' be Nothing here.
        If CommandErrorMessage.Length = 0 Then

            ' CmdData must be a DeviceDescriptionDataSet; otherwise IDS_NoDevice is thrown.
            Dim tCmdData As MAP.Common.DeviceDescriptionDataSet = TryCast(Me.CmdData, MAP.Common.DeviceDescriptionDataSet)

            If Not tCmdData Is Nothing Then

                'Init the Device info before feature creation,         
                'some feature init code relies on correct device info
                WpfDeviceInformation = Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo( _
                    DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts,
                    tCmdData)

                ' The order is device info, InitFeature, extra initialisation, LoadFeatureControl,
                ' CheckModelRules, then DoPostExecute. If InitFeature returns False, the same
                ' IDS_NoDevice error is thrown.
                If InitFeature(GetCommandTitle()) Then
                    DoAdditionalInitilaisation()

                    Feature.LoadFeatureControl()
                    Feature.CheckModelRules()

                    DoPostExecute()
                Else
                    Throw New Common.MAPException("IDS_NoDevice", Common.MAPException.ExceptionInfoTypes.Error)
                End If

            Else
                Throw New Common.MAPException("IDS_NoDevice", Common.MAPException.ExceptionInfoTypes.Error)
            End If

        End If

    End Sub
End Class
