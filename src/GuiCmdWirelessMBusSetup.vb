''' <summary>
''' Wireless M-Bus setup command that picks one of two setup features from the model references.
''' After reads and writes, it builds the command message from that feature's output. The chosen
''' feature's type name is kept in m_FeatureTitle, which the output functions compare against to
''' pick their cast, so InitFeature has to run before them.
''' </summary>
Public Class GuiCmdWirelessMBusSetup
  Inherits GuiCmdWpfFeatureDialogBaseClass

  ''' <summary>
  ''' Holds the type name of the feature created by InitFeature; it stays empty until then.
  ''' </summary>
  Dim m_FeatureTitle As String = String.Empty

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)

    m_CommandType = aCommandType

    UseScrollView = False
  End Sub

#End Region

#Region "Methods"

#Region "Protected"

  Protected Overrides Function InitFeature(AFeatureTitle As String) As Boolean
    Dim mModelRefs = Me.GetModelReferences(Me.CmdHeader.ModelMapping)

    ' Both WMBUS_ENABLE and WMBUS_DEVICE_TYPE must be mapped for the V2 feature; if either is
    ' missing, the interface setup feature is loaded by name through InitFeatureBase.
    If mModelRefs.ContainsKey("WMBUS_ENABLE") AndAlso mModelRefs.ContainsKey("WMBUS_DEVICE_TYPE") Then
      'E124, E224
      m_FeatureTitle = GetType(NORLANIA.dMAP110.WPF.WirelessMbusSetupFeatureV2).Name
      Me.Feature = New NORLANIA.dMAP110.WPF.WirelessMbusSetupFeatureV2(AFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters())
    Else
      Me.Feature = InitFeatureBase(AFeatureTitle, GetType(NORLANIA.dMAP.Client.WPF.WirelessMbusInterfaceSetupFeature).Name)
      m_FeatureTitle = GetType(NORLANIA.dMAP.Client.WPF.WirelessMbusInterfaceSetupFeature).Name

    End If

    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()

    If Not Me.HasGuiLayerError Then
      Me.CommandMessage = Me.GetOutputTextForRead()
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    ' After every write the feature is set visible, even when the base reported an error.
    Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible

    If Not Me.HasGuiLayerError Then
      Me.CommandMessage = Me.GetOutputTextForWrite()
    End If
  End Sub

#End Region 'Protected

#Region "Private"

  ''' <summary>
  ''' Any title other than the interface setup feature name, including the empty start value, leads
  ''' to the V2 cast. The text is the command text padded to 20 characters, a space, a tab and the
  ''' feature's read output; an 8-character command text gets 12 padding spaces.
  ''' </summary>
  Private Function GetOutputTextForRead() As String
    Dim cRes As String
    If m_FeatureTitle = GetType(NORLANIA.dMAP.Client.WPF.WirelessMbusInterfaceSetupFeature).Name Then
      cRes = System.String.Format("{0} {1}{2}", Me.CommandText.PadRight(20), ControlChars.Tab, CType(Me.Feature, NORLANIA.dMAP.Client.WPF.WirelessMbusInterfaceSetupFeature).OutputStringForRead())
    Else
      cRes = System.String.Format("{0} {1}{2}", Me.CommandText.PadRight(20), ControlChars.Tab, CType(Me.Feature, NORLANIA.dMAP110.WPF.WirelessMbusSetupFeatureV2).OutputString)
    End If
    Return cRes
  End Function

  Private Function GetOutputTextForWrite() As String
    Dim cRes As String
    ' Same layout as the read text but with the interface feature's write output; the V2 feature
    ' returns the same OutputString for reads and writes.
    If m_FeatureTitle = GetType(NORLANIA.dMAP.Client.WPF.WirelessMbusInterfaceSetupFeature).Name Then
      cRes = System.String.Format("{0} {1}{2}", Me.CommandText.PadRight(20), ControlChars.Tab, CType(Me.Feature, NORLANIA.dMAP.Client.WPF.WirelessMbusInterfaceSetupFeature).OutputStringForWrite)
    Else
      cRes = System.String.Format("{0} {1}{2}", Me.CommandText.PadRight(20), ControlChars.Tab, CType(Me.Feature, NORLANIA.dMAP110.WPF.WirelessMbusSetupFeatureV2).OutputString)
    End If

    Return cRes
  End Function

#End Region 'Private

#End Region 'Methods

End Class
