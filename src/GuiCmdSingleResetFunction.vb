' Runs a single reset function as a WPF feature dialog without a scroll view. The command
' parameters are read in the constructor and again in InitFeature before the feature is built.
' After a write, the feature is marked as not available on the device. When no GUI-layer error
' occurred, the command message becomes the log text.
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdSingleResetFunction
    Inherits GuiCmdWpfFeatureDialogBaseClass


#Region "Constructor"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Me.m_CommandType = aCommandType
        Me.m_CommandParameters = Me.GetParameters(CmdHeader.Parameters)
        Me.UseScrollView = False
    End Sub
#End Region


#Region "feature handling"
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Me.m_CommandParameters = Me.GetParameters(CmdHeader.Parameters)

        Me.Feature = New SingleResetFunctionFeature(aFeatureTitle, CType(Me.WpfDeviceInformation, NORLANIA.dMAP.Common.DeviceInfo), Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.m_CommandParameters)
        Return True
    End Function
#End Region


#Region "state machine"

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.NotAvailableOnDevice
        If Not Me.HasGuiLayerError Then
            Me.CommandMessage = Me.CommandLogText
        End If
    End Sub

    Protected Overrides ReadOnly Property CommandLogText() As String
        Get
            Dim outputf As SingleResetFunctionFeature = CType(Me.Feature, SingleResetFunctionFeature)
            ' Pads the command text to 20 characters, then adds a space and a tab before the
            ' feature output. For example, "Reset" becomes "Reset" with 15 trailing spaces, a
            ' space, a tab and the output.
            Return String.Format("{0} {1}{2}", Me.CommandText.PadRight(20), vbTab, outputf.OutputString)
        End Get
    End Property

#End Region


End Class
