' Runs time-of-use activation through a WPF feature dialog. InitFeature creates a
' TOUActivationFeature from the device information and command parameters. After a read or write
' finishes without a GUI-layer error, the command message is rebuilt from the command's configured
' output text and the feature's own output string. Only a read passes True, so the feature
' includes its time and ID details.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Common
Imports NORLANIA.General.WPF
Imports NORLANIA.MAP.Common

Public Class GuiCmdTOUActivate
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Member variables"
    Private Const TIME_DATE As String = "TimeDate"
    Private Const DATE_UNDEFINED As String = "FFFFFFFFFFFFFFFFFF8000FF"
#End Region

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Me.m_CommandType = aCommandType
        Me.UseScrollView = False

    End Sub

    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        Me.Feature = New TOUActivationFeature(AFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(Me.CmdHeader.ModelMapping, Nothing), GetCommandParameters())
        Return True
    End Function

#Region "Post execution handling"
    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        If (Not Me.HasGuiLayerError) Then
            Me.CommandMessage = GetOutputText(True)
        End If
    End Sub

    ''' <summary>
    ''' The feature is set to Enabled after every write, whether or not a GUI-layer error occurred.
    ''' Only the message update depends on the error state.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Enabled
        If (Not Me.HasGuiLayerError) Then
            Me.CommandMessage = GetOutputText(False)
        End If
    End Sub

    ''' <summary>
    ''' Pads the configured output text to 40 characters, then adds a space, a tab and the feature's
    ''' output. An 8-character text gets 32 padding spaces, so outputs line up. Relies on Feature
    ''' being the TOUActivationFeature that InitFeature creates.
    ''' </summary>
    Private Function GetOutputText(ByVal aAddTimeAndID As Boolean) As String
        Dim aRetVal As String = CommandAndTreeTextManager.GetCommandText(Me.CommandName, _
             Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        Dim aFeature As TOUActivationFeature = CType(Me.Feature, TOUActivationFeature)
        Return String.Format("{0} {1}{2}", aRetVal.PadRight(40), vbTab, aFeature.OutputString(aAddTimeAndID))
    End Function

#End Region

End Class
