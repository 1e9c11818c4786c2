Namespace NORLANIA.MAP.Client.GUILayer.Windows

    Partial Public Class dMAPClientSession

        Private m_Translation As NORLANIA.General.Common.Translation = Nothing

        ''' <summary>
        ''' Translation context of the session (general layer), made when first asked for and then
        ''' kept for the life of the session.
        ''' </summary>
        Public ReadOnly Property Translation As NORLANIA.General.Common.Translation
            Get
                If IsNothing(m_Translation) Then
                    m_Translation = New NORLANIA.General.Common.Translation()
                End If
                Return m_Translation
            End Get
        End Property

    End Class

End Namespace
