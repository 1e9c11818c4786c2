Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Click on an entry of the most-recently-used file list. The handler sets IsInvalid when the
    ''' file could not be opened; the entry is then taken out of the list.
    ''' </summary>
    Public Class MRUItemEventArgs
        Inherits EventArgs

        Private ReadOnly m_Text As String
        Private m_IsInvalid As Boolean = False

        Public Sub New(ByVal aText As String)
            m_Text = aText
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return m_Text
            End Get
        End Property

        Public Property IsInvalid As Boolean
            Get
                Return m_IsInvalid
            End Get
            Set(ByVal value As Boolean)
                m_IsInvalid = value
            End Set
        End Property
    End Class

End Namespace
