' Builds the dialog command for CTVTErrorCorrectionFeature, which InitFeature creates from the WPF
' device information and the command header's model mapping and parameters. InitDialog gives the
' window a fixed starting size. After a write, the feature is shown partially selected and the
' command log becomes the message.
Imports System.Windows
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF.My.Resources
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdCTVTErrorCorrection
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ThrowGUIException = False  'true for commands with description in languagefile
        Me.UseScrollView = False
    End Sub
#End Region

#Region "Methods"
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        Dim Model As String = Me.DeviceModelID
        Me.Feature = New CTVTErrorCorrectionFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetParameters(CmdHeader.Parameters))

        Return True
    End Function

    Protected Overrides Sub InitDialog()
        MyBase.InitDialog()

        ' Manual sizing lets the explicit sizes below take effect: the window opens at 880 by 450
        ' and cannot shrink below 450 by 400.
        Me.m_CmdWindow.SizeToContent = SizeToContent.Manual

        Me.m_CmdWindow.MinHeight = 400
        Me.m_CmdWindow.Height = 450

        Me.m_CmdWindow.MinWidth = 450
        Me.m_CmdWindow.Width = 880
    End Sub
#End Region

#Region "Overrides"
    Protected Overrides Sub DoPostExecute_WriteCommand()

        MyBase.DoPostExecute_WriteCommand()
        Me.Feature.Visibility = Dmap.Common.DeviceDocTreeDataSet.VisibilityStates.PartiallySelected

        ' With a GUI layer error, the message left by the base write handling stays in place.
        If Not Me.HasGuiLayerError Then
            Me.CommandMessage = Me.CommandLogText
        End If
    End Sub
#End Region

End Class
