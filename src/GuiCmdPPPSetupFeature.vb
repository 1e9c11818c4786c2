Imports NORLANIA.dMAP.Client
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' Opens the PPP setup feature as a WPF dialog. Read commands show it read-only.
''' </summary>
Public Class GuiCmdPPPSetupFeature

    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdPPPSetupFeature"/> class.
    ''' </summary>
    ''' <param name="aMainFrame">The reference to the mainframe.</param>
    ''' <param name="aCommandName">Name of the command to be created.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, _
                                   ByVal aCommandName As String, _
                                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    ''' <summary>
    ''' Inits the feature.
    ''' </summary>
    ''' <param name="AFeatureTitle">The A feature title.</param>
    ''' <returns></returns>
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        Dim CommandParameters = GetParameters(CmdHeader.Parameters)
        ' This local shadows the Feature property, so the assignment to Me.Feature below is
        ' what stores it.
        Dim Feature = InitFeatureBase(AFeatureTitle, GetType(PppSetupFeature).Name)

        ' Visibility is set only for read commands and only when a feature was created.
        If Not IsNothing(Feature) AndAlso CommandTypes.ReadCmd = CommandType Then
            Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.ReadOnly
        End If

        ' If InitFeatureBase returned Nothing, Feature becomes Nothing and the method still
        ' reports True.
        Me.Feature = Feature

        Return True
    End Function

End Class
