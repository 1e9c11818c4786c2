' Opens the display startup-logo feature in a WPF dialog with no scroll view.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.E.Client.WPF

#Region " GuiCmdStartupLogos "
Public Class GuiCmdStartupLogos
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
    Dim ModelId As String = Me.DeviceModelID
    ' The feature is built directly, not through InitFeatureBase, from the device information, the
    ' client, the header's model references and the command parameters, and True is returned
    ' whenever construction does not throw.
    Me.Feature = New DisplayStartupLogoFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters)
    Return True
  End Function

#End Region ' Overrides GuiCmdWpfFeatureDialogBase

End Class

#End Region ' "Guis for Startup Logos"
