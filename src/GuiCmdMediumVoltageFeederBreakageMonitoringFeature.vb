Imports NORLANIA.dMAP.Common.DeviceDocTreeDataSet
Imports NORLANIA.dMAP.Client.WPF.UserControls


''' <summary>
''' Dialog for medium voltage feeder breakage monitoring. The feature is looked up by the name
''' of its WPF feature type.
''' </summary>
Public Class GuiCmdMediumVoltageFeederBreakageMonitoringFeature
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    ''' <summary>
    ''' Inits the instance of medium feature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        'Init Medium feature
        Feature = InitFeatureBase(aFeatureTitle, GetType(NORLANIA.E360.Client.WPF.MediumVoltageFeederBreakageMonitoringFeature).Name)

        ' Returns True even when InitFeatureBase yields Nothing, so Feature can be Nothing
        ' afterwards.
        Return True
    End Function

    ''' <summary>
    ''' Sets Output text after Read command
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' Base post-processing runs first so that HasGuiLayerError reflects it.
        MyBase.DoPostExecute_ReadCommand()
        ' set the command message
        If Not HasGuiLayerError Then
            CommandMessage = GetOutputText()
        End If
    End Sub

    ''' <summary>
    ''' Sets Output text after Write command
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DoPostExecute_WriteCommand()
        ' This must follow the base call, so that this setting is the last one applied to
        ' visibility.
        MyBase.DoPostExecute_WriteCommand()
        ' Visible must be set another time, because visibility is reset after parameter capture
        Feature.Visibility = VisibilityStates.Visible
        ' set the command message
        If Not HasGuiLayerError Then
            CommandMessage = GetOutputText()
        End If
    End Sub

    ''' <summary>
    ''' Returns Output text 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetOutputText() As String
        ' Only the padded command text is logged, with no value. A 12-character text gets 8
        ' trailing spaces; longer text is kept whole.
        Return String.Format("{0}", CommandText.PadRight(20))
    End Function
End Class
