' Creates the display-list feature from the AMR data-grid feature class and, for read commands,
' marks it with the Read visibility state.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Common.Interface
Imports NORLANIA.dMAP110.Common.Interface

Imports NORLANIA.General.Common
Imports NORLANIA.E360.Client.WPF
Imports NORLANIA.dMAP.Client.WPF


Public Class GuiCmdDisplayListFeature
  Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

  Protected Overrides Function InitFeature(AFeatureTitle As String) As Boolean
    ' GetParameters is given the header parameters before the feature is created.
    GetParameters(CmdHeader.Parameters)

    Dim lDisplayListFeature As DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(DisplayListAmrDataGridFeature).Name)
    ' The Read visibility state is set only for read commands, and only when the feature was
    ' created.
    If Not IsNothing(lDisplayListFeature) AndAlso CommandType = CommandTypes.ReadCmd Then
      lDisplayListFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Read
    End If

    Feature = lDisplayListFeature
    ' Returns True even when creation failed and Feature is Nothing.
    Return True
  End Function
End Class
