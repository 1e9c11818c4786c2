' A modal dialog for editing three clock synchronisation settings: a numeric limit, a window
' picked from a fixed list of durations, and a lockout flag. The caller sets these through the
' public properties, shows the dialog and reads them back after OK. A setter given an unacceptable
' value leaves its control unchanged and shows the message on the error provider beside that
' control. Each control's change handler clears that control's error, so a message stays only
' until the value changes.
Imports System.Windows.Forms
Imports NORLANIA.MAP.Client.GUILayer.Win.Forms
Imports NORLANIA.MAP.Client.GUILayer.Win.Forms.Components
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.DataStructures

Public Class dlgClockSynchronisation

    Public Property SynchronisationLimit() As Integer
        Get
            Return Convert.ToInt32(Me.nudSynchronisationLimit.Value)
        End Get

        Set(ByVal value As Integer)
            ' Accepts 0 to 255 inclusive; for example 300 keeps the current control value and
            ' shows the formatted out-of-range message instead.
            If (0 > value OrElse 255 < value) Then
                Me.SynchronisationLimitError = String.Format(My.Resources.IDS_CLOCK_SYNC_ERR_OUT_OF_RANGE, value)
            Else
                Me.nudSynchronisationLimit.Value = value
            End If
        End Set
    End Property

    Public Property SynchronisationLimitError() As String
        Get
            Return Me.erpClockSynchronisation.GetError(Me.nudSynchronisationLimit)
        End Get

        Set(ByVal aValue As String)
            Me.erpClockSynchronisation.SetError(Me.nudSynchronisationLimit, aValue)
        End Set
    End Property

    Public Property SynchronisationWindow() As Integer
        Get
            ' SelectedValue is the bound item's Key member (the ValueMember set in the
            ' constructor), a string such as "30" that CInt turns into 30.
            Return CInt(Me.cboSynchronisationWindow.SelectedValue)
        End Get

        Set(ByVal value As Integer)
            If (0 > value OrElse 65535 < value) Then
                Me.SynchronisationWindowError = String.Format(My.Resources.IDS_CLOCK_SYNC_ERR_OUT_OF_RANGE, value)
            Else
                ' A value can pass the range check yet not be in the list. On this data-bound
                ' combo box, an unmatched SelectedValue leaves SelectedIndex at -1. For example,
                ' 45 matches no key, so the previous selection is put back and an error is shown.
                Dim lPreviousIndex As Integer = Me.cboSynchronisationWindow.SelectedIndex
                ' The list keys are strings, so the number is converted to match them.
                Me.cboSynchronisationWindow.SelectedValue = CStr(value)
                If (-1 = Me.cboSynchronisationWindow.SelectedIndex) Then
                    Me.cboSynchronisationWindow.SelectedIndex = lPreviousIndex
                    ' The error is set after restoring the index because that restore can raise
                    ' SelectedValueChanged, whose handler clears the error.
                    Me.SynchronisationWindowError = String.Format(My.Resources.IDS_CLOCK_SYNC_ERR_OUT_OF_RANGE, value)
                End If
            End If
        End Set
    End Property

    Public Property SynchronisationWindowError() As String
        Get
            Return Me.erpClockSynchronisation.GetError(Me.cboSynchronisationWindow)
        End Get

        Set(ByVal aValue As String)
            Me.erpClockSynchronisation.SetError(Me.cboSynchronisationWindow, aValue)
        End Set
    End Property

    Public Property SynchronisationLockout() As Boolean
        Get
            Return Me.chkSynchronisationLockout.Checked
        End Get

        Set(ByVal value As Boolean)
            Me.chkSynchronisationLockout.Checked = value
        End Set
    End Property

    Public Property SynchronisationLockoutError() As String
        Get
            Return Me.erpClockSynchronisation.GetError(Me.chkSynchronisationLockout)
        End Get

        Set(ByVal aValue As String)
            Me.erpClockSynchronisation.SetError(Me.chkSynchronisationLockout, aValue)
        End Set
    End Property

    Public Sub New(ByVal aGuiCmd As GuiCmdBaseClass, Optional ByVal aTitle As String = "")
        InitializeComponent()
        Global.NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, aTitle)
        ' DisplayMember and ValueMember are set before DataSource so binding uses them from the
        ' start.
        With cboSynchronisationWindow
            .DisplayMember = "Value"
            .ValueMember = "Key"

            ' Collection keys must be unique, so adding the same duration twice would throw.
            Dim SynchronisationWindows As New Collection
            SynchronisationWindows.Add(GetKeyValueItem("0"), "0")
            SynchronisationWindows.Add(GetKeyValueItem("15"), "15")
            SynchronisationWindows.Add(GetKeyValueItem("30"), "30")
            SynchronisationWindows.Add(GetKeyValueItem("60"), "60")
            SynchronisationWindows.Add(GetKeyValueItem("1440"), "1440")
            .DataSource = SynchronisationWindows
        End With
    End Sub

    ''' <summary>
    ''' Pairs a duration in minutes with localised text: "0" becomes the none text, "1440" becomes
    ''' "1 " plus the day text, and others such as "15" become "15 " plus the minutes text.
    ''' </summary>
    Private Function GetKeyValueItem(ByVal aDuration As String) As KeyValueItem
        Dim lTranslatedUnit As String = String.Empty
        Select Case aDuration
            Case "0"
                lTranslatedUnit = MessageCenter.GetMessage("IDS_none")
            Case "1440"
                lTranslatedUnit = String.Format("1 {0}", MessageCenter.GetMessage("IDS_day"))
            Case Else
                lTranslatedUnit = String.Format("{0} {1}", aDuration, MessageCenter.GetMessage("IDS_minutes"))
        End Select

        Return New KeyValueItem(aDuration, lTranslatedUnit)
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' DialogResult is set before closing so the caller of ShowDialog receives OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub nudSynchronisationLimit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudSynchronisationLimit.ValueChanged
        ' This also runs when the setter itself changes the value, so a valid assignment removes
        ' an older error.
        Me.SynchronisationLimitError = Nothing
    End Sub

    Private Sub cboSynchronisationWindow_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSynchronisationWindow.SelectedValueChanged
        Me.SynchronisationWindowError = Nothing
    End Sub

    Private Sub chkSynchronisationLockout_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSynchronisationLockout.CheckedChanged
        Me.SynchronisationLockoutError = Nothing
    End Sub
End Class
