Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Process-wide switches of the command execution dialogs: whether executed commands are
    ''' written to the command log (on by default; a silent execution turns it off for its run).
    ''' </summary>
    Public NotInheritable Class CommandExecutionDialogInfo

        Private Shared ReadOnly s_Instance As New CommandExecutionDialogInfo()
        Private m_IsCommandLogTrace As Boolean = True

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Instance As CommandExecutionDialogInfo
            Get
                Return s_Instance
            End Get
        End Property

        Public Property IsCommandLogTrace As Boolean
            Get
                Return m_IsCommandLogTrace
            End Get
            Set(ByVal value As Boolean)
                m_IsCommandLogTrace = value
            End Set
        End Property

    End Class

End Namespace
