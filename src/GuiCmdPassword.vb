' Creates the password feature shown in a WPF feature dialog. InitFeature picks one of two feature
' implementations by the device's model ID and passes each the same title, device information,
' client, model references and command parameters. Reads for this command are issued as structured
' reads.
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdPassword
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Me.m_CommandType = aCommandType
        Me.UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' A model ID that begins with any of these eleven prefixes, for example V9112 or A9, gets
        ' PasswordFeatureV2. Any other ID falls back to PasswordFeature. Both are built with
        ' identical arguments.
        If (Me.DeviceInfos.ModelId.StartsWith("V83") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V84") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V9110") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V9111") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V9112") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V9113") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("A9") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V9310") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V9311") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V9312") OrElse _
                Me.DeviceInfos.ModelId.StartsWith("V9313")) Then
            Me.Feature = New PasswordFeatureV2(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, GetModelReferences(Me.CmdHeader.ModelMapping, Nothing), GetCommandParameters())
        Else
            Me.Feature = New PasswordFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, GetModelReferences(Me.CmdHeader.ModelMapping, Nothing), GetCommandParameters())
        End If
        Return True
    End Function

    ''' <summary>
    ''' This command reads with ReadStructCmd rather than a plain read command type.
    ''' </summary>
    Protected Overrides ReadOnly Property ReadCommandType() As Common.CmdDataSet.CmdTypes
        Get
            Return Common.CmdDataSet.CmdTypes.ReadStructCmd
        End Get
    End Property

End Class
