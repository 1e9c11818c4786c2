Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common

''' <summary>
''' Reads or writes the device MAC address through a WPF feature dialog.
''' </summary>
Public Class GuiCmdMACAddress
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"
    ''' <summary>
    ''' Initializes a new instance of the GuiCmdMACAddress-class. The "CommandType"-parameter indicates
    ''' if the class is intended for handling Read-commands or Write-commands ("Read"-commands just read and 
    ''' display some information from the connected device and are usually read commands, whereas "Write"-Commands
    ''' read (and display) some values, too, but then also let the user modify some values or press buttons
    ''' to let the device do some action (and are usually write commands)). When a "read"-command is started,
    ''' the description-file is loaded from the device, then the feature is loaded and the feature-control is created.
    ''' </summary>
    ''' <param name="aMainFrame">Reference to main form</param>
    ''' <param name="aCommandName">Identifies the command-section in the xml-file (in the Commands-subfolder of the dMap-application-directory)</param>
    ''' <param name="aCommandType">Can be one of the following:<list type="UL"><item><term>Read_Cmd</term><description>Read-just display some information from the connected device</description></item><item><term>WriteInstant_Cmd</term><description>The feature control lets you modify values</description></item></list></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' CmdIdent is now known
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

#End Region

#Region "Command specific methods"

    ''' <summary>
    ''' The feature gets model references from the header's model mapping plus the command
    ''' parameters. Always returns True.
    ''' </summary>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New MACAddressFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
        Return True
    End Function

    ''' <summary>
    ''' The log text is set only without a GUI-layer error, so a cancel or error message from
    ''' the base is kept.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_ReadCommand()

        MyBase.DoPostExecute_ReadCommand()

        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If

    End Sub

    ''' <summary>
    ''' After the dialog closes, the feature is hidden in the device tree, then the log text is
    ''' set unless an error was flagged.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_WriteCommand()

        MyBase.DoPostExecute_WriteCommand()

        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Hidden
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If

    End Sub

#End Region

End Class
