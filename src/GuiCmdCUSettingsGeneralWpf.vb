' Command that shows a CUGeneralCommunicationSettingsFeature in a non-scrolling WPF feature
' dialog. The base class calls InitFeature to build the feature, then InitFeatureDialog, which
' sizes the window from that feature's control and so needs Feature to be set already.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF


Public Class GuiCmdCUSettingsGeneralWpf
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "constructors"


    ''' <summary>
    ''' initializing constructor
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

#End Region

#Region "methods"


    ''' <summary>
    ''' <c>Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean</c>
    ''' initializes the feature or the feature view-model.
    ''' </summary>
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        Feature = New CUGeneralCommunicationSettingsFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client,
                                                      GetModelReferences(CmdHeader.ModelMapping),
                                                      GetCommandParameters())
        Return True

    End Function

    ''' <summary>
    ''' initializes dialog
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()

        ' Adds 100 of height and 50 of width to the control's minimum size. For example, a control
        ' MinWidth of 600 gives a dialog 650 wide that cannot shrink below that.
        Dim lHeight As Double = Feature.FeatureControl.MinHeight + 100
        m_FeatureDlg.MinHeight = lHeight
        m_FeatureDlg.Height = lHeight

        Dim lWidth As Double = Feature.FeatureControl.MinWidth + 50
        m_FeatureDlg.MinWidth = lWidth
        m_FeatureDlg.Width = lWidth
    End Sub

#End Region


End Class
