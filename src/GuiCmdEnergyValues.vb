''' <summary>
''' Reuses the billing values command with an energy values feature built from the model references
''' and the header's parameters. A read command gets a read-only feature, and the main frame is then
''' asked to check for a new device with this command.
''' </summary>
Public Class GuiCmdEnergyValues
  Inherits GuiCmdBillingValuesWpf

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Feature = New WPF.EnergyValuesFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(Me.CmdHeader.ModelMapping), GetParameters(Me.CmdHeader.Parameters))
    If False = IsNothing(Feature) AndAlso CommandTypes.ReadCmd = CommandType Then
      Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    End If
    Dim temp As dMAP110 = Me.MAP110Client
    Dim temp2 As GuiCmdBase = Me
    temp.CheckNewDevice(temp2)
    Return True
  End Function
End Class
