' Builds the hourly-snapshot profile dialog. The constructor turns off GUI exceptions and
' scrolling. InitFeature creates the feature through the base helper and hides it for read
' commands.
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

Public Class GuiCmdHourlySnapshotProfile
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ThrowGUIException = False
        UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Dim tmpParameters As Generic.Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)

        Dim deviceModelIdPrefix As String = Me.DeviceModelID
        ' The feature class is named by the literal "HourlySnapshotFeature" rather than a GetType
        ' name. Renaming that class is therefore not caught by the compiler and must be matched
        ' here by hand.
        Dim hourlySnapshotFeature As DeviceDocFeature = InitFeatureBase(aFeatureTitle, "HourlySnapshotFeature")

        If Not IsNothing(hourlySnapshotFeature) AndAlso CommandTypes.ReadCmd = CommandType Then
            hourlySnapshotFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.NotVisibleExpanded
        End If

        Feature = hourlySnapshotFeature
        Return True

    End Function

End Class
