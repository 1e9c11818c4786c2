Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Client.WPF.UserControls

''' <summary>
''' Dialog for the port control feature, looked up by its type name. Both read and write log the
''' command text.
''' </summary>
Public Class GuiCmdPortControl
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Private m_RS485InterfaceFeature As String

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        ' Keeps the base command type field and scroll view default, unlike most sibling
        ' commands.
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub


    ''' <summary>
    ''' Inits the instance of port control feature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Get the parameter value to decide the instance index of feature
        Call GetParameters(CmdHeader.Parameters)

        ' The lookup name follows the PortControlFeature type name, so renaming that type
        ' changes which feature is found.
        Dim featureControl As DeviceDocFeature = InitFeatureBase(aFeatureTitle, GetType(PortControlFeature).Name)
        ' Clean up the text 
        If (Not IsNothing(featureControl) AndAlso GuiCmdBase.CommandTypes.ReadCmd = CommandType) Then
            ' Only reads force visibility here; writes set it again after the base
            ' post-processing.
            featureControl.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
        End If
        ' Nothing when no feature matched; False is then returned.
        Feature = featureControl
        Return Not IsNothing(featureControl)
    End Function

    ''' <summary>
    ''' Set Command Log Text for read command
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        If Not HasGuiLayerError Then
            ' set the command message
            CommandMessage = CommandLogText
        End If
    End Sub

    ''' <summary>
    ''' Set Command Log Text for Write command
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DoPostExecute_WriteCommand()
        ' Base post-processing comes first so that HasGuiLayerError is current before the log
        ' text is chosen.
        MyBase.DoPostExecute_WriteCommand()
        ' Visible must be set another time, because visibility is reset after parameter capture
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
        ' set the command message
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
    End Sub
End Class
