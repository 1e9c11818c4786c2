Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Command class for the Toggle Command and Toggle Status command
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdCSS0Toggle
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"

    ''' <summary>
    ''' The content is not wrapped in a scroll view, unlike the billing and energy snapshot
    ''' dialogs.
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

#End Region

#Region "InitFeature Methods"

    ''' <summary>
    ''' Instantiates the device doc feature
    ''' </summary>
    ''' <param name="aFeatureTitle">feature title that will be used in the dialog</param>
    ''' <returns>true if successful</returns>
    ''' <remarks></remarks>

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        ' Read commands show the feature as READ; write commands keep it editable.
        Feature = New NORLANIA.dMAP110.WPF.CSS0ToggleFeature(aFeatureTitle, _
                                                              WpfDeviceInformation, _
                                                              MAP110Client, _
                                                              GetModelReferences(CmdHeader.ModelMapping, Nothing), _
                                                              GetCommandParameters())
        If Not IsNothing(Feature) Then
            If GuiCmdBase.CommandTypes.ReadCmd = CommandType Then
                Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.READ
            End If
        End If
        Return True
    End Function

#End Region

#Region "CommandExecution Methods"

    ''' <summary>
    ''' On success the shown message is replaced by the command log text; on error the base's
    ''' message is kept.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' This must be called first to check for an error and set the output string to the feature values
        MyBase.DoPostExecute_ReadCommand()
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
    End Sub

    ''' <summary>
    ''' After a write the feature is always switched back to READ, even on error, so the dialog
    ''' no longer offers editing.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_WriteCommand()
        ' This must be called first to check for an error and set the output string to the feature values
        MyBase.DoPostExecute_WriteCommand()
        Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.READ
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
    End Sub

#End Region

End Class
