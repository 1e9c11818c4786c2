' Runs the energy snapshot command through BillingPeriodResetFeature, created with a final True
' argument, in a scrollable dialog. Read commands start the feature in READ visibility. Before a
' write, the CommandAction parameter is copied into the command header and the feature accepts all
' its changes. After the write, the feature goes back to READ.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.Server.ThreadedExecution
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdEnergySnapshot

    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType

        UseScrollView = True

    End Sub

#Region "InitFeature Methods"

    ''' <summary>
    ''' Instantiates the device doc feature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Feature = New NORLANIA.dMAP110.WPF.BillingPeriodResetFeature(aFeatureTitle, _
                                                              WpfDeviceInformation, DeviceInfos, MAP110Client, _
                                                              GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                              GetCommandParameters(), True)
        If Not IsNothing(Feature) Then
            If GuiCmdBase.CommandTypes.ReadCmd = CommandType Then
                Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.READ
            End If
        End If
        Return True
    End Function

#End Region

#Region "CommandExecution Methods"

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.READ
    End Sub

    Protected Overrides Sub PrepareWrite()
        UpdateParameters()
        ' Parameters are updated first, so the header holds CommandAction before the feature
        ' accepts its changes.
        DirectCast(Feature, BillingPeriodResetFeature).AcceptAllChanges()
    End Sub

#End Region

#Region "Parameters"
    ''' <summary>
    ''' Update the parameters while writing
    ''' </summary>
    Private Sub UpdateParameters()

        Dim lCommandParameters = GetCommandParameters()
        ' Exactly one parameter is required: with zero or with two or more parameters, no
        ' CommandAction row is added.
        If lCommandParameters.Count = 1 Then
            ' add or update parameter "CommandAction"
            CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, "CommandAction", lCommandParameters.Item("CommandAction"))
        End If
    End Sub
#End Region

#End Region

End Class
