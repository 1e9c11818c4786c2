Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF


''' <summary>
''' class for the execution of the command MessageSecurity
''' </summary>
Public Class GuiCmdMessageSecurityPolicy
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
    ''' Init the feature class of this feature
    ''' </summary>
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        ' The feature receives the command parameters as returned by GetCommandParameters.
        Feature = New MessageSecurityPolicyFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client,
                                                       GetModelReferences(CmdHeader.ModelMapping),
                                                      GetCommandParameters())
        Return True
    End Function


    ''' <summary>
    ''' write result into log file
    ''' </summary>
    Protected Overrides Sub DoPostExecute_WriteCommand()
        ' Base post-processing runs first. The log text replaces CommandMessage only when
        ' there is no GUI layer error, so an error message is kept.
        MyBase.DoPostExecute_WriteCommand()
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If

    End Sub

#End Region

End Class
