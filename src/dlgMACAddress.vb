' Builds a dialog for editing a MAC address. Keystrokes in tbMAC5 and tbMAC6 are filtered through
' KeyValidation, and tbMAC6 also upper-cases each accepted key. Both boxes are left-padded with
' zeros when focus leaves them. The command constructor records whether edit focus is wanted, and
' the Shown handler reads that flag.
Option Strict On
Option Explicit On

Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows

Public Class dlgMACAddress

#Region "Construction/Destruction"

    Public Sub New()
        InitializeComponent()
        ' The parameterless constructor throws after InitializeComponent unless there is no entry
        ' assembly or the configuration allows default construction.
        If (Not IsNothing(AppDataPath.EntryAssembly)) AndAlso (Not ApplicationConfiguration.AllowDefaultConstruction) Then
            Throw New System.NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    Public Sub New(ByRef rGuiCmd As GuiCmdBase)
        InitializeComponent()
        ' Only write commands request edit focus.
        SetEditFocus = (rGuiCmd.CommandType = GuiCmdBase.CommandTypes.WriteCmd)
    End Sub

#End Region

#Region "Interface Overrides"

#Region "Properties"

    Private Property SetEditFocus() As Boolean

#End Region

#Region "Event Handlers"

    Private Sub dlgMACAddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MAPDialogTitle.UpdateTitle(Me, "")
    End Sub



    Private Sub tbMAC5_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbMAC5.KeyPress
        ' Setting Handled to True rejects the key.
        e.Handled = Not New _
            KeyValidation(CType(15, CharValidationTypes), CharacterCasing.Normal, False, True, True).Validate(e.KeyChar)
    End Sub

    Private Sub tbMAC6_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbMAC6.KeyPress
        e.Handled = Not New _
            KeyValidation(CType(6, CharValidationTypes), CharacterCasing.Normal, False, True, True).Validate(e.KeyChar)
        ' Upper-casing uses the invariant culture so the result does not depend on the user's
        ' locale.
        If Not e.Handled Then e.KeyChar = Char.ToUpper(e.KeyChar, System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    Private Sub tbMAC5_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMAC5.Leave
        ' For example, "A" becomes "0A", while text of two or more characters is left unchanged.
        tbMAC5.Text = tbMAC5.Text.PadLeft(2, "0"c)
    End Sub

    Private Sub tbMAC6_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMAC6.Leave
        tbMAC6.Text = tbMAC6.Text.PadLeft(2, "0"c)
    End Sub

#End Region

    Private Sub dlgMACAddress_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' CanFocus keeps Focus from being called on a hidden or disabled box.
        If SetEditFocus AndAlso tbMAC5.CanFocus Then
            tbMAC5.Focus()
        End If
    End Sub
#End Region

End Class
