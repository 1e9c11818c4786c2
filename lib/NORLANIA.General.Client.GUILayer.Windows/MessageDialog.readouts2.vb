Namespace NORLANIA.General.Client.GUILayer.Windows

    Partial Public Class MessageDialog

        ''' <summary>The text of a message ID of the message resources (the ID itself when unknown).</summary>
        Public Shared Function GetMessage(ByVal aMessageId As String) As String
            Return NORLANIA.dMAP110.Common.MessageCenter.GetMessage(aMessageId)
        End Function

    End Class

End Namespace
