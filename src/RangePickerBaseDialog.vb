' Base dialog for picking a date range, exposed to callers through IRangePickerBaseDialog. The
' interface members are private explicit implementations that forward to the class's own
' DialogResult, ShowDialog and Text. Calendar, UseFrom and UseTo are protected here, so outside
' code reaches them only through the interface. Assigning a calendar stores it and then calls
' UpdateCalendar, which every subclass must override.
Imports NORLANIA.dMAP110.Common

Public Class RangePickerBaseDialog
    Implements IRangePickerBaseDialog

#Region "Private Member"
    ''' <summary>
    ''' Both range ends are enabled by default, so a caller gets a from and a to value unless a
    ''' subclass turns one off.
    ''' </summary>
    Private m_UseFrom As Boolean = True
    Private m_UseTo As Boolean = True
    Private m_Cal As System.Globalization.Calendar
#End Region

#Region "Public Property"
    Protected Property Calendar() As System.Globalization.Calendar Implements IRangePickerBaseDialog.Calendar
        Get
            Return m_Cal
        End Get
        Set(ByVal Value As System.Globalization.Calendar)
            m_Cal = Value
            ' The field is stored before this call, so an override can read the new calendar
            ' through m_Cal. Without an override, the exception is raised after the value is
            ' already kept.
            UpdateCalendar()
        End Set
    End Property

    Protected Property UseFrom() As Boolean Implements IRangePickerBaseDialog.UseFrom
        Get
            Return m_UseFrom
        End Get
        Set(ByVal value As Boolean)
            m_UseFrom = value
        End Set
    End Property

    Protected Property UseTo() As Boolean Implements IRangePickerBaseDialog.UseTo
        Get
            Return m_UseTo
        End Get
        Set(ByVal value As Boolean)
            m_UseTo = value
        End Set
    End Property
#End Region

#Region "Private Function"
    Protected Overridable Sub UpdateCalendar()
        ' Any dialog that can receive a calendar must override this method; the base version only
        ' throws.
        Throw New Exception("Function not implemented e. g. not overrided in child class!")
    End Sub
#End Region

#Region "Implements IRangePickerBaseDialog"
    Private Property IRangePickerBaseDialog_DialogResult() As System.Windows.Forms.DialogResult Implements IRangePickerBaseDialog.DialogResult
        Get
            Return Me.DialogResult
        End Get
        Set(ByVal value As System.Windows.Forms.DialogResult)
            Me.DialogResult = value
        End Set
    End Property

    ''' <summary>
    ''' Returns what the inherited modal ShowDialog returns for the given owner window.
    ''' </summary>
    Private Function IRangePickerBaseDialog_ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult Implements IRangePickerBaseDialog.ShowDialog
        Return Me.ShowDialog(owner)
    End Function

    Private Property IRangePickerBaseDialog_Text() As String Implements IRangePickerBaseDialog.Text
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property
#End Region

End Class
