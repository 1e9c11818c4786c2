' Builds the current unbalance monitoring thresholds dialog command, whose feature the shared
' InitFeatureBase creates from the class name CurrentUnbalanceMonitoringFeature.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdCurrentUnbalanceMonitorThresholds
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ThrowGUIException = False  'true for commands with description in languagefile
        Me.UseScrollView = False
    End Sub
#End Region

#Region "Methods"


    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        Dim paramList As Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)

        Dim FeatName As String = "CurrentUnbalanceMonitoringFeature"
        ' The result may be Nothing and is stored as is; only a non-Nothing feature on a read
        ' command is partially selected, and True is returned either way.
        Dim aFeature = InitFeatureBase(aFeatureTitle, FeatName)


        If Not IsNothing(aFeature) AndAlso (CommandTypes.ReadCmd = CommandType) Then
            aFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.PartiallySelected
        End If

        Me.Feature = aFeature

        Return True
    End Function


#End Region

End Class
