Namespace NORLANIA.General.Client.GUILayer.Windows

    Partial Public Class GlobalizedDateControl

        ''' <summary>Month of Value in CurrentCalendar (1 = first month).</summary>
        Public ReadOnly Property Month As Integer
            Get
                Return CurrentCalendar.GetMonth(Value)
            End Get
        End Property

        ''' <summary>Day of month of Value in CurrentCalendar.</summary>
        Public ReadOnly Property Day As Integer
            Get
                Return CurrentCalendar.GetDayOfMonth(Value)
            End Get
        End Property

    End Class

End Namespace
