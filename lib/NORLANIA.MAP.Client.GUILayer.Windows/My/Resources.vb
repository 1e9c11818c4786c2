Namespace NORLANIA.MAP.Client.GUILayer.Windows.My.Resources

    ''' <summary>Texts of the client framework's windows.</summary>
    Public NotInheritable Class Resources

        Private Sub New()
        End Sub

        ''' <summary>Title of a progress window that names no task of its own.</summary>
        Public Shared ReadOnly Property IDS_PROGRESS_SPLASH_DEFAULT_TITLE As String
            Get
                Return "Please wait ..."
            End Get
        End Property

    End Class

End Namespace
