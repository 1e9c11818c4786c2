Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Configuration page of an M-Bus device (legacy and scheduler dialogs): primary address
''' (0..250), identification number (8 digits) and capture period. A wrong entry is marked with
''' its message and keeps the dialog's OK button disabled.
''' </summary>
Public Class MBusConfigurationControl
    Inherits UserControl

    Public Const MIN_PRIMARY_ADDRESS As Integer = 0
    Public Const MAX_PRIMARY_ADDRESS As Integer = 250
    Public Const IDENTIFICATION_DIGITS As Integer = 8

    Friend WithEvents tbPrimaryAddress As New TextBox
    Friend WithEvents tbIdentificationNumber As New TextBox
    Friend WithEvents cboCapturePeriod As New ComboBox
    Friend ErrorProvider As New ErrorProvider

    ''' <summary>The scheduler dialog whose OK button follows the errors; Nothing in the legacy dialog.</summary>
    Public Property MBusConfigurationScheduler As dlgMBusConfigurationScheduler

    Public Sub New(ByVal aTranslation As Translation)
        Dock = DockStyle.Fill
        ErrorProvider.ContainerControl = Me
        cboCapturePeriod.DropDownStyle = ComboBoxStyle.DropDownList
        AddRow(0, My.Resources.IDS_MBUS_PRIMARY_ADDRESS, tbPrimaryAddress)
        AddRow(1, My.Resources.IDS_MBUS_IDENTIFICATION_NUMBER, tbIdentificationNumber)
        AddRow(2, My.Resources.IDS_MBUS_CAPTURE_PERIOD, cboCapturePeriod)
        tbIdentificationNumber.MaxLength = IDENTIFICATION_DIGITS
        aTranslation.GetKeyValues("CapturePeriod", cboCapturePeriod)
    End Sub

    Private Sub AddRow(ByVal aRow As Integer, ByVal aLabel As String, ByVal aControl As Control)
        Controls.Add(New Label With {.Text = aLabel, .AutoSize = True, .Location = New Point(12, 17 + aRow * 30)})
        aControl.Location = New Point(200, 14 + aRow * 30)
        aControl.Width = 120
        Controls.Add(aControl)
    End Sub

    ''' <summary>True while an entry is refused.</summary>
    Public ReadOnly Property HasError As Boolean
        Get
            Return Not String.IsNullOrEmpty(ErrorProvider.GetError(tbPrimaryAddress)) OrElse
                   Not String.IsNullOrEmpty(ErrorProvider.GetError(tbIdentificationNumber))
        End Get
    End Property

    ''' <summary>The message for a primary address, Nothing when it is a whole number from 0 to 250.</summary>
    Public Shared Function CheckPrimaryAddress(ByVal aText As String) As String
        Dim lAddress As Integer
        If Not Integer.TryParse(aText, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, lAddress) OrElse
           lAddress < MIN_PRIMARY_ADDRESS OrElse lAddress > MAX_PRIMARY_ADDRESS Then
            Return String.Format(My.Resources.IDS_MBUS_PRIMARY_ADDRESS_RANGE, MIN_PRIMARY_ADDRESS, MAX_PRIMARY_ADDRESS)
        End If
        Return Nothing
    End Function

    ''' <summary>The message for an identification number, Nothing when it has exactly 8 digits.</summary>
    Public Shared Function CheckIdentificationNumber(ByVal aText As String) As String
        If aText Is Nothing OrElse aText.Length <> IDENTIFICATION_DIGITS OrElse Not aText.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then
            Return String.Format(My.Resources.IDS_MBUS_IDENTIFICATION_DIGITS, IDENTIFICATION_DIGITS)
        End If
        Return Nothing
    End Function

    Private Sub Entry_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbPrimaryAddress.TextChanged, tbIdentificationNumber.TextChanged
        ErrorProvider.SetError(tbPrimaryAddress, CheckPrimaryAddress(tbPrimaryAddress.Text))
        ErrorProvider.SetError(tbIdentificationNumber, CheckIdentificationNumber(tbIdentificationNumber.Text))
        UpdateOkButton(FindForm())
    End Sub

    ''' <summary>
    ''' Enables the OK button of aForm (the scheduler's cmdOk, else the form's accept button)
    ''' only while no M-Bus page of the form has an error.
    ''' </summary>
    Friend Shared Sub UpdateOkButton(ByVal aForm As Form)
        If aForm Is Nothing Then Return
        Dim lOk As Button = Nothing
        Dim lScheduler As dlgMBusConfigurationScheduler = TryCast(aForm, dlgMBusConfigurationScheduler)
        If lScheduler IsNot Nothing Then
            lOk = lScheduler.cmdOk
        Else
            lOk = TryCast(aForm.AcceptButton, Button)
        End If
        If lOk Is Nothing Then Return
        lOk.Enabled = Not HasPageError(aForm)
    End Sub

    Private Shared Function HasPageError(ByVal aParent As Control) As Boolean
        For Each lControl As Control In aParent.Controls
            Dim lConfig As MBusConfigurationControl = TryCast(lControl, MBusConfigurationControl)
            Dim lScheduler As MultiActionSchedulerControl = TryCast(lControl, MultiActionSchedulerControl)
            If (lConfig IsNot Nothing AndAlso lConfig.HasError) OrElse (lScheduler IsNot Nothing AndAlso lScheduler.HasError) Then Return True
            If HasPageError(lControl) Then Return True
        Next
        Return False
    End Function

    Public Sub SetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        tbPrimaryAddress.Text = aKeyValueDataSet.GetValue("PrimaryAddress")
        tbIdentificationNumber.Text = aKeyValueDataSet.GetValue("IdentificationNumber")
        cboCapturePeriod.SelectedValue = aKeyValueDataSet.GetValue("CapturePeriod")
    End Sub

    Public Sub GetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        If aKeyValueDataSet Is Nothing Then Return
        aKeyValueDataSet.SetValue("PrimaryAddress", tbPrimaryAddress.Text, False)
        aKeyValueDataSet.SetValue("IdentificationNumber", tbIdentificationNumber.Text, False)
        If cboCapturePeriod.SelectedValue IsNot Nothing Then
            aKeyValueDataSet.SetValue("CapturePeriod", CStr(cboCapturePeriod.SelectedValue), False)
        End If
    End Sub

End Class
