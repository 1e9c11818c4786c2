Imports NORLANIA.MAP.OBIS

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ' The readable object name of a grid column (added by helper emerg for the load profile
    ' analysis export, which writes it as the column header).
    Partial Public Class ArrayFieldModel

        Private Const OBJECT_VISIBLE_NAME As String = "ObjectVisibleName"

        ''' <summary>
        ''' The readable name of the column's object: the one set for the column, else the
        ''' description of its (visible) logical name.
        ''' </summary>
        Public Property GridColumnObjectVisibleName(ByVal aColumnIndex As Integer) As String
            Get
                Dim lInfos As DataTable = GridData.ColumnInfos
                If aColumnIndex < 0 OrElse aColumnIndex >= lInfos.Rows.Count Then Return String.Empty
                If lInfos.Columns.Contains(OBJECT_VISIBLE_NAME) AndAlso Not lInfos.Rows(aColumnIndex).IsNull(OBJECT_VISIBLE_NAME) Then
                    Dim lName As String = CStr(lInfos.Rows(aColumnIndex)(OBJECT_VISIBLE_NAME))
                    If lName.Length > 0 Then Return lName
                End If
                Return LogicalNamesUtility.GetDescription(GridColumnVisibleObjectLogicalName(aColumnIndex), GridColumnAttributeIndex(aColumnIndex))
            End Get
            Set(value As String)
                Dim lInfos As DataTable = GridData.ColumnInfos
                If aColumnIndex < 0 OrElse aColumnIndex >= lInfos.Rows.Count Then Return
                If Not lInfos.Columns.Contains(OBJECT_VISIBLE_NAME) Then lInfos.Columns.Add(OBJECT_VISIBLE_NAME, GetType(String))
                lInfos.Rows(aColumnIndex)(OBJECT_VISIBLE_NAME) = If(value, String.Empty)
            End Set
        End Property

    End Class

End Namespace
