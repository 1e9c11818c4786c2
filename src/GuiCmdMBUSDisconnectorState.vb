' Drives the disconnector state command through a WPF feature dialog. InitFeature builds an
' MBusDisconnectorStateFeature. After a read or write, the base post-processing runs first, and
' only if it reported no GUI-layer error is the log message built from the feature's output.
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Common.BaseClasses

Public Class GuiCmdMBUSDisconnectorState
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Feature = New MBusDisconnectorStateFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetCommandParameters())
        Return True

    End Function

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()

        If Not HasGuiLayerError Then
            CommandMessage = GetOutputText()
        End If


    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' Only the write path resets the feature to visible and enabled, and it does so before
        ' checking for an error.
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.visible_enabled
        If Not HasGuiLayerError Then
            CommandMessage = GetOutputText()
        End If

    End Sub
    Private Function GetOutputText() As String
        ' The layout is the command text padded to 20 characters, a space, a tab, then the
        ' feature's output; the flag tells OutputString whether this is a write command.
        Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, (TryCast(Feature, MBusDisconnectorStateFeature)).OutputString(Me.BlCommandType = CmdTypes.write))
    End Function

End Class
