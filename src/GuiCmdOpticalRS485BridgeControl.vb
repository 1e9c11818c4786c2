Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Client.WPF.UserControls
''' <summary>
''' Dialog for the optical to RS485 bridge feature, looked up by its type name.
''' </summary>
Public Class GuiCmdOpticalRS485BridgeControl
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Constructor for GuiCmdOpticalRS485BridgeControl
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        ' Unlike most sibling commands, the command type field and UseScrollView keep the base
        ' defaults.
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    ''' <summary>
    ''' Init GuiCmdOpticalRS485BridgeControl
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Get the parameter value to decide the instance index of feature
        Call GetParameters(CmdHeader.Parameters)
        ' Init feature
        Dim featureControl As DeviceDocFeature = InitFeatureBase(aFeatureTitle, GetType(OpticalRS485BridgeFeature).Name)
        ' Clean up the text 
        If (Not IsNothing(featureControl) AndAlso GuiCmdBase.CommandTypes.ReadCmd = CommandType) Then
            ' Read commands only; write commands keep the visibility that InitFeatureBase
            ' gave.
            featureControl.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
        End If
        ' May be Nothing when no feature matched; True is returned regardless.
        Feature = featureControl
        Return True
    End Function

End Class
