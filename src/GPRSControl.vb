' Edits the GPRS communication settings of a device on a dynamic tab page and writes them back
' into a key/value dataset. InitType builds the control: InitControls sets text limits, pairs the
' inputs with their labels and stores the unit-label positions, then the combo boxes are filled
' and tool tips set before the group box is added to the page. InitValues copies dataset entries
' into the inputs, shows or hides controls by key presence and firmware, and sets m_IsInitialised
' last. GetTabData copies the inputs back into the same dataset. Handlers check input as it is
' typed, and the APN ones share the stored label positions and m_APNDelayDefault.
Option Explicit On
Option Strict On

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows

''' <summary>
''' Relies on members inherited from ComSettingsTypeControl, such as m_DeviceInfo, m_Translation,
''' m_DynTabPage and checkIntError.
''' </summary>
Public Class GPRSControl
  Inherits ComSettingsTypeControl

#Region "Private"

  '############################################################################
  ' Attributes

  Private m_IsInitialised As Boolean = False

  '############################################################################
  Private m_PositionlblAPNTimeoutUnit As Point
  ''' <summary>
  ''' Design-time positions of the two APN unit labels, stored in InitControls. The APN TextChanged
  ''' handlers always place a label at this point or 10 pixels to its right, so the offset never
  ''' adds up over repeated edits.
  ''' </summary>
  Private m_PositionlblAPNDelayUnit As Point
  ''' <summary>
  ''' Value shown in the APN delay unit label when the delay text is empty, zero or negative.
  ''' InitValues replaces it with M_InitStrDelay divided by 10, so a stored "5" becomes "0.5".
  ''' </summary>
  Private m_APNDelayDefault As String = "0.5"


#End Region

#Region "Public"

#Region "Interface"

  '############################################################################
  Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, _
                                ByRef rTranslation As Translation, _
                                ByRef rDlg As Form)

    ' The steps below run in this fixed order, and the group box is added to the tab page only
    ' once its inputs are limited, filled and given tool tips.
    setType(rDynTabPage, rTranslation, rDlg)
    InitControls()
    fillComboBoxes()
    setToolTipText()
    rDynTabPage.Controls.Add(grpCommSettings)

  End Sub

#End Region

#End Region

#Region "Protected"

  '############################################################################
  Private Sub SetMaxTextLength()

    ' Firmware matched by neither pattern gets the short limits in the Else branch. Only the
    ' D81..D89 branch limits the APN fields.
    If (m_DeviceInfo.checkFirmware("D72")) Then

      tboUserName.MaxLength = 62
      tboPassword.MaxLength = 129
      tboModemConfig.MaxLength = 97

    ElseIf (m_DeviceInfo.checkFirmware("D81..D89")) Then

      tboUserName.MaxLength = 62
      tboPassword.MaxLength = 129
      tboModemConfig.MaxLength = 98
      tboAPNResponse.MaxLength = 18

      ' Four timeout digits and three delay digits match the 0..9999 and 0..655 ranges checked in
      ' the APN TextChanged handlers.
      tboAPNTimeout.MaxLength = 4
      tboAPNDelay.MaxLength = 3

    Else

      tboUserName.MaxLength = 19
      tboPassword.MaxLength = 19
      tboModemConfig.MaxLength = 57

    End If

  End Sub

  '############################################################################
  Protected Overrides Sub InitControls()

    ' The base setup runs first, then the firmware-dependent text limits.
    MyBase.InitControls()
    SetMaxTextLength()

    lblDialInNr.LinkedControl = tboDialInNr
    chbUserName.LinkedControl = tboUserName
    chbPassword.LinkedControl = tboPassword
    lblLoginRepetition.LinkedControl = cboLoginRepetition
    lblLoginRepetitionDelay.LinkedControl = tboLoginRepetitionDelay
    lblModemConfig.LinkedControl = tboModemConfig
    lblStartupState.LinkedControl = cboStartupState
    lblGPRSClass.LinkedControl = cboGPRSClass
    lblWakeUpDuration.LinkedControl = tbWakeUpDuration
    chbRandomisation.LinkedControl = tbRandomisation

    '########################################################################

    m_PositionlblAPNTimeoutUnit = lblAPNTimeoutUnit.Location
    ' These positions must be stored before any APN text is set. Otherwise a TextChanged handler
    ' would move the label to an offset from an empty Point, which is the top-left corner.
    m_PositionlblAPNDelayUnit = lblAPNDelayUnit.Location

  End Sub

  '############################################################################
  Protected Overrides Sub setToolTipText()

    MyBase.setToolTipText()

    ' The 0..20000 range in the tool tip matches the checkIntError call in
    ' tboLoginRepetitionDelay_TextChanged.
    tboLoginRepetitionDelay.setToolTip(getTextIntBetween("0", "20000"))

    If (m_DeviceInfo.checkFirmware("D72..D80")) Then

      tboModemConfig.setToolTip(getTextStringMaxLength("97"))
      tboUserName.setToolTip(getTextStringMaxLength("62"))
      tboPassword.setToolTip(getTextStringMaxLength("129"))

    ElseIf (m_DeviceInfo.checkFirmware("D81..D89")) Then

      tboModemConfig.setToolTip(getTextStringMaxLength("98"))
      tboAPNResponse.setToolTip(getTextStringMaxLength("18"))
      tboUserName.setToolTip(getTextStringMaxLength("62"))
      tboPassword.setToolTip(getTextStringMaxLength("129"))
    Else

      tboModemConfig.setToolTip(getTextStringMaxLength("80"))
      tboUserName.setToolTip(getTextStringMaxLength("19"))
      tboPassword.setToolTip(getTextStringMaxLength("19"))

    End If

  End Sub

  '############################################################################
  Protected Overrides Sub fillComboBoxes()

    ' Key and value are both the numbers 0 to 10, giving eleven items. DisplayMember and
    ' ValueMember are set before DataSource, so SelectedValue is the key string that InitValues
    ' assigns and GetTabData reads.
    Dim ValueList As New Collection
    Dim KeyValueItem As KeyValueItem
    cboLoginRepetition.DisplayMember = "Value"
    cboLoginRepetition.ValueMember = "Key"

    For i = 0 To 10
      KeyValueItem = New KeyValueItem(CStr(i), CStr(i))
      ValueList.Add(KeyValueItem)
    Next

    cboLoginRepetition.DataSource = ValueList
    ' InitValues selects startup state by the values "1" and "0" and the slot class by list
    ' position 0 or 1. The translated lists must therefore provide those values and that order.
    m_Translation.GetKeyValues("GPRSStartupState", CType(cboStartupState, ComboBox))
    m_Translation.GetKeyValues("GPRSMulitSlotClass", CType(cboGPRSClass, ComboBox))

  End Sub

  '############################################################################
  Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)

    ' Stays True only if all three APN keys are present, because any missing key clears it. pnlAPN
    ' is shown only in that case.
    Dim IsApn As Boolean = True

    ' ======== DialInNr ========
    If aValues.Contains("GPRS_DialInNr") Then
      ' ReplaceLtGt is applied on load only. GetTabData writes the text box contents back as they
      ' are.
      tboDialInNr.Text = ReplaceLtGt(aValues.GetValue("GPRS_DialInNr"))
    End If

    If aValues.Contains("GPRS_ModemSetup") Then
      ' The modem setup limit is set again here for the firmware branch, with the same numbers as
      ' SetMaxTextLength.
      If (m_DeviceInfo.checkFirmware("D81..D89")) Then
        tboModemConfig.Text = aValues.GetValue("GPRS_ModemSetup")
        tboModemConfig.MaxLength = 98
      Else
        tboModemConfig.Text = ReplaceLtGt(aValues.GetValue("GPRS_ModemSetup"))
        If (m_DeviceInfo.checkFirmware("D72")) Then
          tboModemConfig.MaxLength = 97
        Else
          tboModemConfig.MaxLength = 57
        End If
      End If
    End If

    If aValues.Contains("GPRS_ModemSetupAPNTimeout") Then
      tboAPNTimeout.Text = aValues.GetValue("GPRS_ModemSetupAPNTimeout")
      ' An empty or zero timeout shows 120 in the unit text. A timeout of "300" shows 30.
      lblAPNTimeoutUnit.Text = GetUnitInfo(tboAPNTimeout.Text, "120")
    Else
      IsApn = False
    End If


    If aValues.Contains("GPRS_ModemSetupAPNResponse") Then
      tboAPNResponse.Text = aValues.GetValue("GPRS_ModemSetupAPNResponse")
    Else
      IsApn = False
    End If

    If aValues.Contains("M_InitStrDelay") Then
      Dim Val As String = aValues.GetValue("M_InitStrDelay")
      If IsNumeric(Val) Then
        ' Division by 10 gives a Double, so "5" becomes 0.5. This must come before the delay block
        ' below, which uses the new default for its label.
        m_APNDelayDefault = (CInt(Val) / 10).ToString
      End If
    End If

    If aValues.Contains("GPRS_ModemSetupAPNDelay") Then
      tboAPNDelay.Text = aValues.GetValue("GPRS_ModemSetupAPNDelay")
      lblAPNDelayUnit.Text = GetUnitInfo(tboAPNDelay.Text, m_APNDelayDefault)
    Else
      IsApn = False
    End If

    pnlAPN.Visible = IsApn

    ' D72 and D81..D89 firmware get the long user name and password limits, and all other firmware
    ' gets 19 characters.
    If (m_DeviceInfo.checkFirmware("D72") OrElse m_DeviceInfo.checkFirmware("D81..D89")) Then
      tboUserName.MaxLength = 62
      tboPassword.MaxLength = 129
    Else
      tboUserName.MaxLength = 19
      tboPassword.MaxLength = 19
    End If

    '#### GPRS_LoginRepetition ####
    If (aValues.Contains("GPRS_LoginRepetition")) Then
      ' The value is matched against the "0".."10" keys. If nothing matches, the selection index
      ' is -1 and cboLoginRepetition_SelectedIndexChanged sets an error.
      cboLoginRepetition.SelectedValue = aValues.GetValue("GPRS_LoginRepetition")
    End If

    '#### GPRS_LoginRepetitionDelay ####
    If (aValues.Contains("GPRS_LoginRepetitionDelay")) Then
      tboLoginRepetitionDelay.Text = aValues.GetValue("GPRS_LoginRepetitionDelay")
    End If

    ' On firmware outside "D60+" the startup-state label is hidden and the combo box is not set
    ' from the dataset.
    If (m_DeviceInfo.checkFirmware("D60+")) Then
      lblStartupState.setVisible(True)
      '#### GPRS_StartupState ####
      If (aValues.Contains("GPRS_StartupState")) Then
        ' The dataset stores "True" or "False" while the combo box uses "1" and "0". Any text
        ' other than exactly "True" selects "0". GetTabData does the reverse mapping.
        If ("True" = aValues.GetValue("GPRS_StartupState")) Then
          cboStartupState.SelectedValue = "1"
        Else 'False
          cboStartupState.SelectedValue = "0"
        End If
      End If
    Else
      lblStartupState.setVisible(False)
    End If



    If (aValues.Contains("GPRS_MultiSlotClass")) Then
      lblGPRSClass.setVisible(True)
      ' Class "1" maps to index 0 and "2" to index 1. Any other value clears the selection, and
      ' GetTabData then leaves the stored value unchanged.
      Select Case aValues.GetValue("GPRS_MultiSlotClass")
        Case "1"
          cboGPRSClass.SelectedIndex = 0
        Case "2"
          cboGPRSClass.SelectedIndex = 1
        Case Else
          cboGPRSClass.SelectedIndex = -1
      End Select
    Else
      lblGPRSClass.setVisible(False)
    End If


    '#### GPRS_Randomisation ####
    If (aValues.Contains("GPRS_Randomisation")) Then
      ' Only the exact text "1" checks the box. Any other stored value unchecks it.
      If ("1" = aValues.GetValue("GPRS_Randomisation")) Then
        chbRandomisation.Checked = True
      Else
        chbRandomisation.Checked = False
      End If
    Else
      ' A missing key hides the check box. GetTabData then skips the key because it is not in the
      ' dataset.
      chbRandomisation.setVisible(False)
    End If

    '#### GPRS_RandomisationOffset ####
    If (aValues.Contains("GPRS_RandomisationOffset")) Then
      tbRandomisation.Text = aValues.GetValue("GPRS_RandomisationOffset")
    Else
      tbRandomisation.setVisible(False)
    End If

    '#### GPRS_WakeUpWindowDuration ####
    If (aValues.Contains("GPRS_WakeUpWindowDuration")) Then
      tbWakeUpDuration.Text = aValues.GetValue("GPRS_WakeUpWindowDuration")
    Else
      lblWakeUpDuration.setVisible(False)
    End If


    ' Set last, so the APN KeyPress checks apply only to typing after the values have been loaded.
    m_IsInitialised = True

  End Sub

  '############################################################################
  Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean

    ' The base data is written first. Most keys below are written only if they already exist, so
    ' the dataset gains no new entries except user name and password.
    MyBase.GetTabData(aValues)

    'GPRS_LoginRepetition
    If (aValues.Contains("GPRS_LoginRepetition")) Then
      aValues.SetValue("GPRS_LoginRepetition", CStr(cboLoginRepetition.SelectedValue))
    End If

    'GPRS_LoginRepetitionDelay
    If (aValues.Contains("GPRS_LoginRepetitionDelay")) Then
      aValues.SetValue("GPRS_LoginRepetitionDelay", tboLoginRepetitionDelay.Text)
    End If

    'GPRS_DialInNr
    If (aValues.Contains("GPRS_DialInNr")) Then
      aValues.SetValue("GPRS_DialInNr", tboDialInNr.Text)
    End If

    'GPRS_ModemSetup
    If (aValues.Contains("GPRS_ModemSetup")) Then
      aValues.SetValue("GPRS_ModemSetup", tboModemConfig.Text)
    End If

    If aValues.Contains("GPRS_ModemSetupAPNTimeout") Then
      aValues.SetValue("GPRS_ModemSetupAPNTimeout", tboAPNTimeout.Text)
    End If

    If aValues.Contains("GPRS_ModemSetupAPNResponse") Then
      aValues.SetValue("GPRS_ModemSetupAPNResponse", tboAPNResponse.Text)
    End If

    If aValues.Contains("GPRS_ModemSetupAPNDelay") Then
      aValues.SetValue("GPRS_ModemSetupAPNDelay", tboAPNDelay.Text)
    End If

    'GPRS_UserName
    If (True = chbUserName.Checked) Then
      ' User name and password are added when their box is checked and removed when it is
      ' unchecked, whether or not the key was loaded.
      aValues.SetValue("GPRS_UserName", tboUserName.Text)
    Else
      aValues.Remove("GPRS_UserName")
    End If

    'GPRS_Password
    If (True = chbPassword.Checked) Then
      aValues.SetValue("GPRS_Password", tboPassword.Text)
    Else
      aValues.Remove("GPRS_Password")
    End If


    ' The firmware checks nest: "D60+" covers startup state, "D71+" adds the slot class, and
    ' "D72+" adds randomisation and wake-up duration.
    If (m_DeviceInfo.checkFirmware("D60+")) Then

      'GPRS_StartupState
      If (aValues.Contains("GPRS_StartupState")) Then
        If ("1" = CStr(cboStartupState.SelectedValue)) Then
          aValues.SetValue("GPRS_StartupState", "True")
        Else
          aValues.SetValue("GPRS_StartupState", "False")
        End If
      End If

      'GPRS_MultiSlotClass
      If (m_DeviceInfo.checkFirmware("D71+")) Then
        If (aValues.Contains("GPRS_MultiSlotClass")) Then
          If (-1 < cboGPRSClass.SelectedIndex) Then
            ' Index plus one restores the stored class, so index 1 writes "2". With no selection
            ' the existing value is kept.
            aValues.SetValue("GPRS_MultiSlotClass", CStr(cboGPRSClass.SelectedIndex + 1))
          End If
        End If
      End If

      If (m_DeviceInfo.checkFirmware("D72+")) Then

        'GPRS_Randomisation
        If (aValues.Contains("GPRS_Randomisation")) Then
          If (chbRandomisation.Checked) Then
            aValues.SetValue("GPRS_Randomisation", "1")
          Else
            aValues.SetValue("GPRS_Randomisation", "0")
          End If
        End If

        If (aValues.Contains("GPRS_RandomisationOffset")) Then
          aValues.SetValue("GPRS_RandomisationOffset", CStr(tbRandomisation.Text))
        End If

        If (aValues.Contains("GPRS_WakeUpWindowDuration")) Then
          aValues.SetValue("GPRS_WakeUpWindowDuration", CStr(tbWakeUpDuration.Text))
        End If

      End If

    End If

    ' The result is always True. Input errors are reported through setError on the controls, not
    ' through this value.
    Return True

  End Function

  '############################################################################
  Protected Overrides Sub CheckRules()

    ' Applies the same enabled states as the two CheckedChanged handlers, so calling it matches
    ' the text boxes to the check boxes.
    If (chbUserName.Checked) Then
      tboUserName.Enabled = True
    Else
      tboUserName.Enabled = False
    End If

    If (chbPassword.Checked) Then
      tboPassword.Enabled = True
    Else
      tboPassword.Enabled = False
    End If

  End Sub

#End Region

#Region "Private"

  '############################################################################
  Private Sub chbUserName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbUserName.CheckedChanged

    If (chbUserName.Checked) Then
      tboUserName.Enabled = True
    Else
      tboUserName.Enabled = False
    End If

  End Sub

  '############################################################################
  Private Sub chbPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbPassword.CheckedChanged

    If (chbPassword.Checked) Then
      tboPassword.Enabled = True
    Else
      tboPassword.Enabled = False
    End If

  End Sub

  '############################################################################
  Private Sub tboLoginRepetitionDelay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tboLoginRepetitionDelay.TextChanged

    ' Same 0..20000 range as the tool tip set in setToolTipText.
    checkIntError(tboLoginRepetitionDelay, 0, 20000)

  End Sub

  '############################################################################
  Private Sub cboLoginRepetition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLoginRepetition.SelectedIndexChanged

    ' Index -1 means no item is selected, for example after InitValues assigned a value outside
    ' 0..10. ErrorTest is called after every change to the error text.
    If (-1 = cboLoginRepetition.SelectedIndex) Then
      cboLoginRepetition.setError(My.Resources.CUStringResource.ERROR_NETWORK_LOGION_REPETITION)
    Else
      cboLoginRepetition.setError(String.Empty)
    End If
    m_DynTabPage.ErrorTest()

  End Sub


  ' chbRandomisation
  '################################################################################
  Private Sub chbRandomisation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbRandomisation.CheckedChanged

    If (chbRandomisation.Checked) Then
      tbRandomisation.Enabled = True
    Else
      tbRandomisation.Enabled = False
    End If

  End Sub

  ' tbRandomisation_KeyPress
  '################################################################################
  Private Sub tbRandomisation_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbRandomisation.KeyPress

    ' A new digit-only KeyValidation is built for each key press. Setting Handled to True drops
    ' the character.
    Dim kv As New KeyValidation(CharValidationTypes.CVT_DIGIT, CharacterCasing.Normal, False, True, True)
    e.Handled = Not kv.Validate(e.KeyChar)

  End Sub

  ' tbWakeUpDuration_KeyPress
  '################################################################################
  Private Sub tbWakeUpDuration_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbWakeUpDuration.KeyPress

    Dim kv As New KeyValidation(CharValidationTypes.CVT_DIGIT, CharacterCasing.Normal, False, True, True)
    e.Handled = Not kv.Validate(e.KeyChar)

  End Sub

  '############################################################################
  Private Sub tboLoginRepetitionDelay_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboLoginRepetitionDelay.KeyPress

    Dim kv As New KeyValidation(CharValidationTypes.CVT_DIGIT, CharacterCasing.Normal, False, True, True)
    e.Handled = Not kv.Validate(e.KeyChar)

  End Sub

  '############################################################################
  Private Function GetUnitInfo(ByVal AText As String, _
                               Optional ByVal ADefaultValue As String = "?") As String

    Dim Unit As String = String.Empty

    ' Examples: "300" gives 30, while empty text, "0" or a negative value keep the default.
    ' Non-numeric text gives "?", and numeric text too large for CInt also gives "?" through the
    ' Catch. The chosen value is placed into the IDS_IP_SETTINGS_CU_UNIT format string.
    If Not String.IsNullOrWhiteSpace(AText) Then

      If IsNumeric(AText) Then
        Try
          Dim Val As Double = CInt(AText) / 10

          If Val > 0 Then
            ADefaultValue = Val.ToString
          End If

        Catch ex As Exception
          ADefaultValue = "?"
        End Try
      Else
        ADefaultValue = "?"
      End If


    End If

    Return String.Format(My.Resources.CUStringResource.IDS_IP_SETTINGS_CU_UNIT, ADefaultValue)

  End Function
  '############################################################################
  Private Sub tboAPNTimeout_TextChanged(sender As System.Object, e As System.EventArgs) Handles tboAPNTimeout.TextChanged

    ' The Try catches numeric text that CInt cannot convert; that case gets the range error and
    ' the "?" unit. Text that is not numeric leaves the error text as it was.
    Try
      If IsNumeric(tboAPNTimeout.Text) Then

        Dim Val As Integer = CInt(tboAPNTimeout.Text)

        If (0 <= Val) AndAlso (9999 >= Val) Then
          tboAPNTimeout.setError(String.Empty)
        Else
          tboAPNTimeout.setError(getTextIntBetween("0", "9999"))
        End If

      End If

      lblAPNTimeoutUnit.Text = GetUnitInfo(tboAPNTimeout.Text, "120")

      If String.IsNullOrEmpty(tboAPNTimeout.getError) Then
        lblAPNTimeoutUnit.Location = m_PositionlblAPNTimeoutUnit
      Else
        ' The label moves 10 pixels right of its stored origin while the field shows an error, and
        ' returns to the origin once the error text is empty.
        lblAPNTimeoutUnit.Location = New Point(m_PositionlblAPNTimeoutUnit.X + 10, m_PositionlblAPNTimeoutUnit.Y)
      End If

    Catch ex As Exception
      tboAPNTimeout.setError(getTextIntBetween("0", "9999"))
      lblAPNTimeoutUnit.Text = GetUnitInfo(tboAPNTimeout.Text)
    End Try

  End Sub

  '############################################################################
  Private Sub tboAPNTimeout_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tboAPNTimeout.KeyPress

    ' Static keeps one KeyValidation per control instance across calls. This handler checks
    ' letters and digits, not digits only, and does nothing before m_IsInitialised is set.
    Static KeyValidation As New KeyValidation(CharValidationTypes.CVT_ALPHADIGIT, _
                                              CharacterCasing.Normal, False, True, True)

    If m_IsInitialised Then
      e.Handled = Not KeyValidation.Validate(e.KeyChar)
    End If

  End Sub

  '############################################################################
  Private Sub tboAPNResponse_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tboAPNResponse.KeyPress

  End Sub

  '############################################################################
  Private Sub tboAPNDelay_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tboAPNDelay.KeyPress

    Static KeyValidation As New KeyValidation(CharValidationTypes.CVT_ALPHADIGIT, _
                                              CharacterCasing.Normal, False, True, True)

    If m_IsInitialised Then
      e.Handled = Not KeyValidation.Validate(e.KeyChar)
    End If

  End Sub

  '############################################################################
  Private Sub tboAPNDelay_TextChanged(sender As System.Object, e As System.EventArgs) Handles tboAPNDelay.TextChanged

    Try

      If IsNumeric(tboAPNDelay.Text) Then

        Dim Val As Integer = CInt(tboAPNDelay.Text)

        ' The delay is accepted from 0 to 655. Its unit label shows the value divided by 10, so
        ' 655 shows 65.5.
        If (0 <= Val) AndAlso (655 >= Val) Then
          tboAPNDelay.setError(String.Empty)
        Else
          tboAPNDelay.setError(getTextIntBetween(0.ToString, 655.ToString))
        End If

      End If

      If String.IsNullOrEmpty(tboAPNDelay.getError) Then
        lblAPNDelayUnit.Location = m_PositionlblAPNDelayUnit
      Else
        lblAPNDelayUnit.Location = New Point(m_PositionlblAPNDelayUnit.X + 10, m_PositionlblAPNDelayUnit.Y)
      End If

      lblAPNDelayUnit.Text = GetUnitInfo(tboAPNDelay.Text, m_APNDelayDefault)

    Catch ex As Exception
      tboAPNDelay.setError(getTextIntBetween(0.ToString, 655.ToString))
      lblAPNDelayUnit.Text = GetUnitInfo(tboAPNDelay.Text)
    End Try

  End Sub

  '############################################################################
  Private Sub tboAPNResponse_TextChanged(sender As System.Object, e As System.EventArgs) Handles tboAPNResponse.TextChanged

    ' 18 matches the MaxLength set for D81..D89 firmware. On other firmware no MaxLength is set
    ' for this field, so this check is what flags longer text.
    If tboAPNResponse.Text.Length > 18 Then
      tboAPNResponse.setError(getTextStringMaxLength("18"))
    Else
      tboAPNResponse.setError(String.Empty)
    End If

  End Sub

  '############################################################################
  Private Sub GPRSControl_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    Dim MaxWidth As Integer

    ' The widest of the three panels sets a minimum width for all of them, so they line up. Their
    ' heights stay as they are.
    MaxWidth = Math.Max(Panel1.Width, Panel3.Width)
    MaxWidth = Math.Max(MaxWidth, Panel5.Width)

    Panel1.MinimumSize = New Size(MaxWidth, Panel1.Height)
    Panel3.MinimumSize = New Size(MaxWidth, Panel3.Height)
    Panel5.MinimumSize = New Size(MaxWidth, Panel5.Height)

  End Sub

  ' tbRandomisation
  '################################################################################
  Private Const RANDOM_MIN As Integer = 60
  ''' <summary>
  ''' Randomisation offsets from 60 to 3600 are accepted by tbRandomisation_TextChanged.
  ''' </summary>
  Private Const RANDOM_MAX As Integer = 3600
  Private Sub tbRandomisation_TextChanged(sender As System.Object, e As System.EventArgs) Handles tbRandomisation.TextChanged

    checkIntError(tbRandomisation, RANDOM_MIN, RANDOM_MAX)

  End Sub

  ' tbWakeUpDuration
  Private Const WAKE_UP_DURATION_MIN As Integer = 0
  ''' <summary>
  ''' The wake-up window duration is checked against 0..65535.
  ''' </summary>
  Private Const WAKE_UP_DURATION_MAX As Integer = 65535
  '################################################################################
  Private Sub tbWakeUpDuration_TextChanged(sender As System.Object, e As System.EventArgs) Handles tbWakeUpDuration.TextChanged

    ' Typing is already limited to digits by tbWakeUpDuration_KeyPress, so this check enforces the
    ' numeric range.
    checkIntError(tbWakeUpDuration, WAKE_UP_DURATION_MIN, WAKE_UP_DURATION_MAX)


  End Sub

#End Region

End Class
