''' <summary>
''' What the old relay dialog (dlgRelayState) shows of the command: the relay values the relay
''' feature read (empty before a read), and whether a switch may be sent.
''' </summary>
Partial Public Class GuiCmdRelayState

  Private Function RelayValue(ByVal aLogicalId As String) As String
    Dim lFeature As NORLANIA.dMAP110.WPF.RelayStateFeature = TryCast(Me.Feature, NORLANIA.dMAP110.WPF.RelayStateFeature)
    If IsNothing(lFeature) Then
      Return String.Empty
    End If
    Return If(lFeature.GetModelValue(aLogicalId), String.Empty)
  End Function

  ''' <summary>True when the relay output is open (disconnected).</summary>
  Public ReadOnly Property OutputState As Boolean
    Get
      Dim lState As Boolean = False
      Boolean.TryParse(RelayValue("RELAY_STATE"), lState)
      Return lState
    End Get
  End Property

  Public ReadOnly Property OutputFunctionText As String
    Get
      Return RelayValue("RELAY_OUTPUT_FUNCTION")
    End Get
  End Property

  Public ReadOnly Property ControlStateText As String
    Get
      Return RelayValue("RELAY_CONTROL_STATE")
    End Get
  End Property

  Public ReadOnly Property ControlModeText As String
    Get
      Return RelayValue("RELAY_CONTROL_MODE")
    End Get
  End Property

  ''' <summary>A switch may be sent by a write command that carries its CommandAction.</summary>
  Public ReadOnly Property HasOKButton As Boolean
    Get
      Return CommandTypes.ReadCmd <> Me.CommandType AndAlso Not IsNothing(Me.m_CommandParameters) AndAlso Me.m_CommandParameters.ContainsKey("CommandAction")
    End Get
  End Property

End Class
