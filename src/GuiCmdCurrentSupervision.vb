' Shows current supervision settings in a WPF feature dialog without a scroll view. InitFeature
' builds a CurrentSuperVisionFeature from the device information, client, model references and
' command parameters. InitFeatureDialog makes the window size to its content and stay fixed. After
' a read or a write, CommandMessage is set from CommandLogText unless a GUI layer error occurred.
' A write also sets the feature visible again.
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' Class GuiCmdCurrentSupervision
''' </summary>

Public Class GuiCmdCurrentSupervision : Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    Protected Overrides Sub InitFeatureDialog()

        MyBase.InitFeatureDialog()
        CType(Me.m_FeatureDlg, System.Windows.Window).SizeToContent = System.Windows.SizeToContent.WidthAndHeight
        CType(Me.m_FeatureDlg, System.Windows.Window).ResizeMode = System.Windows.ResizeMode.NoResize

    End Sub

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        Feature = New WPF.CurrentSuperVisionFeature(aFeatureTitle,
                                                    WpfDeviceInformation,
                                                    DeviceInfos,
                                                    MAP110Client,
                                                    GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                    GetCommandParameters())
        Return True

    End Function

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        If Not HasGuiLayerError Then
            Me.CommandMessage = CommandLogText
        End If
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' Visibility is reset before the error check, so it applies even after a failed write.
        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.visible
        If Not HasGuiLayerError Then
            Me.CommandMessage = CommandLogText
        End If
    End Sub

    Protected Overrides ReadOnly Property CommandLogText As String
        Get

            ' Unlike a TryCast, CType assumes that Feature is a CurrentSuperVisionFeature.
            Dim supervisionFeature As CurrentSuperVisionFeature = CType(Me.Feature, CurrentSuperVisionFeature)
            ' The command text is padded to 20 characters before the tab, so "Supervision" (11
            ' characters) gets 9 trailing spaces and the log columns line up.
            Return $"{CommandText.PadRight(20)} {vbTab}{supervisionFeature.GetCommandLogText()}"

        End Get
    End Property

End Class
