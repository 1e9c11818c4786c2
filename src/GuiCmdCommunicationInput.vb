' Shows communication input settings in a WPF feature dialog. InitFeature builds a
' CommunicationInputsFeature from the device information, client, model references and command
' parameters. InitFeatureDialog fixes the window size to its content. After a read or a write, the
' post-execute overrides set CommandMessage from CommandLogText, which appends the feature's own
' log text to the command's output text. A write also sets the feature visible again.
Imports System.Windows
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdCommunicationInput
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        Me.UseScrollView = True
    End Sub

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        Feature = New CommunicationInputsFeature(aFeatureTitle,
                                                 WpfDeviceInformation,
                                                 DeviceInfos,
                                                 MAP110Client,
                                                 GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                 GetCommandParameters())
        Return True
    End Function

    Protected Overrides ReadOnly Property CommandLogText As String
        Get

            Dim cmdText As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
            Dim cmdFeature As CommunicationInputsFeature = TryCast(Me.Feature, CommunicationInputsFeature)

            ' If no output text is defined, or Feature is not a CommunicationInputsFeature, the
            ' plain output text is returned unchanged.
            If cmdFeature IsNot Nothing AndAlso Not String.IsNullOrEmpty(cmdText) Then
                cmdText = $"{cmdText}{vbTab} {cmdFeature.GetCommandLogText()}"
            End If
            Return cmdText

        End Get
    End Property

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' The window sizes itself to its content in both directions, and the user cannot resize
        ' it.
        CType(Me.m_FeatureDlg, System.Windows.Window).SizeToContent = System.Windows.SizeToContent.WidthAndHeight
        CType(Me.m_FeatureDlg, System.Windows.Window).ResizeMode = System.Windows.ResizeMode.NoResize
    End Sub

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        ' The message is replaced only when there is no GUI layer error, so any message the base
        ' call set on error is kept.
        If Not HasGuiLayerError Then
            Me.CommandMessage = CommandLogText
        End If
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' Visibility is reset before the error check, so it happens even after a failed write.
        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.visible
        If Not HasGuiLayerError Then
            Me.CommandMessage = CommandLogText
        End If
    End Sub

End Class
