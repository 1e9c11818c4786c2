' Runs a tabbed dialog that adapts a meter's primary-value settings through one shared
' NameValueCollection. InitValues reads device capabilities and the collection, builds the
' network, resolution and losses controls and the pulse and energy-direction outputs from it, and
' suppresses refresh cascades while doing so. UpdateValues and EvaluateButton then keep the child
' controls refreshed and mark invalid tabs with an icon. GetValues writes the scaler and pulse
' settings back for every output and register, lets each child add its own keys, and finally
' encodes the reset and modified flags. The GUI command passed to the constructor supplies the
' device information used throughout.
Imports System.Collections.Specialized
Imports System.Text

Public Class dlgPrimaryValuesAdaption

#Region "# declarations"

  ''' <summary>
  ''' Vertical step between stacked output controls: each is 88 px tall, so this leaves an 8 px gap
  ''' before the next one.
  ''' </summary>
  Private Const cYOffset As Integer = 96
  Private Const cYStart As Integer = 40

  Private m_TransmittingContact As String = ""
  ''' <summary>
  ''' Next Y position for an output control; both create routines reset it to cYStart, so each tab
  ''' stacks its own controls from the top (third control at 40 + 2*96 = 232).
  ''' </summary>
  Private m_yDraw As Integer = cYStart
  Private m_measurementScaler As Integer = 0
  Private m_pulseDuration As Integer = 0
  Private m_IsNetworkValid As Boolean = True
  Private m_IsPulseOutputValid As Boolean = True
  Private m_IsResolutionValid As Boolean = True
  Private m_IsLossesValid As Boolean = True
  ''' <summary>
  ''' Keyed by output name ("PulseOutput3" etc.), so Contains can stop the same output from being
  ''' added twice.
  ''' </summary>
  Private m_PulseOutputs As New Collection
  Private m_EnergyDirectionOutputs As New Collection
  ''' <summary>
  ''' When False, the losses tab is removed and Losses1 is skipped in every refresh, validation and
  ''' write-back.
  ''' </summary>
  Private m_hasLosses As Boolean = True
  ''' <summary>
  ''' Re-entrancy guard: while True, UpdateValues returns at once, so refreshes triggered during
  ''' initialisation or by a child's own refresh don't cascade.
  ''' </summary>
  Private m_IsInitValues As Boolean = False
  Private m_IsDipTableReset As Boolean = False
  Private m_IsParameterChanged As Boolean = False
  Private m_GUICmd As GuiCmdPVA = Nothing
#End Region

#Region "# Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call if needed
    If Not IsNothing(General.Common.AppDataPath.EntryAssembly) AndAlso Not General.Common.ApplicationConfiguration.AllowDefaultConstruction Then
      ' The parameterless form builds only the designer layout, without the GUI command or child
      ' controls, so it is refused unless EntryAssembly is Nothing or the configuration permits
      ' default construction.
      Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
    End If

  End Sub

  Public Sub New(ByVal AGUICmd As GuiCmdPVA)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    General.Client.GUILayer.Windows.ImageScaler.Instance(Me).ScaleImageList(ImageListForTabs, -1, -1)

    'Add any initialization after the InitializeComponent() call if needed
    m_GUICmd = AGUICmd

    ' All eight instances are created up front; AddPulseOutput and AddEnergyDirectionOutput later
    ' place only those whose outputs are active, and each index ends up on at most one of the two
    ' tabs.
    PulseOutput8 = New PulseOutput(Me)
    PulseOutput7 = New PulseOutput(Me)
    PulseOutput6 = New PulseOutput(Me)
    PulseOutput5 = New PulseOutput(Me)
    PulseOutput4 = New PulseOutput(Me)
    PulseOutput3 = New PulseOutput(Me)
    PulseOutput2 = New PulseOutput(Me)
    PulseOutput1 = New PulseOutput(Me)

    EnergyDirectionOutput8 = New EnergyDirectionOutput(Me)
    EnergyDirectionOutput7 = New EnergyDirectionOutput(Me)
    EnergyDirectionOutput6 = New EnergyDirectionOutput(Me)
    EnergyDirectionOutput5 = New EnergyDirectionOutput(Me)
    EnergyDirectionOutput4 = New EnergyDirectionOutput(Me)
    EnergyDirectionOutput3 = New EnergyDirectionOutput(Me)
    EnergyDirectionOutput2 = New EnergyDirectionOutput(Me)
    EnergyDirectionOutput1 = New EnergyDirectionOutput(Me)

    InitializeNetworkControl()
    InitializeLossesControl()
    InitializeResolutionControl()
  End Sub

  Private Sub InitializeNetworkControl()
    NetworkCtrl1 = New NORLANIA.dMAP110.Client.Forms.NetworkCtrl(Me)
    Me.TabPageNetwork.Controls.Add(Me.NetworkCtrl1)
    Me.NetworkCtrl1.Location = New System.Drawing.Point(0, 0)
    Me.NetworkCtrl1.Name = "NetworkCtrl1"
    Me.NetworkCtrl1.Size = New System.Drawing.Size(456, 496)
    Me.NetworkCtrl1.TabIndex = 0
  End Sub

  Private Sub InitializeLossesControl()
    Losses1 = New NORLANIA.dMAP110.Client.Forms.Losses(Me)
    Me.TabPageLosses.Controls.Add(Me.Losses1)
    Me.Losses1.Location = New System.Drawing.Point(0, 8)
    Me.Losses1.Name = "Losses1"
    Me.Losses1.Size = New System.Drawing.Size(456, 248)
    Me.Losses1.TabIndex = 0
  End Sub

  Private Sub InitializeResolutionControl()
    RegisterResolutionCtrl1 = New NORLANIA.dMAP110.Client.Forms.RegisterResolutionCtrl(Me)
    Me.TabPageResolution.Controls.Add(Me.RegisterResolutionCtrl1)
    Me.RegisterResolutionCtrl1.Location = New System.Drawing.Point(0, 8)
    Me.RegisterResolutionCtrl1.Name = "RegisterResolutionCtrl1"
    Me.RegisterResolutionCtrl1.Size = New System.Drawing.Size(456, 504)
    Me.RegisterResolutionCtrl1.TabIndex = 0
  End Sub

