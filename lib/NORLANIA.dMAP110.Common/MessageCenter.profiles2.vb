Namespace NORLANIA.dMAP110.Common

    ' Message IDs that the commands name as members (added by helper profiles2 for the
    ' profile-buffer read: cancelled and no-data notes).
    Partial Public Class MessageCenter

        ''' <summary>Message IDs; the member name is the resource key.</summary>
        Public Enum TextIds
            IDS_CANCELLED
            IDS_NoData
        End Enum

        ''' <summary>The text of message <paramref name="aTextId"/>.</summary>
        Public Shared Function GetMessage(ByVal aTextId As TextIds) As String
            Return GetMessage(aTextId.ToString())
        End Function

    End Class

End Namespace
