' Shows the summation method feature in a WPF dialog that sizes itself to its content and cannot
' be resized; a read command opens it read-only.
#Region " Imports "

Imports System.Windows.Forms
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF


#End Region

Public Class GuiCmdSummationMethod
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Constructor "
  Public Sub New(ByRef aMainFrame As NORLANIA.dMAP110.Client.Forms.dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    Me.UseScrollView = False
  End Sub
#End Region

#Region "Methods"
  ''' <summary>
  ''' Initialisation of the specific Feature instantiated to the ModelID of the present device
  ''' </summary>
  ''' <param name="aFeatureTitle"></param>
  ''' <returns></returns>
  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    ' The WPF device information is cast to the common DeviceInfo type that the feature
    ' constructor takes, and the parameters come from GetCommandParameters.
    Me.Feature = New NORLANIA.dMAP110.WPF.SummationMethodFeature(aFeatureTitle, CType(Me.WpfDeviceInformation, NORLANIA.dMAP.Common.DeviceInfo), MAP110Client, MyBase.GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters())
    If Not IsNothing(Feature) Then
      If CommandTypes.ReadCmd = Me.CommandType Then Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    End If

    Return True
  End Function

  Protected Overrides Sub InitFeatureDialog()

    MyBase.InitFeatureDialog()

    ' This must run after the base call so that the dialog it created exists; the dialog then
    ' takes the size of the feature content.
    m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
    m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize

  End Sub

#End Region


End Class