#End Region

#Region "# Property methods "
  Public ReadOnly Property PulseDuration() As Integer
    Get
      Return m_pulseDuration
    End Get
  End Property

  ''' <summary>
  ''' Setting the scaler refreshes all child controls, unless a refresh or initialisation is already
  ''' running.
  ''' </summary>
  Public Property MesurementScaler() As Integer
    Get
      Return m_measurementScaler
    End Get
    Set(ByVal Value As Integer)
      m_measurementScaler = Value
      UpdateValues()
    End Set
  End Property

  Public Property DipTableReset() As Boolean
    Get
      Return m_IsDipTableReset
    End Get
    Set(ByVal Value As Boolean)
      m_IsDipTableReset = Value
    End Set
  End Property

  Public Property ParameterChanged() As Boolean
    Get
      Return m_IsParameterChanged
    End Get
    Set(ByVal Value As Boolean)
      m_IsParameterChanged = Value
    End Set
  End Property

#End Region


#Region "Property Methods "

  ''' <summary>
  ''' Recomputes validity per tab from the child controls. A tab shows image 0 of ImageListForTabs
  ''' when invalid and no image (-1) when valid.
  ''' </summary>
  Public Sub EvaluateButton()
	Dim pulseOutputValid As Boolean = True
    ' Only PulseOutput controls count; other controls on the tab, such as the pulse length combo
    ' and labels, are skipped by the type check.
    For Each ctrlPulseOutput As System.Windows.Forms.Control In TabPagePulseOutput.Controls
      If TypeOf (ctrlPulseOutput) Is PulseOutput Then
        Dim pulseOutput As PulseOutput
        pulseOutput = CType(ctrlPulseOutput, PulseOutput)
		  pulseOutputValid = pulseOutputValid And pulseOutput.IsValid
      End If
    Next
	  m_IsPulseOutputValid = pulseOutputValid
	  If (pulseOutputValid) Then
		  TabPagePulseOutput.ImageIndex = -1
	  Else
		  TabPagePulseOutput.ImageIndex = 0
	  End If

	  Dim energyDirectionValid As Boolean = True
	  For Each ctrlPulseOutput As System.Windows.Forms.Control In TabPageEnergyDirection.Controls
		  If TypeOf (ctrlPulseOutput) Is EnergyDirectionOutput Then
			  Dim energyDirOutput As EnergyDirectionOutput
			  energyDirOutput = CType(ctrlPulseOutput, EnergyDirectionOutput)
			  energyDirectionValid = energyDirectionValid And energyDirOutput.IsValid
		  End If
	  Next
	  ' The stored pulse flag is overwritten here so that it covers both the pulse and the
	  ' energy-direction tabs.
	  m_IsPulseOutputValid = pulseOutputValid And energyDirectionValid
	  If (energyDirectionValid) Then
		  TabPageEnergyDirection.ImageIndex = -1
	  Else
		  TabPageEnergyDirection.ImageIndex = 0
	  End If

    m_IsNetworkValid = NetworkCtrl1.IsValid
    If (m_IsNetworkValid) Then
      TabPageNetwork.ImageIndex = -1
    Else
      TabPageNetwork.ImageIndex = 0
    End If

    m_IsResolutionValid = RegisterResolutionCtrl1.IsValid
    If (m_IsResolutionValid) Then
      TabPageResolution.ImageIndex = -1
    Else
      TabPageResolution.ImageIndex = 0
    End If

    ' Without losses the tab was removed in InitValues, so its flag keeps its previous value.
    If (m_hasLosses) Then
      m_IsLossesValid = Losses1.IsValid
      If (m_IsLossesValid) Then
        TabPageLosses.ImageIndex = -1
      Else
        TabPageLosses.ImageIndex = 0
      End If
    End If

	  ButtonOk.Enabled = True
  End Sub

  Public Sub UpdateValues()
    ' Setting the flag before calling the children and clearing it afterwards means any
    ' UpdateValues call they trigger does nothing.
    If (Not m_IsInitValues) Then
      m_IsInitValues = True
      NetworkCtrl1.UpdateValues()
      RegisterResolutionCtrl1.UpdateValues()
      For Each pulseOutput As PulseOutput In m_PulseOutputs
        pulseOutput.UpdateValues()
      Next
      For Each energyDirOutput As EnergyDirectionOutput In m_EnergyDirectionOutputs
        energyDirOutput.UpdateValues()
      Next
      If (m_hasLosses) Then
        Losses1.UpdateValues()
      End If

      m_IsInitValues = False
    End If
  End Sub

  ''' <summary>
  ''' Writes the dialog's state into the collection that InitValues read. The two flags are cleared
  ''' first; the child controls hold a reference to this dialog and the properties are public, so
  ''' the encoding at the end reflects whatever they hold after the child GetValues calls.
  ''' </summary>
  Public Sub GetValues(ByRef values As NameValueCollection)
    Me.DipTableReset = False
    Me.ParameterChanged = False

    ' Compares against the value still in the collection before it is overwritten on the next
    ' line.
    If (CType(values.Item("MesurementScaler"), Integer) <> m_measurementScaler) Then
      Me.ParameterChanged = True
    End If

    values.Item("MesurementScaler") = m_measurementScaler.ToString()

    Dim scaler As String = "0"
    Dim scalerDisp As String = "3"
    ' Scaler 1 writes scale "3" with display scale "6"; any other value writes "0" and "3".
    If (m_measurementScaler = 1) Then
      scaler = "3"
      scalerDisp = "6"
    End If

    Dim pulseLength As String = m_pulseDuration.ToString()

    ' Pulse Outputs
    Dim index As Integer
    ' The same scale and pulse length go to all eight outputs, active or not, with PulsePause set
    ' equal to PulseDuration.
    For index = 1 To 8
      values.Item("PulseOutput" & index.ToString() & "/Scale") = scaler
      values.Item("PulseOutput" & index.ToString() & "/DispScale") = scaler
      values.Item("PulseOutput" & index.ToString() & "/PulseDuration") = pulseLength
      values.Item("PulseOutput" & index.ToString() & "/PulsePause") = pulseLength
    Next

    ' Energy
    For index = 1 To 36
      values.Item("EnergyRegister" & index & "/DispScale") = scalerDisp
      values.Item("EnergyTotalRegister" & index & "/DispScale") = scalerDisp
    Next

    values.Item("DemandRegister/DispScale") = scalerDisp

    NetworkCtrl1.GetValues(values)
    For Each pulseOutput As PulseOutput In m_PulseOutputs
      pulseOutput.GetValues(values)
    Next
    For Each energyDirOutput As EnergyDirectionOutput In m_EnergyDirectionOutputs
      energyDirOutput.GetValues(values)
    Next
    RegisterResolutionCtrl1.GetValues(values)

    If (m_hasLosses) Then
      Losses1.GetValues(values)
    End If

    ' Both flags are inverted in encoding: True is written as "0" and False as "255".
    If (Me.DipTableReset) Then
      values.Item("DipTableReset/Value") = "0"
    Else
      values.Item("DipTableReset/Value") = "255"
    End If

    If (Me.ParameterChanged) Then
      values.Item("ParameterModified/Value") = "0"
    Else
      values.Item("ParameterModified/Value") = "255"
    End If

  End Sub

  ''' <summary>
  ''' Must run before the dialog is used, because it creates the outputs that UpdateValues,
  ''' EvaluateButton and GetValues iterate over.
  ''' </summary>
  Public Sub InitValues(ByVal aTranslationSource As Translation, _
                        ByVal aCommandName As String, _
                        ByRef values As NameValueCollection)
	  Dim deviceInfos As NORLANIA.MAP.Common.IDeviceInformation

    deviceInfos = m_GUICmd.DeviceInfos

    Dim networkType As String = deviceInfos.getNetworkType()
    Dim hasPrimaryValues As Boolean = deviceInfos.hasPrimaryValues()
    Dim hasTHD As Boolean = deviceInfos.hasTHD()
    Dim hasDemand As Boolean = deviceInfos.hasDemand()
    Dim softwareConfigId As String = deviceInfos.SoftwareConfigId

    ' The guard stays set through all child initialisation, including the pulse length combo
    ' selection that fires SelectedIndexChanged; a single UpdateValues then runs once everything
    ' is in place.
    Me.m_IsInitValues = True
    ' The title comes from the translation entry "Commands/<command name>", key TreeText.
    Me.Text = aTranslationSource.GetDialogInfo("Commands/" & aCommandName & "", "TreeText", "")

    ' The scaler is read directly into the field, bypassing the property setter so that no refresh
    ' is triggered.
    m_measurementScaler = CType(values.Item("MesurementScaler"), Integer)

    m_hasLosses = m_GUICmd.DeviceInfos.hasLosses()

    NetworkCtrl1.InitValues(values, networkType, hasPrimaryValues, softwareConfigId, deviceInfos.ModelId)
    CreatePulseOutputs(values)
    CreateEnergyDirectionOutputs(values)
    RegisterResolutionCtrl1.InitValues(values, m_hasLosses, hasTHD, hasDemand)
    If (m_hasLosses) Then
      Losses1.InitValues(values, networkType)
    Else
      TabCtrlPrimaryValues.Controls.Remove(TabPageLosses)
    End If

    m_IsInitValues = False

    UpdateValues()

  End Sub

  ''' <summary>
  ''' Reads the shared transmitting-contact setting and pulse length, then adds each output whose
  ''' State is 1 and whose PortConfig is not 32. PortConfig 32 outputs go to the energy-direction
  ''' tab instead.
  ''' </summary>
  Private Sub CreatePulseOutputs(ByRef values As NameValueCollection)

    m_TransmittingContact = values.Item("TransmittingContact/TransmittingContact")
    m_pulseDuration = CType(values.Item("PulseOutput1/PulseDuration"), Integer)

    Dim index As Integer = 1
    m_yDraw = cYStart
    For index = 1 To 8
      Dim pulseOutputName As String = "PulseOutput" & index.ToString()
      Dim pulseOutputActive As Integer = CType(values.Item(pulseOutputName & "/State"), Integer)
      Dim pulseOutputPortConfig As Integer = CType(values.Item(pulseOutputName & "/PortConfig"), Integer)

      If ((1 = pulseOutputActive And Not 32 = pulseOutputPortConfig)) Then
        AddPulseOutput(values, pulseOutputName, index)
      End If
    Next

    ' The pulse length read from PulseOutput1 stands for every output; a value of 0 hides the
    ' length selector entirely.
    If (m_pulseDuration = 0) Then
      ComboBoxPulseLength.Hide()
      LabelPulseLength.Hide()
      LabelPulseLengthUnit.Hide()
    Else
      ComboBoxPulseLength.SelectedItem = m_pulseDuration.ToString()
      LabelPulseLength.Text = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_PULSE_LENGTH")
    End If

  End Sub

  ''' <summary>
  ''' Places the prebuilt control for this index on the pulse tab at the current Y, labels it with
  ''' its terminal and full name, registers it under its name and then lets it read its own values.
  ''' </summary>
  Private Sub AddPulseOutput(ByRef values As NameValueCollection, _
                             ByVal name As String, _
                             ByVal index As Integer)

    Dim pulseOutput As PulseOutput
    pulseOutput = GetPulseOutputInstance(index)
    If Not m_PulseOutputs.Contains(name) AndAlso Not pulseOutput Is Nothing Then
      Me.TabPagePulseOutput.Controls.Add(pulseOutput)
      pulseOutput.Location = New System.Drawing.Point(0, m_yDraw)
      pulseOutput.Name = name
      pulseOutput.Size = New System.Drawing.Size(440, 88)
      pulseOutput.TabIndex = 0
      m_yDraw += cYOffset

      Dim sb As New StringBuilder(GetTerminalDesignation(index))
      sb.Append(" ")
      sb.Append(values.Item(name & "/FullName"))
      pulseOutput.GroupBoxPulseOutput.Text = sb.ToString

      m_PulseOutputs.Add(pulseOutput, name)

      pulseOutput.InitValues(values)

    End If

  End Sub

  ''' <summary>
  ''' Maps an output index to its terminal label. With contact "r4" only odd indices are labelled,
  ''' one per three-terminal group (index 3 gives "T3-4..6"). Otherwise every index 1-8 has its own
  ''' terminal (index 3 gives "T3-5"). Any unmatched index yields "", leaving the group title
  ''' starting with a space.
  ''' </summary>
  Private Function GetTerminalDesignation(ByVal index As Integer) As String
    If ("r4" = m_TransmittingContact) Then
      Select Case (index)
        Case 1
          Return "T3-1..3"
        Case 3
          Return "T3-4..6"
        Case 5
          Return "T3-7..9"
        Case 7
          Return "T3-10..12"
        Case Else
          Return ""
      End Select
    Else
      Select Case (index)
        Case 1
          Return "T3-2"
        Case 2
          Return "T3-3"
        Case 3
          Return "T3-5"
        Case 4
          Return "T3-6"
        Case 5
          Return "T3-8"
        Case 6
          Return "T3-9"
        Case 7
          Return "T3-11"
        Case 8
          Return "T3-12"
        Case Else
          Return ""
      End Select
    End If
  End Function

  ''' <summary>
  ''' Returns Nothing outside 1-8, which makes AddPulseOutput skip the output.
  ''' </summary>
  Private Function GetPulseOutputInstance(ByVal index As Integer) As PulseOutput
    Select Case (index)
      Case 1
        Return Me.PulseOutput1
      Case 2
        Return Me.PulseOutput2
      Case 3
        Return Me.PulseOutput3
      Case 4
        Return Me.PulseOutput4
      Case 5
        Return Me.PulseOutput5
      Case 6
        Return Me.PulseOutput6
      Case 7
        Return Me.PulseOutput7
      Case 8
        Return Me.PulseOutput8
      Case Else
        Return Nothing
    End Select
  End Function

  Private Function GetEnergyDirectionOutputInstance(ByVal index As Integer) As EnergyDirectionOutput
    Select Case (index)
      Case 1
        Return Me.EnergyDirectionOutput1
      Case 2
        Return Me.EnergyDirectionOutput2
      Case 3
        Return Me.EnergyDirectionOutput3
      Case 4
        Return Me.EnergyDirectionOutput4
      Case 5
        Return Me.EnergyDirectionOutput5
      Case 6
        Return Me.EnergyDirectionOutput6
      Case 7
        Return Me.EnergyDirectionOutput7
      Case 8
        Return Me.EnergyDirectionOutput8
      Case Else
        Return Nothing
    End Select
  End Function

  ''' <summary>
  ''' Scales a pulse constant down by 10^vScaler, rounds it to 6 decimals and right-aligns it in a
  ''' 9-character field. Example: 12345 with scaler 3 gives 12.345, so "12.345" is padded with three
  ''' spaces to "   12.345".
  ''' </summary>
  Public Function CalculateDisplayPulseValue(ByVal vPulseConstant As Double, ByVal vScaler As Double) As String
    Dim blnCommaSeparatorNecessary As Boolean = False
    Dim buffer As New StringBuilder()

    vPulseConstant = Math.Round((vPulseConstant / (10 ^ vScaler)), 6)

    Dim StrPulseValue1 As String = vPulseConstant.ToString()
    Dim intPosComma As Integer = StrPulseValue1.IndexOf(".")

    ' Only a '.' found within the first 8 characters counts as a separator; intPosComma is -1 when
    ' none exists, so whole numbers fall through to plain padding.
    If (intPosComma >= 0) And (intPosComma < 8) Then
      blnCommaSeparatorNecessary = True
      If intPosComma = 0 Then
        StrPulseValue1 = " 0" + StrPulseValue1
      End If

      If intPosComma = 1 Then
        ' A single leading digit, for example "0.5", gets an extra space in front, giving " 0.5"
        ' before padding.
        StrPulseValue1 = " " + StrPulseValue1
      End If
    End If

    Dim intValueLength As Integer = StrPulseValue1.Length

    If intValueLength < 9 Then
      For i As Integer = 1 To (9 - intValueLength)
        buffer.Append(" ")
      Next
      buffer.Append(StrPulseValue1)
    Else
      ' Long values are truncated: 1234.567891 with a separator becomes "1234.5678". Without one,
      ' 123456789 keeps 8 characters after a space, giving " 12345678", so the width stays 9.
      If blnCommaSeparatorNecessary Then
        StrPulseValue1 = StrPulseValue1.Substring(0, 9)
      Else
        StrPulseValue1 = StrPulseValue1.Substring(0, 8)
        buffer.Append(" ")
      End If
      buffer.Append(StrPulseValue1)
    End If

    Return buffer.ToString
  End Function
