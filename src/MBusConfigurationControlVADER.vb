' Hosts an editor for an M-Bus configuration identifier, a short string in which single characters
' at fixed positions encode medium, real-time clock, disconnector, clock format and port. The
' string is held in m_ConfigID; private properties read one character each, and their setters go
' through UpdateConfigID, which replaces that character and redraws the controls through
' UpdateGUIValues. User edits reach the string through the control event handlers, but only after
' Load has set m_Initialized. SetValues fills the editor from a key/value data set, and GetValues
' writes it back.
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common

Public Class MBusConfigurationControlVADER
    Inherits UserControl

    ''' <summary>
    ''' Character offsets inside m_ConfigID. The port sits at offset 7, so a complete identifier is
    ''' at least eight characters long, like the default "ncdI000W".
    ''' </summary>
    Private Const POS_MEDIUM As Byte = 0
    Private Const POS_CLOCK As Byte = 1
    Private Const POS_DISCONNECTOR As Byte = 2
    Private Const POS_CLOCK_FORMAT As Byte = 3
    Private Const POS_PRE_CONFIG As Byte = 4
    Private Const POS_PORT As Byte = 7

    Private m_ConfigID As String = String.Empty
    ''' <summary>
    ''' Stays False until Load runs, so combo box and check box events raised during construction or
    ''' SetValues do not write back into m_ConfigID.
    ''' </summary>
    Private m_Initialized As Boolean = False

    Private m_ParentDialog As dlgMBusConfigurationVADER = Nothing

    Public Sub New(ByVal aParentDialog As dlgMBusConfigurationVADER, aHasWireless As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        ' The port list holds wired at index 0 and wireless at index 1. Without wireless support,
        ' a "w" in the identifier later finds only one item and shows an out-of-range error.
        If Not aHasWireless Then
            cboPort.Items.RemoveAt(1)
        End If

        ' Add any initialization after the InitializeComponent() call.
        m_ParentDialog = aParentDialog
    End Sub

    Public Property ConfigID() As String
        Get
            Return m_ConfigID
        End Get
        Set(ByVal Value As String)
            m_ConfigID = Value
            ' Assigning a new identifier redraws every control at once. This needs m_ParentDialog
            ' to be set, because UpdateGUIValues enables or disables the dialog's OK button.
            UpdateGUIValues()
        End Set
    End Property

    Public Property MBusAddress() As String
        Get
            Return tbMBusAddress.Text
        End Get
        Set(ByVal Value As String)
            tbMBusAddress.Text = Value
        End Set
    End Property

    Public Property ReadingPeriodOffset() As String
        Get
            Return tbOffset.Text
        End Get
        Set(ByVal Value As String)
            ' Non-numeric input is ignored, and the text box keeps its previous value.
            If (IsNumeric(Value)) Then tbOffset.Text = Value
        End Set
    End Property

    Public WriteOnly Property CapturePeriod() As String
        Set(ByVal Value As String)
            ' Converts a period in seconds to hours for display. VB's "/" operator divides as
            ' Double, so "7200" shows "2" and "900" shows "0.25". The value is only displayed and
            ' is never written back by GetValues.
            If (IsNumeric(Value)) Then lblReadingPeriodValue.Text = (CInt(Value) / 3600).ToString
        End Set
    End Property
#Region "Values from m_strConfigID"
    ''' <summary>
    ''' Maps each identifier character to a control state, and an unknown character to an empty
    ''' selection. Once m_Initialized is set, changing a SelectedIndex here raises that control's
    ''' handler, which writes the same character back and re-enters this method.
    ''' </summary>
    Private Sub UpdateGUIValues()
        lblConfigIDValue.Text = m_ConfigID
        Trace.WriteLine("Config: " & m_ConfigID & "      Medium: " & Medium)
        Dim currentMedium As String = Me.Medium
        Select Case currentMedium
            Case "n"
                cboMedium.SelectedIndex = 0
            Case "G"
                cboMedium.SelectedIndex = 1
            Case "H"
                cboMedium.SelectedIndex = 2
            Case "E"
                cboMedium.SelectedIndex = 3
            Case "W"
                cboMedium.SelectedIndex = 4
            Case Else
                cboMedium.SelectedIndex = -1
        End Select

        chkRealTimeClock.Checked = Me.RealtimeClock
        Dim currentClockFormat As String = Me.ClockFormat
        Select Case currentClockFormat
            Case "I"
                cboClockFormat.SelectedIndex = 0
            Case "F"
                cboClockFormat.SelectedIndex = 1
            Case "G"
                cboClockFormat.SelectedIndex = 2
            Case "J"
                cboClockFormat.SelectedIndex = 3
            Case Else
                cboClockFormat.SelectedIndex = -1
        End Select
        chkDisconnector.Checked = Me.Disconnector
        lblConfigIDValue.Text = m_ConfigID

        'set port: (W)ired, (w)ireless
        MBusConfigErrorProvider.SetError(cboPort, Nothing)
        Select Case Me.Port
            Case "W"
                cboPort.SelectedIndex = 0
            Case "w"
                If cboPort.Items.Count > 1 Then
                    cboPort.SelectedIndex = 1
                Else
                    cboPort.SelectedIndex = -1
                    MBusConfigErrorProvider.SetError(cboPort, My.Resources.IDS_VALUE_OUT_OF_RANGE)
                End If
            Case Else
                cboPort.SelectedIndex = -1
                MBusConfigErrorProvider.SetError(cboPort, My.Resources.IDS_VALUE_OUT_OF_RANGE)
        End Select

        'disable OK_Button if error in GUI
        m_ParentDialog.OK_Button.Enabled = True
        ' Clears the error state first, so the loop below only has to turn it on again.
        m_ParentDialog.TabControl1.TabPages(0).ImageIndex = -1
        ' Only controls inside grpConfigMBus are checked, and any error text among them blocks OK
        ' and marks the first tab.
        ' (Mono's ErrorProvider adds its icon controls to the parent when asked: loop over a copy, skip them.)
        For Each actControl As Control In grpConfigMBus.Controls.Cast(Of Control)().Where(Function(c) c.GetType().DeclaringType IsNot GetType(ErrorProvider)).ToArray()
            Dim errorText As String = MBusConfigErrorProvider.GetError(actControl)
            If Not String.IsNullOrEmpty(errorText) Then
                m_ParentDialog.OK_Button.Enabled = False
                m_ParentDialog.TabControl1.TabPages(0).ImageIndex = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads the first character, or an empty string when no identifier is set. "X" marks the M-Bus
    ''' configuration as switched off.
    ''' </summary>
    Private Property Medium() As String
        Get
            Dim mediumValue As String = String.Empty
            If Not String.IsNullOrEmpty(m_ConfigID) Then
                mediumValue = m_ConfigID.Substring(0, 1)
            End If
            Return mediumValue
        End Get
        Set(ByVal Value As String)
            If Not String.IsNullOrEmpty(Value) Then
                UpdateConfigID(POS_MEDIUM, Value)
            End If
        End Set
    End Property
    Private Property RealtimeClock() As Boolean
        Get
            Dim isRealtimeClock As Boolean = False
            ' Guards the index read so a short or empty identifier reads as "no clock" instead of
            ' throwing.
            If Not String.IsNullOrEmpty(m_ConfigID) AndAlso 1 < m_ConfigID.Length Then
                isRealtimeClock = ("C" = m_ConfigID(POS_CLOCK))
            End If
            Return isRealtimeClock
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                UpdateConfigID(POS_CLOCK, "C")
            Else
                UpdateConfigID(POS_CLOCK, "c")
            End If
        End Set
    End Property
    Private Property Disconnector() As Boolean
        Get
            Dim isDisconnector As Boolean = False
            If Not String.IsNullOrEmpty(m_ConfigID) AndAlso 2 < m_ConfigID.Length Then
                isDisconnector = ("D" = m_ConfigID(POS_DISCONNECTOR))
            End If
            Return isDisconnector
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                UpdateConfigID(POS_DISCONNECTOR, "D")
            Else
                UpdateConfigID(POS_DISCONNECTOR, "d")
            End If
        End Set
    End Property
    Private Property ClockFormat() As String
        Get
            Dim clockFormatValue As String = String.Empty
            If Not String.IsNullOrEmpty(m_ConfigID) AndAlso 3 < m_ConfigID.Length Then
                clockFormatValue = m_ConfigID(POS_CLOCK_FORMAT)
            End If
            Return clockFormatValue
        End Get
        Set(ByVal Value As String)
            UpdateConfigID(POS_CLOCK_FORMAT, Value)
        End Set
    End Property
    Private Property Port() As String
        Get
            Dim portValue As String = String.Empty
            ' The identifier must have at least eight characters before a port character is read.
            ' Anything shorter gives an empty port, which UpdateGUIValues flags as out of range.
            If Not String.IsNullOrEmpty(m_ConfigID) AndAlso 7 < m_ConfigID.Length Then
                portValue = m_ConfigID.Substring(POS_PORT, 1)
            End If
            Return portValue
        End Get
        Set(ByVal Value As String)
            UpdateConfigID(POS_PORT, Value)
        End Set
    End Property
    ''' <summary>
    ''' Replaces one character in place, so the identifier length never changes. Only the first
    ''' character of aValue is used. An empty value, an empty identifier or a position past the end
    ''' leaves the string unchanged, but the controls are still redrawn. For example, position 2
    ''' with "D" turns "ncdI000W" into "ncDI000W".
    ''' </summary>
    Private Sub UpdateConfigID(ByVal aPosition As Integer, ByVal aValue As String)
        If Not String.IsNullOrEmpty(aValue) AndAlso Not String.IsNullOrEmpty(m_ConfigID) Then
            If aPosition < m_ConfigID.Length Then
                Dim charArrayConfigID() As Char = m_ConfigID.ToCharArray
                charArrayConfigID(aPosition) = aValue.Chars(0)
                m_ConfigID = New String(charArrayConfigID)
            End If
        End If
        UpdateGUIValues()
    End Sub
#End Region

    Private Sub MBusConfigurationControlVADER_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The group box starts unchecked only when the loaded medium is "X". m_Initialized is set
        ' afterwards, so this assignment cannot rewrite the identifier.
        grpConfigMBus.Checked = ("X" <> Medium)
        m_Initialized = True
    End Sub

    Private Sub grpConfigMBus_CollapseBoxClickedEvent(sender As Object) Handles grpConfigMBus.CollapseBoxClickedEvent
        If m_Initialized Then
            If grpConfigMBus.Checked Then
                ' Toggling the group replaces the whole identifier with a default, which drops any
                ' earlier selections. The two defaults differ only in the medium character.
                m_ConfigID = "ncdI000W"
            Else
                m_ConfigID = "XcdI000W"
            End If
            UpdateGUIValues()
        End If
    End Sub

    Private Sub cboMedium_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMedium.SelectedIndexChanged
        If m_Initialized Then
            Select Case cboMedium.SelectedIndex
                Case 0
                    Medium = "n"
                Case 1
                    Medium = "G"
                Case 2
                    Medium = "H"
                Case 3
                    Medium = "E"
                Case 4
                    Medium = "W"
                Case Else
                    ' An empty selection (index -1) writes "X", which marks the configuration as
                    ' disabled.
                    Medium = "X"
            End Select
        End If
    End Sub

    Private Sub chkRealTimeClock_CheckedChanged(sender As Object, e As EventArgs) Handles chkRealTimeClock.CheckedChanged
        If m_Initialized Then
            RealtimeClock = chkRealTimeClock.Checked
            If RealtimeClock Then
                cboClockFormat.Enabled = True
            Else
                ' Switching the clock off forces clock format "I" and locks the format choice.
                ClockFormat = "I"
                cboClockFormat.Enabled = False
            End If
        End If
    End Sub

    Private Sub cboClockFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboClockFormat.SelectedIndexChanged
        If m_Initialized Then
            Select Case cboClockFormat.SelectedIndex
                Case 0
                    ClockFormat = "I"
                Case 1
                    ClockFormat = "F"
                Case 2
                    ClockFormat = "G"
                Case 3
                    ClockFormat = "J"
            End Select
        End If
    End Sub

    Private Sub chkDisconnector_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisconnector.CheckedChanged
        If m_Initialized Then
            Disconnector = chkDisconnector.Checked
        End If
    End Sub

    Private Sub cboPort_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPort.SelectedIndexChanged
        If m_Initialized Then
            Select Case cboPort.SelectedIndex
                Case 0
                    Port = "W"
                    ' A wireless port takes no primary address, so the address box is disabled for
                    ' it.
                    tbMBusAddress.Enabled = True
                Case 1
                    Port = "w"
                    tbMBusAddress.Enabled = False
            End Select
        End If
    End Sub
#Region "m_ParentDialog Handling"
    ''' <summary>
    ''' The identifier arrives hex-encoded and is converted to ASCII text before it is assigned.
    ''' That assignment redraws all controls.
    ''' </summary>
    Public Sub SetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        Dim szConfigID As String = String.Empty
        Dim tmp As String = aKeyValueDataSet.GetValue("ConfigId")
        Dim pos As Integer = 0
        General.Common.ExtString.ConvertHexStreamToAsciiText(tmp, szConfigID, pos, False, False, False)
        ConfigID = szConfigID
        MBusAddress = aKeyValueDataSet.GetValue("PrimaryAddress")
        ReadingPeriodOffset = aKeyValueDataSet.GetValue("ReadingPeriodOffset")
        CapturePeriod = aKeyValueDataSet.GetValue("CapturePeriod")
    End Sub
    Public Sub GetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        If Not IsNothing(aKeyValueDataSet) Then

            'configuration id
            Dim szConfigID As String = String.Empty
            ' Encodes the identifier back to hex, the reverse of the conversion in SetValues.
            General.Common.ExtString.ConvertAsciiTextToHexStream(ConfigID, szConfigID, 0, False, False, 0)
            aKeyValueDataSet.SetValue("ConfigId", szConfigID, False)

            aKeyValueDataSet.SetValue("PrimaryAddress", MBusAddress, False)
            aKeyValueDataSet.SetValue("ReadingPeriodOffset", ReadingPeriodOffset, False)

            ' The port character chooses the PortReference value. Any character other than "w"
            ' gets the same reference as wired "W".
            Select Case Port
                Case "W"
                    aKeyValueDataSet.SetValue("PortReference", "0001180600FF", False)
                Case "w"
                    aKeyValueDataSet.SetValue("PortReference", "0002180600FF", False)
                Case Else
                    aKeyValueDataSet.SetValue("PortReference", "0001180600FF", False)
            End Select

        End If
    End Sub
#End Region
End Class
