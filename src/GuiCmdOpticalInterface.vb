' Runs OpticalCommunicationInterfaceFeature in a feature dialog built from both device information
' objects, the client, the model references and the command parameters. After a read or write
' without a GUI-layer error, the command log text becomes the command message. After a write, the
' feature is also set visible.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdOpticalInterface
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Constructors "

    ''' <summary>Constructor</summary>
    Public Sub New( _
            ByRef aMainFrame As dMAP110, _
            ByVal aCommandName As String, _
            ByVal aCommandType As CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType

        UseScrollView = False    'Dialog in upper left area of screen

    End Sub 'New

#End Region

#Region " Implementation "

    Protected Overrides Function InitFeature( _
             ByVal aFeatureTitle As String _
          ) As Boolean
        Dim tModelId As String = DeviceModelID

        Feature = New OpticalCommunicationInterfaceFeature( _
            aFeatureTitle, _
            WpfDeviceInformation, _
            DeviceInfos, _
            MAP110Client, _
            GetModelReferences(CmdHeader.ModelMapping, Nothing), _
            GetCommandParameters)

        Return True

    End Function 'InitFeature

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        ' Reads leave visibility as the base set it; only the message is updated, and only when
        ' there is no GUI-layer error.
        If HasGuiLayerError = False Then
            CommandMessage = CommandLogText
        End If

    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()

        'Let the write feature still visible after the command is executed
        Me.Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible

        ' Visibility is forced before this check, so the feature stays visible even when an error
        ' keeps the old message.
        If HasGuiLayerError = False Then
            CommandMessage = CommandLogText
        End If

    End Sub
#End Region

End Class
