Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF.My.Resources
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' Dialog for CommunicationStatisticsFeature, shown without a scroll view.
''' </summary>
Public Class GuiCmdCommunicationStatistics
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"
    ''' <summary>
    ''' Passes the main frame, command name and command type to the base dialog before setting the
    ''' fields that follow.
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Keeps the command type in m_CommandType.
        m_CommandType = aCommandType
        ' Set after the base constructor runs, so this value replaces any scroll setting made
        ' there.
        Me.UseScrollView = False

    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Builds the feature once and stores it in Feature, combining the model references looked up
    ''' through CmdHeader.ModelMapping with the dialog's command parameters and client.
    ''' </summary>
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        ' This feature takes both the WPF device information and DeviceInfos.
        Me.Feature = New CommunicationStatisticsFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetCommandParameters())

        ' Always reports success; a failure in building the feature surfaces as an exception
        ' rather than False.
        Return True
    End Function
#End Region


End Class
