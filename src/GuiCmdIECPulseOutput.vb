Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' Builds a pulse output feature from the command header and shows it in a fixed-size WPF dialog.
''' The scroll view setting is left at the base default, and Feature is assigned without checking
''' availability.
''' </summary>
Public Class GuiCmdIECPulseOutput
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Overrides Protected Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        ' No availability check is made. Initialization always reports success.
        Feature = New IECPulseOutputFeature(AFeatureTitle, WpfDeviceInformation, Me.MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetParameters(CmdHeader.Parameters))
        Return True

    End Function

    Overrides Protected Sub InitFeatureDialog()

        ' Called before the settings below, so they replace whatever the base dialog setup
        ' applied.
        MyBase.InitFeatureDialog()
        Me.m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
        ' The dialog keeps its content size and cannot be resized.
        m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize

    End Sub


End Class
