' Shows the CU communication statistics as a WPF feature dialog: the constructor sets up the base
' dialog without a scroll view, and InitFeature builds the feature from this command's device
' information, client, model references and command parameters.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdCUCommunicationStatistics
    Inherits GuiCmdWpfFeatureDialogBaseClass

    '-------------------------------------------------------------------------------------

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' Keeps the command type passed in so later base-class logic sees the same type given to
        ' MyBase.New.
        m_CommandType = aCommandType

        ' This should always be False
        UseScrollView = False
    End Sub

    '-------------------------------------------------------------------------------------

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        ' Model references are resolved from the header's ModelMapping. Returning True reports
        ' that the feature was created.
        Feature = New NORLANIA.dMAP110.WPF.CUCommunicationStatisticsFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping, Nothing), Me.GetCommandParameters)
        Return True
    End Function

    '-------------------------------------------------------------------------------------
End Class
