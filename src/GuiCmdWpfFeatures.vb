' Two command classes that show WPF features through the feature dialog base class. The relay
' state command builds a RelayStateFeature from the header parameters and hides the dialog's
' button panel. Before a write it accepts the feature's changes, and after each read or write it
' sets the message to the command text plus the feature's output. The RS485 command picks the
' feature's type name from the device model id and makes the feature visible for read commands.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.OBIS

Public Class GuiCmdRelayState
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Overrides/ Implements "

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    ' m_CommandParameters is taken from the header here and read again in InitFeature before the
    ' feature is created.
    Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    Me.UseScrollView = False
  End Sub


  ''' <summary>
  ''' Initializes the relay state feature.
  ''' </summary>
  ''' <param name="aFeatureTitle">Title for the feature </param>
  ''' <returns>true </returns>
  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    Me.Feature = New NORLANIA.dMAP110.WPF.RelayStateFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.m_CommandParameters)
    Return True
  End Function


  ''' <summary>
  ''' Build the featurecontrol and add it to the dialog.
  ''' </summary>
  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    If (Not Me.m_FeatureDlg Is Nothing) Then
      Me.m_FeatureDlg.ButtonPanelVisibility = System.Windows.Visibility.Collapsed
    End If
  End Sub


#End Region

#Region "Private Methods "

  ''' <summary>
  ''' Check status after executing a read command and set the command message if there is no gui layer error.
  ''' </summary>
  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    If (Me.HasGuiLayerError = False) Then
      Me.CommandMessage = Me.GetOutputText()
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    ' The feature is set visible after every write, before the output text is built.
    Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
    If (Me.HasGuiLayerError = False) Then
      Me.CommandMessage = Me.GetOutputText()
    End If
  End Sub

  ''' <summary>
  ''' Accepts all changes in the feature and updates the parameters
  ''' </summary>
  Protected Overrides Sub PrepareWrite()
    ' The parameters are updated before the feature's changes are accepted.
    Me.UpdateParameters()
    CType(Me.Feature, NORLANIA.dMAP110.WPF.RelayStateFeature).AcceptAllChanges()
  End Sub

  ''' <summary>
  '''Update command parameters CommandAction
  ''' </summary>
  ''' <remarks>Normal command (from TreeView)</remarks>
  Private Sub UpdateParameters()
    With Me.m_CommandParameters
      ' A CommandAction row is added to the header only when the dictionary holds exactly one
      ' entry, and that entry is read by the 'CommandAction' key.
      If (1 = .Count) Then
        Me.CmdHeader.Parameters.AddParametersRow(Me.CmdHeader.Command, _
                                                 "CommandAction", _
                                                 .Item("CommandAction"))
      End If
    End With
  End Sub

  Private Function GetOutputText() As String
    ' The command text is padded to 20 characters and followed by a space, a tab and the feature's
    ' output. The flag tells the feature whether the command was a read.
    Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, CType(Feature, NORLANIA.dMAP110.WPF.RelayStateFeature).OutputString(Me.BlCommandType = CmdDataSet.CmdTypes.READ_CMD))
  End Function

#End Region

End Class


Public Class GuiCmdRS485InterfaceFeature : Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Member variables "

  ''' <summary>
  ''' Type name of the feature to create. InitFeatureNames sets it before each InitFeatureBase call.
  ''' </summary>
  Private m_RS485InterfaceFeature As String

#End Region

#Region " Overrides / Implements "

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

#End Region

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Me.InitFeatureNames()
    Me.GetParameters(Me.CmdHeader.Parameters)

    Dim lFeature As DeviceDocFeature = Me.InitFeatureBase(aFeatureTitle, Me.m_RS485InterfaceFeature)
    ' The feature is made visible only for reads. Other command types keep the visibility
    ' InitFeatureBase gave it.
    If (False = IsNothing(lFeature)) Then
      If (CommandTypes.ReadCmd = Me.CommandType) Then
        lFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
      End If
    End If

    Me.Feature = lFeature
    Return True
  End Function

  Private Sub InitFeatureNames()
    Dim lModelId As String = Me.DeviceModelID
    ' The default name is the RS485InterfaceFeature type name. A model id of at least seven
    ' characters that starts with 'E360' switches to RS485InterfaceFeatureV2. For example,
    ' 'E360ABC' gives the V2 name, while 'E360' alone keeps the default because it is too short.
    Me.m_RS485InterfaceFeature = GetType(RS485InterfaceFeature).Name
    If (String.IsNullOrEmpty(lModelId) = False AndAlso
        7 <= lModelId.Length) Then
      Dim lModelPrefix As String = lModelId.Substring(0, _
                                                      4)
      If (lModelPrefix = "E360") Then
        Me.m_RS485InterfaceFeature = "RS485InterfaceFeatureV2"
      End If
    End If
  End Sub

End Class
