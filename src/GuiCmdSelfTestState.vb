' Runs the self-test state feature in a WPF dialog and writes a one-line log entry after a read.
' InitFeature builds the feature directly from the device information, the client, the model
' references and the command parameters. After a read, DoPostExecute_ReadCommand replaces
' CommandMessage with CommandLogText unless the GUI layer reported an error.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Client.Forms.My.Resources

#Region " GuiCmdSelfTestState "
Public Class GuiCmdSelfTestState
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    Me.UseScrollView = False
  End Sub

#End Region ' "Constructor"

#Region " Overrides GuiCmdWpfFeatureDialogBase"

  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    Me.Feature = New SelfTestStateFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters)
    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    If Not Me.HasGuiLayerError Then
      Me.CommandMessage = Me.CommandLogText
    End If
  End Sub

  Protected Overrides ReadOnly Property CommandLogText As String
    Get
      ' CType throws InvalidCastException if Feature is not a SelfTestStateFeature, and
      ' InitFeature only ever assigns that type.
      Dim f As SelfTestStateFeature = CType(Me.Feature, SelfTestStateFeature)
      Dim IsEvent As Boolean = (NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes.EventLogData = Me.BlCommandType)
      ' The command text is padded to 20 characters and followed by a space and a tab, then the
      ' feature's text; IsEvent tells the feature whether this command reads event log data.
      Return String.Format("{0} {1}{2}", Me.CommandText.PadRight(20), Chr(9), f.GetCommandLogText(IsEvent))
    End Get
  End Property

#End Region ' Overrides GuiCmdWpfFeatureDialogBase

End Class

#End Region ' GuiCmdSelfTestState
