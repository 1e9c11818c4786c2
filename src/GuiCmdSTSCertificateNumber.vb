' Shows the certificate number feature in a WPF dialog with no scroll view, sized to its content
' and not resizable by the user. The base class creates the feature by type name, and for read
' commands the feature is hidden in the device document tree.
Imports System.Windows
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF

#Region "GuiCmdSTSCertificateNumber"
Public Class GuiCmdSTSCertificateNumber
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    Me.UseScrollView = False
  End Sub

#End Region ' "Constructor"

#Region " Overrides GuiCmdWpfFeatureDialogBase"

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Dim newFeature As DeviceDocFeature = Nothing
    newFeature = MyBase.InitFeatureBase(aFeatureTitle, GetType(NORLANIA.dMAP110.WPF.STSCertificateNumberFeature).Name)
    If Not IsNothing(newFeature) AndAlso (GuiCmdBase.CommandTypes.ReadCmd = Me.CommandType) Then
      newFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
    End If
    Feature = newFeature
    ' Returns True even if InitFeatureBase returned Nothing.
    Return True
  End Function

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    ' These settings are made after the base has built m_FeatureDlg, so they replace whatever the
    ' base set for size and resizing.
    m_FeatureDlg.SizeToContent = SizeToContent.WidthAndHeight
    m_FeatureDlg.ResizeMode = ResizeMode.NoResize
  End Sub

#End Region ' Overrides GuiCmdWpfFeatureDialogBase


End Class
#End Region ' "GuiCmdSTSCertificateNumber"
