' Opens the password supervision feature, found by its type name, in a WPF dialog without a scroll
' view. The command type is added to the parameter list under "CommandType" unless the base list
' already has it, and the feature's visibility is left as created for both reads and writes.
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdPasswordSupervision
  Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub

  Protected Overrides Function GetCommandParameters() As Dictionary(Of String, String)
    Dim aParamList As Dictionary(Of String, String) = MyBase.GetCommandParameters()
    If False = aParamList.ContainsKey("CommandType") Then
      aParamList.Add("CommandType", m_CommandType.ToString())
    End If
    Return aParamList
  End Function

  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
    Feature = InitFeatureBase(AFeatureTitle, GetType(PasswordSupervisionFeature).Name)
    Return True
  End Function

End Class
