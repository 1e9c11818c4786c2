' Wraps a street-lighting WPF feature in a command. The feature is built from the header's
' parameters and model references, and after a write the message becomes the padded command name
' followed by the feature's output string.
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdSmartStreetLighting
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        m_CommandParameters = Me.GetParameters(CmdHeader.Parameters)
        UseScrollView = False
    End Sub


    Overrides Protected Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Re-read here, replacing the constructor's copy, so the feature gets the header's
        ' parameters at the time it is built.
        m_CommandParameters = Me.GetParameters(CmdHeader.Parameters)
        Feature = New SmartStreetLightingFeature(aFeatureTitle, WpfDeviceInformation, Me.MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), m_CommandParameters)
        Return True
    End Function


    Overrides Protected Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()

        ' Set before the error check, so the feature is read-only after any write.
        Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Read
        If Not Me.HasGuiLayerError Then
            Me.CommandMessage = Me.CommandLogText
        End If

    End Sub

    Overrides Protected ReadOnly Property CommandLogText() As String
        Get

            Dim smartStreetLighting As SmartStreetLightingFeature = DirectCast(Feature, SmartStreetLightingFeature)

            ' The name is padded to at least 20 characters, then a space and a tab. For example,
            ' "Lamp" is followed by 16 spaces, a space, a tab and the output.
            Return String.Format("{0} {1}{2}", Me.CommandText.PadRight(20), vbTab, smartStreetLighting.OutputString)

        End Get
    End Property
End Class
