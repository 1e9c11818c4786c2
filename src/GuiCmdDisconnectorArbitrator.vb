' Runs the disconnector arbitrator command with parameters read from the command header. The model
' ID "V750205" gets DisconnectorArbitratorFeatureV2, and every other model gets
' DisconnectorArbitratorFeature. Before a write, the CommandAction parameter is added to the
' header and the feature accepts all its changes. After the write, the feature returns to READ and
' the log text becomes the command message. The dialog hides its button panel.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.Server.ThreadedExecution
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdDisconnectorArbitrator

    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ' The constructor and InitFeature both load m_CommandParameters from CmdHeader.Parameters,
        ' so the feature sees the header as it stands at feature creation.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        UseScrollView = False
    End Sub

#Region "InitFeature Methods"

    ''' <summary>
    ''' Instantiates the device doc feature
    ''' </summary>
    ''' <param name="AFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        'StarWars DE3K-45167, PBI #114064 loading the  parameters from Command header
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        ' The check is an exact, case-sensitive comparison and needs ModelId to be set.
        If m_DeviceInfo.ModelId.Equals("V750205") Then
            Feature = New DisconnectorArbitratorFeatureV2(AFeatureTitle, _
                                                        WpfDeviceInformation, _
                                                        MAP110Client, _
                                                        GetModelReferences(CmdHeader.ModelMapping, Nothing), m_CommandParameters)
        Else
            Feature = New DisconnectorArbitratorFeature(AFeatureTitle, _
                                              WpfDeviceInformation, _
                                              MAP110Client, _
                                              GetModelReferences(CmdHeader.ModelMapping, Nothing), m_CommandParameters)
        End If


        Return True
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        If Not m_FeatureDlg Is Nothing Then
            m_FeatureDlg.ButtonPanelVisibility = System.Windows.Visibility.Collapsed
        End If

    End Sub

#End Region

#Region "CommandExecution Methods"
    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.READ
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
    End Sub

    Protected Overrides Sub PrepareWrite()
        ' The CommandAction row is added to the header before the feature accepts its changes.
        UpdateParameters()
        DirectCast(Feature, DisconnectorArbitratorFeature).AcceptAllChanges()
    End Sub
#End Region

#Region "Parameters"
    ''' <summary>
    ''' Update the parameters while writing from GUI
    ''' </summary>
    Private Sub UpdateParameters()
        ' Any non-empty parameter set adds a CommandAction row with that parameter's value, also
        ' when other parameters are present.
        If m_CommandParameters.Count >= 1 Then
            ' add or update parameter "CommandAction"
            CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, "CommandAction", m_CommandParameters.Item("CommandAction"))
        End If
    End Sub

#End Region

#End Region

End Class
