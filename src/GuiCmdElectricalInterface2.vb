' Reads and writes an electrical communication interface through the same feature class as the
' first interface command, with INTERFACE_INDEX "2" added to the command parameters. After a read
' or a write without a GUI-layer error, the command log text becomes the command message.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.Server.ThreadedExecution
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdElectricalInterface2

    Inherits GuiCmdWpfFeatureDialogBaseClass


#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Dim lCommandParameters = GetCommandParameters()
        ' The "2" index is all that makes this command address the second interface.
        lCommandParameters.Add("INTERFACE_INDEX", "2")
        Feature = New NORLANIA.dMAP110.WPF.ElectricalCommunicationInterfaceFeature(aFeatureTitle, _
                                                              WpfDeviceInformation, DeviceInfos, MAP110Client, _
                                                              GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                              lCommandParameters)
        Return True
    End Function

#End Region

#Region "DoPostExecute Methods"
    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' The switch back to READ comes before the error check, so it happens even when the write
        ' reports an error.
        Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.READ
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
    End Sub
#End Region

End Class