#End Region

#Region "Action Methods "

  Private Sub ComboBoxPulseLength_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPulseLength.SelectedIndexChanged
    ' Stores the chosen length; the refresh that follows is skipped while InitValues is still
    ' running.
    m_pulseDuration = CType(ComboBoxPulseLength.SelectedItem, Integer)
    UpdateValues()
  End Sub


#End Region

#Region "New Members "

  ''' <summary>
  ''' A device without primary values is always treated as secondary; otherwise the network control
  ''' decides.
  ''' </summary>
  Public Function isSecondaryMeter() As Boolean

    Dim isSecondary As Boolean = False
    If (m_GUICmd.DeviceInfos.hasPrimaryValues()) Then
      ' just check the value in the network dialog
      isSecondary = NetworkCtrl1.isSecondaryMeter()
    Else
      isSecondary = True
    End If
    Return isSecondary
  End Function

#End Region

  Private Sub dlgPrimaryValuesAdaption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, "")
  End Sub

	''' <summary>
	''' Mirrors CreatePulseOutputs but takes only active outputs with PortConfig 32. It re-reads the
	''' same contact and pulse length and restarts m_yDraw, so this tab stacks its controls from the
	''' top independently.
	''' </summary>
	Private Sub CreateEnergyDirectionOutputs(ByRef values As NameValueCollection)

		m_TransmittingContact = values.Item("TransmittingContact/TransmittingContact")
		m_pulseDuration = CType(values.Item("PulseOutput1/PulseDuration"), Integer)

		Dim index As Integer = 1
		m_yDraw = cYStart
		For index = 1 To 8
			Dim pulseOutputName As String = "PulseOutput" & index.ToString()
			Dim pulseOutputActive As Integer = CType(values.Item(pulseOutputName & "/State"), Integer)
			Dim pulseOutputPortConfig As Integer = CType(values.Item(pulseOutputName & "/PortConfig"), Integer)

			If ((1 = pulseOutputActive) And (32 = pulseOutputPortConfig)) Then
				AddEnergyDirectionOutput(values, pulseOutputName, index)
			End If
		Next
	End Sub

	Private Sub AddEnergyDirectionOutput(ByRef values As NameValueCollection, _
															 ByVal name As String, _
															 ByVal index As Integer)

		Dim energyDirOutput As EnergyDirectionOutput
		energyDirOutput = GetEnergyDirectionOutputInstance(index)
		If Not m_EnergyDirectionOutputs.Contains(name) AndAlso Not energyDirOutput Is Nothing Then
			Me.TabPageEnergyDirection.Controls.Add(energyDirOutput)
			energyDirOutput.Location = New System.Drawing.Point(0, m_yDraw)
			energyDirOutput.Name = name
			energyDirOutput.Size = New System.Drawing.Size(440, 88)
			energyDirOutput.TabIndex = 0
			m_yDraw += cYOffset

			' The terminal label still follows the output index, but the name comes from the
			' total-energy register whose number is stored in the output's MValueNumber key.
			Dim sb As New StringBuilder(GetTerminalDesignation(index))
			Dim MValueNumber As String = values.Item(name & "/MValueNumber")
			sb.Append(" ")
			sb.Append(values.Item("EnergyTotalRegister" & MValueNumber & "/FullName"))
			energyDirOutput.GroupBoxPulseOutput.Text = sb.ToString

			m_EnergyDirectionOutputs.Add(energyDirOutput, name)
			energyDirOutput.InitValues(values)

			' The frequency controls are hidden after InitValues has run, so they stay hidden
			' whatever that call does with them.
			energyDirOutput.LabelMaxFrequency.Hide()
			energyDirOutput.TextBoxFrequency.Hide()
			energyDirOutput.LabelFrequencyUnit.Hide()
		End If

	End Sub


End Class
