' Runs the virtual relay output feature. It reads parameters from the command header and shows the
' dialog with its button panel. Before a write it records the command action in the header and
' accepts the feature's pending changes. After the write the feature is kept always visible and,
' unless a GUI error occurred, the command message becomes the command text followed by the
' feature's output string.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdOutputVirtualRelay
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        UseScrollView = False
    End Sub

#Region " Initialize feature"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        Feature = New OutputVirtualRelayFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        Return True
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        If (m_FeatureDlg IsNot Nothing) Then
            m_FeatureDlg.ButtonPanelVisibility = System.Windows.Visibility.Visible
        End If
    End Sub
#End Region

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.AlwaysVisible

        If Not HasGuiLayerError Then
            CommandMessage = GetOutputText()
        End If
    End Sub

    Protected Overrides Sub PrepareWrite()
        UpdateParameters()
        CType(Feature, OutputVirtualRelayFeature).AcceptAllChanges()
    End Sub

    Private Sub UpdateParameters()

        Dim parameters As Dictionary(Of String, String) = Me.m_CommandParameters
        ' Only a dictionary with exactly one entry is written back. That entry must be keyed
        ' "CommandAction", or the Item lookup throws.
        If (1 = parameters.Count) Then
            CmdHeader.Parameters.AddParametersRow(CmdHeader.Command,
                "CommandAction", parameters.Item("CommandAction"))
        End If
    End Sub

    Private Function GetOutputText() As String
        ' The command text is padded to 20 characters and followed by a tab and the output string.
        ' The flag tells OutputString whether the business command was a write.
        Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab,
                             CType(Feature, OutputVirtualRelayFeature).OutputString(BlCommandType = CmdDataSet.CmdTypes.Write))
    End Function

End Class
