' Builds a dialog command around CUReceiveSignalStrengthPeriodFeature. InitFeature creates the
' feature from the device information, the client, the model references and the command
' parameters. InitFeatureDialog sizes the window from the feature control's minimum size. The
' post-execute overrides keep the feature visible and publish a one-line result.
Imports System.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdCUReceiveSignalStrengthPeriod
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Private m_CapturePeriods As Collection = Nothing

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Feature = New CUReceiveSignalStrengthPeriodFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetCommandParameters)


        Return True

    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Height and minimum height are the control's MinHeight plus 100, and width and minimum
        ' width are its MinWidth plus 50. A control with MinHeight 300 and MinWidth 500 gives a
        ' 400 by 550 dialog that cannot shrink below that.
        Dim tEstimatedHeight As Double = CType(Feature.FeatureControl, FrameworkElement).MinHeight + 100
        CType(m_FeatureDlg, FrameworkElement).MinHeight = tEstimatedHeight
        CType(m_FeatureDlg, FrameworkElement).Height = tEstimatedHeight
        Dim tEstimatedWidth As Double = CType(Feature.FeatureControl, FrameworkElement).MinWidth + 50
        CType(m_FeatureDlg, FrameworkElement).MinWidth = tEstimatedWidth
        CType(m_FeatureDlg, FrameworkElement).Width = tEstimatedWidth
    End Sub

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
        CommandMessage = GetOutputText()

    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
        ' Writes replace the message only when no GUI-layer error was recorded, while reads always
        ' set it.
        If HasGuiLayerError = False Then
            CommandMessage = GetOutputText()
        End If
    End Sub

    Private Function GetOutputText() As String
        ' The result is the command text, a space, a tab, then the feature's OutputString; CType
        ' throws if Feature is not a CUReceiveSignalStrengthPeriodFeature.
        Return String.Format("{0} {1}{2}", CommandText, vbTab, CType(Feature, CUReceiveSignalStrengthPeriodFeature).OutputString)
    End Function

End Class
