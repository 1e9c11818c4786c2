''' <summary>
''' A modal dialog for editing settings through three combo boxes. The Translation-taking
''' constructor fills the combo boxes from translation key lists, and Load binds them to Key/Value
''' pairs. On Load, the speed box is disabled unless IsTransmissionSpeedAvailable was set true. The
''' repeater box is also disabled when the device's checkModelId("T04") is true. For that reason,
''' SetDeviceInfo and the property must be set before the form is shown. Two MAC text boxes echo
''' their decimal input as hex in neighbouring labels. Selecting repeater key "2" shows an
''' error-provider warning.
''' </summary>
Public Class dlgPLCSettings

    Private _IsTransmissionSpeedAvailable As Boolean = False
    Private m_Translation As Translation = Nothing
    Private m_DeviceInfo As NORLANIA.MAP.Common.IDeviceInformation = Nothing
    ''' <summary>
    ''' This is compared with the repeater's SelectedValue through String.Equals, so it only matches
    ''' when the item's key is the string "2", not a number.
    ''' </summary>
    Private Const NO_REPEATER_INDEX_VALUE As String = "2"

    Public Property IsTransmissionSpeedAvailable() As Boolean

        Get
            Return _IsTransmissionSpeedAvailable
        End Get
        Set(ByVal value As Boolean)
            _IsTransmissionSpeedAvailable = value
        End Set

    End Property

    Private ReadOnly Property DeviceInfo() As NORLANIA.MAP.Common.IDeviceInformation
        Get
            Return m_DeviceInfo
        End Get
    End Property

    'Constructors
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not IsNothing(General.Common.AppDataPath.EntryAssembly) Then
            ' When an entry assembly exists, construction without a Translation is refused unless
            ' the configuration allows it.
            If Not General.Common.ApplicationConfiguration.AllowDefaultConstruction Then
                Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
            End If
        End If

    End Sub

    Public Sub New(ByRef aTranslation As Translation)


        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Translation = aTranslation
        ' Each combo is filled from the values of a translation key. Load later uses Key as the
        ' value member and Value as the display text, so the items must expose both of these
        ' properties.
        Me.m_Translation.GetKeyValues("BaudratePLC", Me.cboTransmissionSpeed, Nothing)
        Me.m_Translation.GetKeyValues("RepeaterState", Me.cboRepeater, Nothing)
        Me.m_Translation.GetKeyValues("MaxTransmissonGain", Me.cboMaxTransmittingGain, Nothing)

    End Sub

    Public Sub SetDeviceInfo(ByVal aDeviceInfo As NORLANIA.MAP.Common.IDeviceInformation)
        m_DeviceInfo = aDeviceInfo
    End Sub

    Private Sub dlgPLCSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.cboTransmissionSpeed.ValueMember = "Key"
        Me.cboTransmissionSpeed.DisplayMember = "Value"
        Me.cboRepeater.ValueMember = "Key"
        Me.cboRepeater.DisplayMember = "Value"
        Me.cboMaxTransmittingGain.ValueMember = "Key"
        Me.cboMaxTransmittingGain.DisplayMember = "Value"

        ' Disable functionality based on DeviceInfo if necessary
        If Not IsTransmissionSpeedAvailable Then
            Me.cboTransmissionSpeed.Enabled = False
        End If

        If DeviceInfo.checkModelId("T04") Then
            Me.cboRepeater.Enabled = False
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtMacAddressInitiator_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtMacAddressInitiator.TextChanged

        Me.lblMacAddressInitiatorHex.Text = GetFormattedHexValue(DirectCast(sender, TextBox).Text)

    End Sub

    Private Sub txtMacAddressLocal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtMacAddressLocal.TextChanged

        Me.lblMacAddressLocalHex.Text = GetFormattedHexValue(DirectCast(sender, TextBox).Text)

    End Sub

    ''' <summary>
    ''' Returns the number in zero-padded hex inside parentheses, or an empty string when the text
    ''' does not parse as an Integer. Values below 256 pad to two digits, so "10" gives "(0x0A)",
    ''' and larger values pad to four, so "300" gives "(0x012C)". Negative values also pass the
    ''' below-256 test and show their full two's-complement form, so "-1" gives "(0xFFFFFFFF)".
    ''' </summary>
    Private Shared Function GetFormattedHexValue(ByVal aValue As String) As String

        Dim DecInt As Integer = Nothing 
        Dim HexInt As String = String.Empty

        If Integer.TryParse(aValue, DecInt) Then
            If DecInt < 256 Then
                HexInt = String.Format("(0x{0})", Hex(DecInt).PadLeft(2, "0"c))
            Else
                HexInt = String.Format("(0x{0})", Hex(DecInt).PadLeft(4, "0"c))
            End If
        End If

        Return HexInt

    End Function

    Private Sub cboRepeater_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRepeater.SelectedIndexChanged

        Dim errorMessage As String = Nothing

        If NO_REPEATER_INDEX_VALUE.Equals(DirectCast(sender, ComboBox).SelectedValue) Then
            errorMessage = String.Format(My.Resources.IDS_ERROR_AVOID_NO_REPEATER_MODE, DirectCast(sender, ComboBox).Text)
        End If

        ' Passing Nothing clears the warning, so choosing any other repeater value removes the
        ' icon.
        plcErrorProvider.SetError(DirectCast(sender, ComboBox), errorMessage)

    End Sub
End Class
