' Builds and runs the modem tab of the communication unit settings dialog. InitType places the
' group box in a dynamic tab page, InitValues loads the modem keys from a key/value set, and
' GetTabData writes the same keys back. CheckRules adds a companion time-window tab once and feeds
' it the same stored values. It also switches the PIN profile on GSM PIN handler tabs and hides
' fields that do not apply to the modem type or device. Text box handlers check input against the
' same ranges the tooltips show.
#Region "Imports"

Imports NORLANIA.GeneralProc.GeneralFunctions

Imports NORLANIA.dMAP110.ServerObjects
Imports NORLANIA.General.Common
Imports System.Windows.Media.TextFormatting
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.ClientBase.WPF
Imports NORLANIA.dMAP.Client.WPF
#End Region 'Imports

Public Class AdvModemConfigurationControl : Inherits ComSettingsTypeControl
    ''' <summary>
    ''' Defaults to Normal. Only GSM keeps the network ID fields visible and touches PIN handler
    ''' tabs.
    ''' </summary>
    Public Property ModemType As ModemTypes = ModemTypes.Normal
    ''' <summary>
    ''' Both references point to the same time-window control that CheckRules creates.
    ''' </summary>
    Private m_ComSettingsType As IComSettingsType
    ''' <summary>
    ''' Kept from InitValues so CheckRules can pass the same value set to the time-window tab.
    ''' </summary>
    Private m_Values As CmdKeyValueDataSet
    ''' <summary>
    ''' Stays Nothing until the time-window tab exists, so that tab is created and added to the
    ''' dialog only once.
    ''' </summary>
    Private m_MyDynTabPage As DynTabPage

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' SetType runs first so the translation and dialog references are available to the later
    ''' steps. The group box joins the tab page last, after its controls are registered for
    ''' ordering.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As System.Windows.Forms.Form)
        ' set base types
        SetType(rDynTabPage, rTranslation, rDlg)

        InitControls()
        FillComboBoxes()
        SetToolTipText()
        AddToOrderControl()
        rDynTabPage.Controls.Add(grpCommSettings)
    End Sub

    Protected Sub AddToOrderControl()
        For Each oControl As Control In grpCommSettings.Controls
            m_ControlOrderClass.registerControl(oControl, True)
        Next
    End Sub

    Protected Overrides Sub InitControls()
        MyBase.InitControls()
    End Sub

    Protected Overrides Sub FillComboBoxes()
        ' The list comes from the translation key set "PredefModem". The combo stays disabled
        ' because InitValues derives its selection from the config ID.
        m_Translation.GetKeyValues("PredefModem", CType(cboModemSettings, ComboBox), Nothing)
        cboModemSettings.Enabled = False
    End Sub

    Protected Overrides Sub SetToolTipText()
        MyBase.SetToolTipText()

        ' These bounds match the CheckIntError calls in the TextChanged handlers below.
        tboMaxConnTime.SetToolTip(GetTextIntBetween("0", "255"))
        tboMaxIdleTime.SetToolTip(GetTextIntBetween("0", "255"))
        tboModemReset.SetToolTip(GetTextIntBetween("0", "24"))
        tboTransmitBufferSize.SetToolTip(GetTextIntBetween("62", "248"))
    End Sub

    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)
        m_Values = aValues
        If aValues.Contains("M_Setting") Then
            ' The stored M_Setting value is never read; its presence only triggers this choice.
            ' Characters 3–4 of the config ID pick the profile: an ID with "G3" at positions 3–4
            ' selects "2", and one with "10" there selects "1". An ID shorter than four characters
            ' makes Substring throw.
            Select Case m_sConfigId.Substring(2, 2)
                Case "G1", "G2", "G3", "G4", "G5", "32", "33", "34", "41", "42", "43"
                    cboModemSettings.SelectedValue = "2"
                Case Else
                    cboModemSettings.SelectedValue = "1"
            End Select
        End If
        cboModemSettings.Enabled = False
        If aValues.Contains("M_MaxConnTime") Then tboMaxConnTime.Text = aValues.GetValue("M_MaxConnTime")
        If aValues.Contains("M_MaxIdleTime") Then tboMaxIdleTime.Text = aValues.GetValue("M_MaxIdleTime")
        If aValues.Contains("M_ModemReset") Then tboModemReset.Text = aValues.GetValue("M_ModemReset")
        If aValues.Contains("NetworkID") Then tboNetworkID.Text = aValues.GetValue("NetworkID")
        If aValues.Contains("HDLC_TransmitBufferSize") Then tboTransmitBufferSize.Text = aValues.GetValue("HDLC_TransmitBufferSize")

        ' Runs after every text box is filled, so the visibility rules see the loaded values.
        ConditionalCheckRules() ' maybe no values are changed
    End Sub

    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        MyBase.GetTabData(aValues)
        aValues.SetValue("M_Setting", CStr(cboModemSettings.SelectedValue), False)
        aValues.SetValue("M_MaxConnTime", tboMaxConnTime.Text, False)
        aValues.SetValue("M_MaxIdleTime", tboMaxIdleTime.Text, False)
        aValues.SetValue("M_ModemReset", tboModemReset.Text, False)
        aValues.SetValue("NetworkID", tboNetworkID.Text, False)
        aValues.SetValue("HDLC_TransmitBufferSize", tboTransmitBufferSize.Text, False)
        Return True
    End Function

    Private Function GetTabText(vTabText As String) As String
        Return (New System.Resources.ResourceManager(GetType(TimeWindowControl)).GetString(vTabText))
    End Function
    Protected Overrides Sub CheckRules()
        Dim du As dlgCommUnitSettings = CType(m_Dlg, dlgCommUnitSettings)
        Dim oTimeWindowControl As TimeWindowControl

        ' Waits until values have been loaded, then builds the tab only once.
        If m_MyDynTabPage Is Nothing AndAlso Not m_Values Is Nothing Then
            oTimeWindowControl = New TimeWindowControl
            m_ComSettingsType = oTimeWindowControl
            m_ComSettingsType.CheckRulesAllowed = CheckRulesAllowed
            m_MyDynTabPage = New DynTabPage
            oTimeWindowControl.WindowType = TimeWindowControl.WindowTypes.ModemTimeWindow
            m_MyDynTabPage.Text = My.Resources.CUStringResource.TimeWindow
            ' Gives the new page the tab index after this tab's own page.
            m_MyDynTabPage.Init(grpCommSettings.Parent.TabIndex + 1, m_ComSettingsType)
            du.tabCUSettings.Controls.Add(m_MyDynTabPage)

            m_ComSettingsType.SetDeviceInfo(m_DeviceInfo)
            m_ComSettingsType.InitType(m_MyDynTabPage, m_Translation, m_Dlg)

            ' The time-window control reads the same value set this tab loaded.
            m_ComSettingsType.InitValues(m_Values)
            du.tabCUSettings.SelectedTab = m_MyDynTabPage
        End If

        m_Dlg.Refresh()

        If ModemTypes.GSM = Me.ModemType Then
            For Each dt As DynTabPage In du.tabCUSettings.Controls
                If TypeOf dt.m_ComSettingsType Is PINHandlerControl Then
                    ' The PIN profile is turned off for predefined profile "2" or for an Advantis
                    ' GSM device. Otherwise it is turned on.
                    If (CStr(cboModemSettings.SelectedValue) = "2") OrElse m_DeviceInfo.isAdvantisGSM Then
                        CType(dt.m_ComSettingsType, PINHandlerControl).enablePinProfile(False)
                    Else
                        CType(dt.m_ComSettingsType, PINHandlerControl).enablePinProfile(True)
                    End If
                End If
            Next
        Else
            lblNetworkID.SetVisible(False)
            tboNetworkID.SetVisible(False)
        End If
        ' An Advantis GSM device hides the modem profile, network ID and reset fields but keeps
        ' the buffer size. Other devices hide the buffer size. Visibility is only ever set to
        ' False here.
        If m_DeviceInfo.isAdvantisGSM Then
            cboModemSettings.SetVisible(False)
            lblModemSettings.SetVisible(False)
            lblNetworkID.SetVisible(False)
            tboNetworkID.SetVisible(False)

            tboModemReset.SetVisible(False)
            lblModemReset.SetVisible(False)
        Else
            lblTransmitBufferSize.SetVisible(False)
            tboTransmitBufferSize.SetVisible(False)
        End If
    End Sub

#Region "Events"

    Private Sub cboModemSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboModemSettings.SelectedIndexChanged
        ' Reapplies the rules when the profile selection changes, including when InitValues sets
        ' it.
        ConditionalCheckRules()
    End Sub
    Private Sub tboMaxConnTime_TextChanged(sender As Object, e As System.EventArgs) Handles tboMaxConnTime.TextChanged
        CheckIntError(tboMaxConnTime, 0, 255)
    End Sub

    Private Sub tboMaxIdleTime_TextChanged(sender As Object, e As System.EventArgs) Handles tboMaxIdleTime.TextChanged
        CheckIntError(tboMaxIdleTime, 0, 255)
    End Sub

    Private Sub tboModemReset_TextChanged(sender As Object, e As System.EventArgs) Handles tboModemReset.TextChanged
        CheckIntError(tboModemReset, 0, 24)
    End Sub

    Private Sub tboTransmitBufferSize_TextChanged(sender As Object, e As System.EventArgs) Handles tboTransmitBufferSize.TextChanged
        ' 62–248 matches the range shown in the buffer size tooltip.
        CheckIntError(tboTransmitBufferSize, 62, 248)
    End Sub
#End Region

End Class
