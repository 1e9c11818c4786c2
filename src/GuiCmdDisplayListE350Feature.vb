' Builds the WPF feature shown for a display-list command. The base helper creates it from the
' feature class's type name, and it is made read-only when the command is a read.
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdDisplayListE350Feature
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Overrides Protected Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        Dim sConnectionParameters As Dictionary(Of String, String) = Me.GetParameters(CmdHeader.Parameters)
        Dim fDisplayListReadOnlyFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(NORLANIA.dMAP.Client.WPF.DisplayListE350CFeature).Name)

        ' A write command keeps the visibility the base helper set. A Nothing result is still
        ' assigned to Feature, and True is returned either way.
        If Not IsNothing(fDisplayListReadOnlyFeature) AndAlso CommandTypes.ReadCmd = Me.CommandType Then
            fDisplayListReadOnlyFeature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Read
        End If

        Feature = fDisplayListReadOnlyFeature

        Return True
    End Function

End Class
