Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Shows the wait cursor over a form (by default the active one) until disposed; meant for
    ''' Using blocks around work on the GUI thread.
    ''' </summary>
    Public Class ActiveFormWaitCursor
        Implements IDisposable

        Private m_Control As Control = Nothing
        Private m_PreviousCursor As Cursor = Nothing
        Private m_PreviousUseWaitCursor As Boolean = False
        Private m_IsDisposed As Boolean = False

        ''' <param name="aControl">The form or control to show the cursor over; Nothing: the active form.</param>
        Public Sub New(Optional ByVal aControl As Control = Nothing)
            m_Control = If(aControl, CType(Form.ActiveForm, Control))
            If m_Control IsNot Nothing AndAlso (m_Control.IsDisposed OrElse m_Control.InvokeRequired) Then
                ' A control of another thread is left alone.
                m_Control = Nothing
            End If
            If m_Control IsNot Nothing Then
                m_PreviousUseWaitCursor = m_Control.UseWaitCursor
                m_Control.UseWaitCursor = True
            End If
            m_PreviousCursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_IsDisposed Then Return
            m_IsDisposed = True
            If m_Control IsNot Nothing AndAlso Not m_Control.IsDisposed AndAlso Not m_Control.InvokeRequired Then
                m_Control.UseWaitCursor = m_PreviousUseWaitCursor
            End If
            Cursor.Current = If(m_PreviousCursor, Cursors.Default)
            m_Control = Nothing
            GC.SuppressFinalize(Me)
        End Sub

    End Class

End Namespace
