' Builds the inactivity-timeout dialog by creating the G3PLCInactivityTimeoutFeature through the
' base helper and storing it in Feature.
Option Strict On
Option Explicit On

Imports System.Windows.Forms.Integration
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdG3PLCInactivityTimeout
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Dim ParameterDictionary As Generic.Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)
        Dim inactivityTimeoutFeature As DeviceDocFeature = InitFeatureBase(aFeatureTitle, GetType(G3PLCInactivityTimeoutFeature).Name)

        ' For a read command the feature is set to NotVisibleExpanded. A missing feature is
        ' skipped, and InitFeature still reports success with Feature left as Nothing.
        If Not IsNothing(inactivityTimeoutFeature) AndAlso CommandTypes.ReadCmd = CommandType Then
            inactivityTimeoutFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.NotVisibleExpanded
        End If

        Feature = inactivityTimeoutFeature
        Return True
    End Function
End Class
