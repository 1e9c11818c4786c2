' Shows the consumer information string through a WPF feature in a scrollable dialog that sizes
' itself to its content. For read commands the feature starts in the READ visibility state.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP.Common

''' <summary>
''' Command class for the Consumer Information command that is defined in dMAP (1) Integration & non-integration Project (2) ICU Development Project
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdConsumerInformationString
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = True
    End Sub

#End Region

#Region "InitFeature Methods"

    ''' <summary>
    ''' Instantiates the device doc feature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Feature = New NORLANIA.dMAP110.WPF.ConsumerInformationStringFeature(aFeatureTitle, _
                                                              WpfDeviceInformation, _
                                                              MAP110Client, _
                                                              GetModelReferences(CmdHeader.ModelMapping, Nothing), _
                                                              GetCommandParameters())
        ' Only read commands are switched to READ here; other command types keep the state the
        ' feature was created with.
        If Not IsNothing(Feature) Then
            If GuiCmdBase.CommandTypes.ReadCmd = CommandType Then
                Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.READ
            End If
        End If
        Return True


    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Set after the base call, because m_FeatureDlg has to exist before its sizing can be
        ' changed.
        m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
    End Sub

#End Region

End Class
