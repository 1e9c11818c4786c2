' Runs the TelitModemFOTAFeature in a dialog that sizes itself to its content and cannot be
' resized. For read commands the feature is created hidden. After a write, CommandLogText becomes
' the message unless the command was cancelled.
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.General.Common

Public Class GuiCmdTelitModemFOTA
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        UseScrollView = False

    End Sub

#End Region

#Region "Feature Dialog"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New TelitModemFOTAFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters())

        ' For a plain read command the feature is hidden; write and read/write commands leave its
        ' visibility unchanged.
        If Not IsNothing(Feature) _
          AndAlso CommandTypes.ReadCmd = CommandType Then
            Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
        End If

        Return True

    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' The base dialog setup runs first, then its sizing is overridden to fit the content at a
        ' fixed size.
        m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
    End Sub

#End Region

#Region "PostExecute"
    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()

        ' The message depends on cancellation rather than on a GUI-layer error flag.
        If Not (CommandCancelled) Then
            CommandMessage = CommandLogText
        End If
    End Sub

#End Region

End Class
