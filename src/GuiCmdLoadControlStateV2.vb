Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.UserManagement
Imports System.ComponentModel
Imports NORLANIA.dMAP.Client.WPF.UserControls
Imports NORLANIA.dMAP.Common.Interface
''' <summary>
''' Feature dialog for load control and relay state. ExecuteCommand reads the device first, then
''' refuses some configurations by config id before it builds the feature.
''' </summary>
Public Class GuiCmdLoadControlStateV2
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Constructor for GuiCmdLoadControlStateV2
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    ''' <summary>
    ''' InitFeature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' The feature is built directly here rather than through InitFeatureBase. It takes
        ' WpfDeviceInformation, so ExecuteCommand must assign that before calling this.
        Feature = New LoadControlStateFeatureV2(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
        Return True
    End Function

    ''' <summary>
    ''' PostExecuteReadCmd
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        If Not HasGuiLayerError Then
            ' The log text replaces the message only when the GUI layer reported no error;
            ' otherwise the base message stays.
            CommandMessage = CommandLogText
        End If
    End Sub

    ''' <summary>
    ''' Overriden function to show message
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property CommandLogText() As String
        Get
            ' Feature must be a LoadControlStateFeatureV2; any other type fails this
            ' conversion at run time.
            Dim mControl As LoadControlStateFeatureV2 = Feature
            Dim isReadCmd As Boolean = CmdDataSet.CmdTypes.ReadCmd = BlCommandType
            ' PadRight only pads and never truncates. A 12-character command text gets 8
            ' spaces, then a tab, then the feature text.
            Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, mControl.GetCommandLogText(isReadCmd))
        End Get
    End Property

    ''' <summary>
    ''' Executes Control System
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ExecuteCommand()

        ' Close the child window of this dialog
        If (KeepDialog) Then CloseChildren()

        ' Execute read command
        DoExecuteRead()

        ' Restrict reading for E355A06 Device 
        If CommandName = "LoadControlState_1" Then
            ' These checks run after the read, whether or not it failed. The config id is
            ' split on "."; the sixth segment (index 5), stripped of brackets and spaces,
            ' rejects the device when it equals "6", e.g. "a.b.c.d.e.[ 6 ]". Fewer than six
            ' segments, or no visible value, means no rejection.
            If DeviceInfos.ConfigIdValueInfos.VisibleValue IsNot Nothing AndAlso DeviceInfos.ModelId.StartsWith("E355A") Then
                Dim splitArrForConfigId As String()
                splitArrForConfigId = DeviceInfos.ConfigIdValueInfos.VisibleValue.Split(".".ToCharArray)
                If splitArrForConfigId.Length >= 6 Then
                    If splitArrForConfigId(5).Replace("[", "").Replace("]", "").Replace(" ", "").Trim() = "6" Then
                        Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error)
                    End If
                End If
            End If
        End If

        ' Same pattern on the 48th segment (index 47): "0" rejects the device, and ids with
        ' fewer than 48 segments pass.
        If CommandName = "RelayPhysicalState" Then

            If DeviceInfos.ConfigIdValueInfos.VisibleValue IsNot Nothing Then
                Dim tempArr As String()
                tempArr = DeviceInfos.ConfigIdValueInfos.VisibleValue.Split(".".ToCharArray)

                If tempArr.Length >= 48 Then
                    If tempArr.Count >= 48 AndAlso tempArr(47).Replace("[", "").Replace("]", "").Replace(" ", "").Trim = "0" Then
                        Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error)
                    End If
                End If
            End If

        End If

        ' Is the read successful?
        If CommandErrorMessage.Length = 0 Then
            ' If CmdData is valid 
            Dim ds As NORLANIA.MAP.Common.DeviceDescriptionDataSet = TryCast(CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
            ' After a read error nothing is thrown; the method returns and the error message
            ' stands. Data that is not a device description counts as no device.
            If ds IsNot Nothing Then
                ' Create device infromation instance for WPF control

                WpfDeviceInformation = NORLANIA.dMAP110.Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, ds)

                ' Init the feature, load feature the control with device descripton
                If InitFeature(GetCommandTitle()) Then
                    ' Do something before feature execute
                    DoAdditionalInitilaisation()

                    ' Load feature control
                    Feature.LoadFeatureControl()

                    ' Comply model rule of the feature
                    Feature.CheckModelRules()

                    ' Do something after execute
                    DoPostExecute()
                Else
                    Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error)
                End If
            Else
                ' No device description is read from device
                Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error)
            End If
        End If

    End Sub 'ExecuteCommand

End Class
