Namespace NORLANIA.MAP.Client.GUILayer.Windows

    Partial Public Class ArrayFieldDataSet

        ''' <summary>The table-wide values of the first TableInfos row (created when missing).</summary>
        Public ReadOnly Property Infos As ArrayFieldInfos
            Get
                Return New ArrayFieldInfos(Me.TableInfos)
            End Get
        End Property

        ''' <summary>Access to the TableInfos row's values by name.</summary>
        Public Class ArrayFieldInfos
            Private ReadOnly m_Table As TableInfosDataTable

            Friend Sub New(ByVal aTable As TableInfosDataTable)
                m_Table = aTable
            End Sub

            ''' <summary>
            ''' A table-wide value by name (a TableInfos column, added as text when first set);
            ''' Nothing when it was never set.
            ''' </summary>
            Public Property Item(ByVal aName As String) As Object
                Get
                    If Not m_Table.Columns.Contains(aName) OrElse m_Table.Rows.Count = 0 OrElse m_Table.Rows(0).IsNull(aName) Then Return Nothing
                    Return m_Table.Rows(0)(aName)
                End Get
                Set(ByVal value As Object)
                    If Not m_Table.Columns.Contains(aName) Then m_Table.Columns.Add(aName, GetType(String))
                    If m_Table.Rows.Count = 0 Then m_Table.Rows.Add(m_Table.NewRow())
                    m_Table.Rows(0)(aName) = If(value, DBNull.Value)
                End Set
            End Property

            ''' <summary>Title of the grid table (saved with the data).</summary>
            Public Property Title As String
                Get
                    Dim lColumn As DataColumn = m_Table.TitleColumn
                    If m_Table.Rows.Count = 0 OrElse m_Table.Rows(0).IsNull(lColumn) Then Return CStr(lColumn.DefaultValue)
                    Return CStr(m_Table.Rows(0)(lColumn))
                End Get
                Set(ByVal value As String)
                    Dim lColumn As DataColumn = m_Table.TitleColumn
                    If m_Table.Rows.Count = 0 Then m_Table.Rows.Add(m_Table.NewRow())
                    m_Table.Rows(0)(lColumn) = If(value, String.Empty)
                End Set
            End Property
        End Class

        Partial Public Class ItemsDataTable

            ''' <summary>Name of the row-number column (column 0) of a layout built inside BeginInit/EndInit.</summary>
            Public Const ROW_INDEX_COLUMN_NAME As String = "Entry"

            ''' <summary>
            ''' A column layout built inside BeginInit/EndInit starts with the row-number column
            ''' (column 0, Integer); the data columns c1..cN follow it.
            ''' </summary>
            Public Overrides Sub BeginInit()
                MyBase.BeginInit()
                If Me.Columns.Count = 0 Then
                    Dim lColumn As New DataColumn(ROW_INDEX_COLUMN_NAME, GetType(Integer))
                    lColumn.Caption = "#"
                    lColumn.ColumnMapping = MappingType.Attribute
                    Me.Columns.Add(lColumn)
                End If
            End Sub

        End Class

        Partial Public Class TableInfosDataTable

            ''' <summary>The Title column (added when missing; default empty).</summary>
            Public ReadOnly Property TitleColumn As DataColumn
                Get
                    If Not Me.Columns.Contains("Title") Then
                        Dim lColumn As New DataColumn("Title", GetType(String))
                        lColumn.DefaultValue = String.Empty
                        Me.Columns.Add(lColumn)
                    End If
                    Return Me.Columns("Title")
                End Get
            End Property

        End Class

    End Class

End Namespace
