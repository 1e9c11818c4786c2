' Runs the voltage quality indication feature in a dialog without a scroll view. The feature is
' created through InitFeatureBase, looked up by type name. After a read or a write without a
' GUI-layer error, the message becomes the command text padded to 20 characters. After a write,
' the feature is also hidden.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.General.Common

Public Class GuiCmdVoltageQualityIndicationFeature
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

#Region "Feature Dialog"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' The feature is located by the type's name string, not by a reference to the type itself.
        Me.Feature = InitFeatureBase(aFeatureTitle, GetType(E360.Client.WPF.VoltageQualityIndicationFeature).Name)
        Return True
    End Function

#End Region

#Region "PostExecute"

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()

        If Not (HasGuiLayerError) Then
            CommandMessage = GetOutputText()
        End If

    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' The feature is hidden after every write, whether or not an error occurred.
        Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible

        If Not (HasGuiLayerError) Then
            CommandMessage = GetOutputText()
        End If

    End Sub

    Private Function GetOutputText() As String
        ' PadRight(20) adds spaces up to 20 characters; for example, a 7-character text gets 13
        ' spaces. Longer text is left as it is.
        Return String.Format("{0}", CommandText.PadRight(20))
    End Function

#End Region

End Class
