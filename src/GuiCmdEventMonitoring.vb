' Builds the event-monitoring dialog command. InitFeature asks the base helper to create the
' feature registered under the EventListenerFeature type name, then stores it in Feature for the
' base dialog to show.
Option Strict On
Option Explicit On

Imports System.Windows.Forms.Integration
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdEventMonitoring
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        Dim ParameterDictionary As Generic.Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)
        Dim EventMonitoringFeature As DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(EventListenerFeature).Name)

        ' Unlike the sibling commands, this one hides the feature for write commands. InitFeature
        ' still returns True when no feature was created, leaving Feature as Nothing.
        If Not IsNothing(EventMonitoringFeature) AndAlso CommandTypes.WriteCmd = CommandType Then
            EventMonitoringFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.NotVisibleExpanded
        End If

        Feature = EventMonitoringFeature
        Return True
    End Function

End Class
