' Runs the power quality functions command through a WPF feature. InitFeature builds a
' PowerQualityFunctionsFeature, and after a read or write without a GUI-layer error, the message
' is the command text followed by the feature's output.
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common.BaseClasses

Public Class GuiCmdPowerQualityFunctions
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ' Until a read or write replaces it, the message is the command's tree text;
        ' ThrowGUIException is cleared for this command.
        CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.Text, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        ThrowGUIException = False
    End Sub
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New PowerQualityFunctionsFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetCommandParameters())
        Return True
    End Function
    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        If Not HasGuiLayerError Then
            CommandMessage = Me.CommandLogText
        End If
    End Sub
    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' Only writes reset the feature to visible and enabled.
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.visible_enabled
        If Not HasGuiLayerError Then
            CommandMessage = Me.CommandLogText
        End If
    End Sub
    Protected Overrides ReadOnly Property CommandLogText() As String
        Get
            ' Uses CType rather than TryCast, so a Feature of another type raises
            ' InvalidCastException instead of falling back to the base text.
            Dim PQF As PowerQualityFunctionsFeature = CType(Feature, PowerQualityFunctionsFeature)
            Return String.Format("{0} {1}{2}", Me.CommandText.PadRight(20), vbTab, PQF.OutputString)
        End Get
    End Property


End Class
