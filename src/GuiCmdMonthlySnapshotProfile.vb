Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Client.WPF.UserControls
''' <summary>
''' Dialog for monthly snapshots. The feature is looked up by the literal name
''' "MonthlySnapshotFeature".
''' </summary>
Public Class GuiCmdMonthlySnapshotProfile
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Constructor for GuiCmdMonthlySnapshotProfile
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ' Turn off exception throw. Otherwise, command execution terminated however error is occurred
        ThrowGUIException = False
        UseScrollView = False
    End Sub

    ''' <summary>
    ''' Init monthly snapshot feature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Get the parameter value to decide the instance index of feature
        Call GetParameters(CmdHeader.Parameters)
        Dim aDevice As String = DeviceModelID
        ' Init feature
        Dim featureControl As DeviceDocFeature = InitFeatureBase(aFeatureTitle, "MonthlySnapshotFeature")
        ' Clean up the text 
        If (Not IsNothing(featureControl) AndAlso GuiCmdBase.CommandTypes.ReadCmd = CommandType) Then
            ' Only read commands force the feature visible; for writes, the visibility from
            ' InitFeatureBase is kept.
            featureControl.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
        End If
        ' featureControl is Nothing when no feature matches the name. It is still stored, and
        ' True is returned.
        Feature = featureControl
        Return True
    End Function

End Class
