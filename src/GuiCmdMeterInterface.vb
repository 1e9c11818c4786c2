' Opens IecInterfaceFeature in a feature dialog built from the device information, the client, the
' model references and the command parameters. The feature is set visible again after both reads
' and writes.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdMeterInterface
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Constructors "

    ''' <summary>Constructor</summary>
    Public Sub New( _
            ByRef aMainFrame As dMAP110, _
            ByVal aCommandName As String, _
            ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub 'New

#End Region

#Region " Implementation "

    Protected Overrides Function InitFeature( _
             ByVal AFeatureTitle As String _
          ) As Boolean
        ' Construction alone decides success; InitFeature returns True without checking the new
        ' feature.
        Feature = New IecInterfaceFeature( _
            AFeatureTitle, _
            WpfDeviceInformation, _
            MAP110Client, _
            GetModelReferences(CmdHeader.ModelMapping, Nothing), _
            GetCommandParameters)
        Return True

    End Function 'InitFeature

    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' Visibility is set after the base step returns, so it is the last change made in this
        ' call.
        MyBase.DoPostExecute_ReadCommand()
        'Let the readonly feature be still visible
        Me.Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        'Let the write feature still visible after the command is executed
        Me.Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
    End Sub

#End Region

End Class
