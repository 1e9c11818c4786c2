' Stand-in for the WPF feature dialog of NORLANIA.dMAP110.WPF: the OK button state that feature commands P-Z read (WPF is not available under Mono; see README).
Namespace NORLANIA.dMAP110.WPF

  Partial Public Class dMAP110FeatureDialog

    ''' <summary>Whether the OK button is enabled (set by ButtonOkIsEnabled).</summary>
    Public ReadOnly Property IsBtnOKEnabled As Boolean
      Get
        Return m_ButtonOkEnabled
      End Get
    End Property

  End Class

End Namespace
