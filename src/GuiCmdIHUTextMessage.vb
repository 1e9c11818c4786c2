' Opens a WPF dialog for the consumer text message feature. InitFeature builds the feature from
' the device information, the main client, and the command's model references and parameters.
' InitFeatureDialog gives the window a fixed starting size, and after a write the feature is made
' visible again.
Option Strict On
Option Explicit On

Imports NORLANIA.dMAP110.Common
Imports System.Windows

Public Class GuiCmdIHUTextMessage
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub 'New

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New WPF.ComsumerMessageFeature(aFeatureTitle, WpfDeviceInformation _
                                          , MAP110Client _
                                          , GetModelReferences(CmdHeader.ModelMapping,
                                                               Nothing) _
                                          , GetCommandParameters)
        Return True
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Manual sizing lets the explicit Height and Width below take effect instead of the window
        ' sizing itself to its content.
        m_FeatureDlg.SizeToContent = SizeToContent.Manual
        m_FeatureDlg.MinHeight = 100
        m_FeatureDlg.Height = 300
        m_FeatureDlg.Width = 400
        m_FeatureDlg.MinWidth = 200
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
    End Sub

End Class
