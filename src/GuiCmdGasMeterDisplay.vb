' Opens the gas meter display as a device-document feature dialog that the base class finds by the
' type name of GasMeterDisplayFeature. Read commands get a read-only view, and other command types
' stay editable.
Imports NORLANIA.Controls.Aga.Controls.Tree
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.ClientBase.WPF


Public Class GuiCmdGasMeterDisplay : Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandParameters = GetParameters(CmdHeader.Parameters)
    m_CommandParameters.Add("CommandType", aCommandType.ToString)
  End Sub

  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    m_CommandParameters = GetParameters(CmdHeader.Parameters)

    Dim lFeature As DeviceDocFeature = InitFeatureBase(aFeatureTitle, GetType(GasMeterDisplayFeature).Name)
    If Not IsNothing(lFeature) Then
      ' Visibility changes only when the lookup returned a feature. Feature is assigned even when
      ' it is Nothing, and the method still reports success.
      If CommandTypes.ReadCmd = CommandType Then
        lFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.ReadOnly
      End If
    End If

    Feature = lFeature
    Return True
  End Function
End Class
