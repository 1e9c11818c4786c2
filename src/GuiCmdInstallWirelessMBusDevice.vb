Imports System.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Common

''' <summary>
''' Wizard command that installs a wireless M-Bus device through the shared
''' InstallMBusDeviceFeature.
''' </summary>
Public Class GuiCmdInstallWirelessMBusDevice
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>Contains the MAP GuiCmd for the InstallWirelessMBusDevice feature.</summary>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        'start command dialog in the upper left region of the screen
        MyBase.UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' MBusTypes.WirelessMBus selects the wireless variant of the shared install feature.
        Feature = New InstallMBusDeviceFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetCommandParameters, IInstallMBusDeviceFeature.MBusTypes.WirelessMBus)
        Return True
    End Function

    ''' <summary>
    ''' Initializes the dialog.
    ''' </summary>
    Protected Overrides Sub InitDialog()
        MyBase.InitDialog()
        'Wizard
        Dim tWindow As Window = CType(m_CmdWindow, Window)
        ' SizeToContent is Manual so the fixed 550 x 350 size is used. The minimum equals the
        ' start size, so the window can grow but not shrink.
        tWindow.SizeToContent = SizeToContent.Manual
        CType(m_CmdWindow, FrameworkElement).MinHeight = 350
        CType(m_CmdWindow, FrameworkElement).Height = 350
        CType(m_CmdWindow, FrameworkElement).MinWidth = 550
        CType(m_CmdWindow, FrameworkElement).Width = 550
    End Sub

    ''' <summary>
    ''' Handles the post execute of the write command.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' Unless KeepDialog is set, the child dialog reference is cleared and the child windows
        ' are closed after each write.
        If KeepDialog = False Then
            Me.NewChildDialog = Nothing
            CloseChildren()
        End If
        'set the CommandMessage property when the Gui Cmd was executed successfuly 
        'in the other case the error message is extracted in the ExecutionManager class and the GenericExceptions is raised
        If HasGuiLayerError = False AndAlso IsNothing(TryCast(Feature, InstallMBusDeviceFeature)) = False Then
            Me.CommandMessage = CommandLogText
        End If

    End Sub

End Class
