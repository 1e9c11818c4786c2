' Provides the modem page of the communication-unit settings dialog. InitType builds the group
' box's controls on a DynTabPage. InitValues then loads them from a CmdKeyValueDataSet, and
' GetTabData writes them back under the same keys. CheckRules sets label visibility from the modem
' type and the device model. The first time it runs after values are loaded, it also adds a
' TimeWindowControl tab that shares the same dataset, and in GSM mode it switches the PIN profile
' on any PINHandlerControl tab. Key filtering in the text boxes starts only once InitValues has
' finished.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Client.GUILayer
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Common

Public Class ModemConfigurationControl
    Inherits ComSettingsTypeControl

    ' -------------------------------------------------------------------------------------------
#Region "Data members"
    ' -------------------------------------------------------------------------------------------

    ' --- Other
    Private m_ComSettingsType As IComSettingsType
    ' --- Values
    Private m_Values As CmdKeyValueDataSet
    ''' <summary>
    ''' The extra time-window tab. Once it is set, CheckRules never creates a second one.
    ''' </summary>
    Private m_MyDynTabPage As DynTabPage = Nothing

    ''' <summary>
    ''' Becomes True only at the end of InitValues. Until then the KeyPress handlers let every key
    ''' through.
    ''' </summary>
    Private m_IsInitialised As Boolean = False

    ''' <summary>
    ''' Only GSM changes behaviour in CheckRules: it triggers the PIN-profile switch. Any other
    ''' value hides the network ID label.
    ''' </summary>
    Private _ModemType As ComSettingsTypeControl.ModemTypes = ComSettingsTypeControl.ModemTypes.Normal

#End Region

    ' -------------------------------------------------------------------------------------------
#Region "Constructors"
    ' -------------------------------------------------------------------------------------------

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#End Region

    ' -------------------------------------------------------------------------------------------
#Region "event handlers"
    ' -------------------------------------------------------------------------------------------
#End Region

    ' -------------------------------------------------------------------------------------------
#Region "Properties"
    ' -------------------------------------------------------------------------------------------

    Public Property ModemType() As ComSettingsTypeControl.ModemTypes
        Get
            Return _ModemType
        End Get
        Set(ByVal value As ComSettingsTypeControl.ModemTypes)
            _ModemType = value
        End Set
    End Property

#End Region

    ' -------------------------------------------------------------------------------------------
#Region "Methods"
    ' -------------------------------------------------------------------------------------------

    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, _
                                  ByRef rTranslation As Translation, _
                                  ByRef rDlg As Form)

        ' ComSettingsTypeControl
        Me.SetType(rDynTabPage, rTranslation, rDlg)
        ' Steuerelemente initialisieren, Combo-Boxen füllen 
        Me.InitControls()
        Me.FillComboBoxes()

        Me.SetToolTipText()

        Me.AddToOrderControl()

        ' --- alle Controls: 
        rDynTabPage.Controls.Add(Me.grpCommSettings)

    End Sub

    ''' <summary>
    ''' Registers each direct child of grpCommSettings with the inherited order helper. Nested
    ''' children are not visited.
    ''' </summary>
    Protected Sub AddToOrderControl()
        For Each Control As System.Windows.Forms.Control In Me.grpCommSettings.Controls
            Me.m_ControlOrderClass.registerControl(Control, True)
        Next ' For Each Control

    End Sub

    Protected Overrides Sub InitControls()

        MyBase.InitControls()

        ' LinkedControl setzen
        Me.lblNetworkID.LinkedControl = Me.tboNetworkID
        Me.lblModemSettings.LinkedControl = Me.cboModemSettings
        Me.lblNetworkID.LinkedControl = Me.tboNetworkID
        Me.lblModemReset.LinkedControl = Me.tboModemReset
        Me.lblTransmitBufferSize.LinkedControl = Me.tboTransmitBufferSize

        Me.lblModemSettings.LinkedControl = Me.cboModemSettings

        Me.lblModemResetStartTime.LinkedControl = Me.dtpModemRestartStartTime

        ' With the picker's Format set to Custom, this gives a 24-hour "hour:minute" text, such as
        ' "07:30". That text is what GetTabData stores as M_ModemResetStartTime.
        Me.dtpModemRestartStartTime.CustomFormat = "HH:mm"

    End Sub

    Protected Overrides Sub FillComboBoxes()

        ' The list comes from the "PredefModem" translation entries, whose values InitValues
        ' expects to include "1" and "2". The combo stays disabled because its selection is
        ' derived from the configuration id, not chosen by the user.
        m_Translation.GetKeyValues("PredefModem", Me.cboModemSettings, Nothing)
        Me.cboModemSettings.Enabled = False

    End Sub

    Protected Overrides Sub SetToolTipText()

        MyBase.SetToolTipText()

        Me.tboInitStringDelay.SetToolTip(GetTextIntBetween("0", "255"))
        Me.tboMaxConnTime.SetToolTip(GetTextIntBetween("0", "255"))
        Me.tboMaxIdleTime.SetToolTip(GetTextIntBetween("0", "255"))
        Me.tboModemReset.SetToolTip(GetTextIntBetween("0", "24"))
        ' This and the hints above match the bounds passed to CheckIntError in the TextChanged
        ' handlers below.
        Me.tboTransmitBufferSize.SetToolTip(GetTextIntBetween("62", "248"))

    End Sub

    Protected Overrides Sub InitValues(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)

        m_Values = aValues

        ' The stored M_Setting value is only a presence flag. The selection is taken from
        ' characters 3–4 of m_sConfigId, so m_sConfigId must be at least four characters long, or
        ' Substring throws. For example, "G2" or "41" in that position selects "2", and "40"
        ' selects "1".
        If aValues.Contains("M_Setting") Then
            Select Case m_sConfigId.Substring(2, 2)
                Case "G1", "G2", "G3", "G4", "G5", "32", "33", "34", "41", "42", "43", "51", "52", "53", "72"
                    Me.cboModemSettings.SelectedValue = "2"
                Case Else
                    Me.cboModemSettings.SelectedValue = "1"
            End Select
        End If
        Me.cboModemSettings.Enabled = False

        If aValues.Contains("M_InitStrDelay") Then
            Me.tboInitStringDelay.Text = aValues.GetValue("M_InitStrDelay")
        End If
        If aValues.Contains("M_MaxConnTime") Then
            Me.tboMaxConnTime.Text = aValues.GetValue("M_MaxConnTime")
        End If
        If aValues.Contains("M_MaxIdleTime") Then
            Me.tboMaxIdleTime.Text = aValues.GetValue("M_MaxIdleTime")
        End If
        If aValues.Contains("M_ModemReset") Then
            Me.tboModemReset.Text = aValues.GetValue("M_ModemReset")
        End If
        If aValues.Contains("NetworkID") Then
            Me.tboNetworkID.Text = aValues.GetValue("NetworkID")
        End If
        If aValues.Contains("HDLC_TransmitBufferSize") Then
            Me.tboTransmitBufferSize.Text = aValues.GetValue("HDLC_TransmitBufferSize")
        End If
        If aValues.Contains("M_ModemResetStartTime") Then
            ' Assigning Text makes the picker parse the string as a date/time.
            Me.dtpModemRestartStartTime.Text = aValues.GetValue("M_ModemResetStartTime")
        End If

        ' This runs after m_Values is assigned, so CheckRules can create the time-window tab. It
        ' runs before the initialised flag is set.
        ConditionalCheckRules()

        m_IsInitialised = True

    End Sub

    Protected Overrides Function GetTabData(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) As Boolean

        MyBase.GetTabData(aValues)

        aValues.SetValue("M_Setting", CStr(Me.cboModemSettings.SelectedValue), False)
        aValues.SetValue("M_InitStrDelay", tboInitStringDelay.Text, False)
        aValues.SetValue("M_MaxConnTime", tboMaxConnTime.Text, False)
        aValues.SetValue("M_MaxIdleTime", tboMaxIdleTime.Text, False)
        ' When the device has no modem reset, the key is removed rather than saved, so it is not
        ' written back for such models.
        If HasModemReset Then
            aValues.SetValue("M_ModemReset", tboModemReset.Text, False)
        Else
            aValues.Remove("M_ModemReset")
        End If
        aValues.SetValue("NetworkID", tboNetworkID.Text, False)
        aValues.SetValue("HDLC_TransmitBufferSize", tboTransmitBufferSize.Text, False)
        aValues.SetValue("M_ModemResetStartTime", dtpModemRestartStartTime.Text, False)

        ' Returns True whatever the base GetTabData reports.
        Return True
    End Function

    ''' <summary>
    ''' Looks the key up in the resources belonging to TimeWindowControl, not this control.
    ''' ResourceManager returns Nothing when the key is absent.
    ''' </summary>
    Private Function GetTabText(ByVal aTabText As String) As String
        Dim sText As String = ""

        Dim Rm As System.Resources.ResourceManager
        Rm = New System.Resources.ResourceManager(GetType(TimeWindowControl))

        sText = Rm.GetString(aTabText)

        Return sText
    End Function

    Protected Overrides Sub CheckRules()

        ' Runs once values exist. The new tab's index is one past the parent page of
        ' grpCommSettings, so InitType must already have added the group box to its page, and
        ' m_Dlg must be a dlgCommUnitSettings for the DirectCast.
        If m_MyDynTabPage Is Nothing And m_Values IsNot Nothing Then
            Dim timeWin As New TimeWindowControl
            Me.m_ComSettingsType = timeWin
            Me.m_ComSettingsType.CheckRulesAllowed = Me.CheckRulesAllowed
            Me.m_MyDynTabPage = New DynTabPage
            timeWin.WindowType = TimeWindowControl.WindowTypes.ModemTimeWindow
            m_MyDynTabPage.Text = My.Resources.CUStringResource.TimeWindow
            timeWin.HasEnbleDisableCheckBox = False
            m_MyDynTabPage.Init(Me.grpCommSettings.Parent.TabIndex + 1, Me.m_ComSettingsType)
            Dim dlg = DirectCast(Me.m_Dlg, dlgCommUnitSettings)
            dlg.tabCUSettings.Controls.Add(Me.m_MyDynTabPage)
            Me.m_ComSettingsType.SetDeviceInfo(Me.m_DeviceInfo)
            ' The time-window control goes through the same InitType/InitValues sequence as this
            ' one and receives the same dataset instance. After that, its tab is brought to the
            ' front.
            Me.m_ComSettingsType.InitType(Me.m_MyDynTabPage, Me.m_Translation, Me.m_Dlg)
            Me.m_ComSettingsType.InitValues(Me.m_Values)
            dlg.tabCUSettings.SelectedTab = Me.m_MyDynTabPage
        End If
        Me.m_Dlg.Refresh()

        If ModemTypes.GSM = Me.ModemType Then
            ' Every control in tabCUSettings is treated as a DynTabPage. Any other control type
            ' there would make the loop's cast fail.
            For Each oMyDynTabPage As DynTabPage In DirectCast(Me.m_Dlg, dlgCommUnitSettings).tabCUSettings.Controls
                If TypeOf oMyDynTabPage.m_ComSettingsType Is PINHandlerControl Then
                    ' The PIN profile is disabled when the predefined modem setting is "2" or the
                    ' device is Advantis GSM, and enabled otherwise.
                    If (CStr(cboModemSettings.SelectedValue) = "2" OrElse Me.m_DeviceInfo.isAdvantisGSM) Then
                        CType(oMyDynTabPage.m_ComSettingsType, PINHandlerControl).enablePinProfile(False)
                    Else
                        CType(oMyDynTabPage.m_ComSettingsType, PINHandlerControl).enablePinProfile(True)
                    End If
                End If

            Next

        Else
            Me.lblNetworkID.SetVisible(False)
            Me.tboNetworkID.SetVisible(False)
        End If

        If Me.m_DeviceInfo.isAdvantisGSM Then
            Me.lblModemSettings.SetVisible(False)
            Me.lblNetworkID.SetVisible(False)
            Me.lblModemReset.SetVisible(False)
        Else
            Me.lblTransmitBufferSize.SetVisible(False)
        End If

        ' This hides the modem-settings label for every device, whatever the Advantis branch above
        ' decided.
        Me.lblModemSettings.SetVisible(False)

        ' The reset start-time label is shown only for model ids in the D71..D89 range.
        If m_DeviceInfo.checkModelId("D71..D89") Then
            Me.lblModemResetStartTime.SetVisible(True)
        Else
            Me.lblModemResetStartTime.SetVisible(False)
        End If

        ' This runs last, so it decides modem-reset label visibility. It replaces the hide applied
        ' above for Advantis GSM devices.
        Me.lblModemReset.SetVisible(HasModemReset)


    End Sub

    Private ReadOnly Property HasModemReset() As Boolean
        Get
            ' Defaults to True. For example, a model in D50..D51 whose ConfigId starts with "D40"
            ' gives False, while one starting with "D41" gives True. Models outside that range
            ' always give True.
            Dim result As Boolean = True
            If Me.m_DeviceInfo.checkModelId("D50..D51") Then
                result = Not Me.m_DeviceInfo.ConfigId.StartsWith("D38") _
                    AndAlso Not Me.m_DeviceInfo.ConfigId.StartsWith("D39") _
                    AndAlso Not Me.m_DeviceInfo.ConfigId.StartsWith("D40")
            End If
            Return result
        End Get
    End Property


    ''' <summary>
    ''' A change of predefined setting re-runs the rule check, which in GSM mode can flip the PIN
    ''' profile.
    ''' </summary>
    Private Sub cboModemSettings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboModemSettings.SelectedIndexChanged

        Me.ConditionalCheckRules()

    End Sub

    Private Sub tboInitStringDelay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboInitStringDelay.KeyPress

        ' The Static validator is created on the first key press and reused for every later one in
        ' this handler.
        Static KeyValidation1 As New KeyValidation(CharValidationTypes.AllChars, CharacterCasing.Normal, False, True, True)
        If (Me.m_IsInitialised) Then
            e.Handled = Not KeyValidation1.Validate(e.KeyChar)
        End If

    End Sub

    Private Sub tboInitStringDelay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboInitStringDelay.TextChanged

        ' Flags the box when its text is not an integer from 0 to 255, as the tooltip states.
        CheckIntError(Me.tboInitStringDelay, 0, 255)

    End Sub

    Private Sub tboMaxConnTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboMaxConnTime.KeyPress

        Static KeyValidation1 As New KeyValidation(CharValidationTypes.AllChars, CharacterCasing.Normal, False, True, True)
        If (Me.m_IsInitialised) Then
            e.Handled = Not KeyValidation1.Validate(e.KeyChar)
        End If

    End Sub

    Private Sub tboMaxConnTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboMaxConnTime.TextChanged

        CheckIntError(Me.tboMaxConnTime, 0, 255)

    End Sub

    Private Sub tboMaxIdleTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboMaxIdleTime.KeyPress

        Static KeyValidation1 As New KeyValidation(CharValidationTypes.AllChars, CharacterCasing.Normal, False, True, True)
        If (Me.m_IsInitialised) Then
            e.Handled = Not KeyValidation1.Validate(e.KeyChar)
        End If

    End Sub

    Private Sub tboMaxIdleTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboMaxIdleTime.TextChanged

        CheckIntError(Me.tboMaxIdleTime, 0, 255)

    End Sub

    Private Sub tboModemReset_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboModemReset.KeyPress

        Static KeyValidation1 As New KeyValidation(CharValidationTypes.AllChars, CharacterCasing.Normal, False, True, True)
        If (Me.m_IsInitialised) Then
            e.Handled = Not KeyValidation1.Validate(e.KeyChar)
        End If

    End Sub

    Private Sub tboModemReset_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboModemReset.TextChanged

        ' The modem-reset bound is 0 to 24, narrower than the other timing fields.
        CheckIntError(Me.tboModemReset, 0, 24)

    End Sub

    ''' <summary>
    ''' Uses the same filter settings as the other boxes, active only after InitValues.
    ''' </summary>
    Private Sub tboTransmitBufferSize_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboTransmitBufferSize.KeyPress

        Static KeyValidation1 As New KeyValidation(CharValidationTypes.AllChars, CharacterCasing.Normal, False, True, True)
        If (Me.m_IsInitialised) Then
            e.Handled = Not KeyValidation1.Validate(e.KeyChar)
        End If

    End Sub

    Private Sub tboTransmitBufferSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboTransmitBufferSize.TextChanged

    End Sub

#End Region

End Class
