' Primary data adaptation command for the E850 feature, built like the E650 one: header parameters
' plus a "CommandType" entry in the constructor, reloaded in InitFeature. Its feature dialog uses
' manual sizing with fixed starting dimensions.
Imports NORLANIA.dMAP110

Public Class GuiCmdPDA_E850
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandParameters = GetParameters(Me.CmdHeader.Parameters)
        m_CommandParameters.Add("CommandType", aCommandType.ToString())
        UseScrollView = True
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        m_CommandParameters = GetParameters(Me.CmdHeader.Parameters)

        Feature = New WPF.E850PrimaryDataAdaptationFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client,
            Me.GetModelReferences(Me.CmdHeader.ModelMapping),
            m_CommandParameters)

        Return True
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        m_FeatureDlg.SizeToContent = Windows.SizeToContent.Manual
        ' Starts at 600 by 820; since MinWidth equals Width the dialog never gets narrower than
        ' 600, while its height may shrink to 300.
        m_FeatureDlg.Height = 820
        m_FeatureDlg.MinHeight = 300
        m_FeatureDlg.Width = 600
        m_FeatureDlg.MinWidth = 600
    End Sub

End Class
