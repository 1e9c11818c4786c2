Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP.Common.Interface
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' Builds a communication settings feature from the command header and shows it in a fixed-size WPF
''' dialog. InitFeature creates the feature from the device information, client, mapped model
''' references and header parameters, and keeps it only if it reports itself available.
''' InitFeatureDialog then adjusts the dialog the base class sets up.
''' </summary>
Public Class GuiCmdIECCommSettings
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "- - - - - Constructors - - - - - - - - - - - - - - - - - - - - - - - -"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Set after the base constructor has run, replacing the base default so the dialog shows
        ' without a scroll view.
        UseScrollView = False
    End Sub
#End Region
    Overrides Protected Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        Dim res As Boolean = False
        Dim aFeature As New NORLANIA.dMAP110.WPF.IECCommSettingsFeature(AFeatureTitle, WpfDeviceInformation, Me.MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetParameters(CmdHeader.Parameters))

        ' An unavailable feature leaves Feature unset and returns False.
        If aFeature.IsAvailable Then
            Feature = aFeature
            res = True
        End If
        Return res
    End Function

    Overrides Protected Sub InitFeatureDialog()

        ' Runs first so the size and resize settings below replace whatever the base dialog setup
        ' applied.
        MyBase.InitFeatureDialog()
        ' Sized to its content and fixed, so the settings layout is not stretched.
        Me.m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
        Me.m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize

    End Sub

End Class
