Public Class dlgTOUActivate

    Private m_Cal As System.Globalization.Calendar

    Public Sub New()
        InitializeComponent()
        ' This must follow InitializeComponent, which sets the culture to "en".
        toDate.CultureInformation = My.Application.UICulture
    End Sub

    Public Property Calendar() As System.Globalization.Calendar
        Get
            Return m_Cal
        End Get
        Set(ByVal Value As System.Globalization.Calendar)
            m_Cal = Value
            Try
                ' If the control rejects the calendar, the error is ignored and the getter still
                ' returns Value.
                toDate.CurrentCalendar = m_Cal
            Catch ex As Exception

            End Try

        End Set
    End Property

    'Purpose:    Enable or disable the date control based on the state of the activation radio
    Private Sub rbNotActivate_CheckedChanged(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles rbNotActivate.CheckedChanged
        ' Only rbNotActivate's CheckedChanged is handled; the two radios share Panel1, so checking
        ' either one unchecks the other and fires this event.
        toDate.Enabled = rbActivate.Checked
    End Sub

    Private Sub dlgTOUActivate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, "")
    End Sub

    'Purpose:    Handle setting the focusedControltype for the GlobalizedDateControlV3.
    '               Since rbActivate.Checked forces toDate.Focus, need to do this here to
    '               ensure proper control is selected.
    Private Sub dlgTOUActivate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' CanFocus is false while toDate is disabled or hidden.
        If rbActivate.Checked AndAlso toDate.CanFocus Then
            toDate.FocusedControlType = General.Client.GUILayer.Windows.GlobalizedDateControlV3.CurrentControlFocusTypes.DateControl
            toDate.Focus()
        End If
    End Sub
End Class
