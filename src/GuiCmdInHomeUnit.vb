Option Strict On
Option Explicit On

Imports System.Windows
''' <summary>
''' WPF dialog for in-home units.
''' </summary>
Public Class GuiCmdInHomeUnit
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Passes the main frame, command name and command type to the base constructor, then also
    ''' keeps the command type in m_CommandType.
    ''' </summary>
    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub 'New

    Protected Overrides Sub InitFeatureDialog()
        ' Base setup runs first, so the size and resize settings below override whatever the base
        ' applied.
        MyBase.InitFeatureDialog()
        ' The dialog fits its content, and the user cannot resize it.
        m_FeatureDlg.SizeToContent = SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = ResizeMode.NoResize
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Builds the in-home unit feature from the device information, client, command parameters,
        ' and model references looked up from CmdHeader.ModelMapping with Nothing as the second
        ' argument.
        Feature = New WPF.InHomeUnitFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos _
                                          , MAP110Client _
                                          , GetModelReferences(CmdHeader.ModelMapping,
                                                               Nothing) _
                                          , GetCommandParameters)
        ' No failure path here, so initialization always reports success.
        Return True
    End Function
End Class ' GuiCmdInHomeUnit
