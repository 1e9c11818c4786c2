Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>Names of the columns of ArrayFieldDataSet.ColumnInfos (one row per grid column).</summary>
    Public NotInheritable Class ColumnInfoNames
        ''' <summary>
        ''' The private constructor keeps this class a holder of constants; it cannot be
        ''' instantiated.
        ''' </summary>
        Private Sub New()
        End Sub
        ''' <summary>
        ''' Each constant is both a ColumnInfos column name and the key ArrayFieldModel passes to
        ''' GetInfo and SetInfo. InitArrayColumnInfoTable maps these columns as XML attributes, so
        ''' the text is also the attribute name in saved files, and a renamed constant no longer
        ''' matches files written before the rename.
        ''' </summary>
        Public Const ObjectLogicalName As String = "ObjectLogicalName"
        Public Const VisibleObjectLogicalName As String = "VisibleObjectLogicalName"
        Public Const ObjectClassId As String = "ObjectClassId"
        Public Const ObjectClassSubtypeId As String = "ObjectClassSubtypeId"
        Public Const AttributeIndex As String = "AttributeIndex"
        Public Const DeviceSpecificAttributeReference As String = "DeviceSpecificAttributeReference"
        Public Const FieldType As String = "FieldType"
        ''' <summary>
        ''' FieldUnit is the only name that InitArrayColumnInfoTable gives no default. A new row
        ''' therefore holds DBNull here, which GridColumnFieldUnit reads as Nothing (no unit), as
        ''' distinct from an empty unit.
        ''' </summary>
        Public Const FieldUnit As String = "FieldUnit"
        Public Const FieldMultiplicator As String = "FieldMultiplicator"
        Public Const FieldStructDataIndex As String = "FieldStructDataIndex"
        Public Const DataType As String = "DataType"
        Public Const Format As String = "Format"
        Public Const SpecialCaption As String = "SpecialCaption"
        Public Const SpecialColor As String = "SpecialColor"
        Public Const SpecialFormat As String = "SpecialFormat"
        Public Const SpecialShowUnit As String = "SpecialShowUnit"

        ''' <summary>All names, in column order.</summary>
        Public Shared ReadOnly All() As String = {ObjectLogicalName, VisibleObjectLogicalName, ObjectClassId, ObjectClassSubtypeId, AttributeIndex,
                                                 DeviceSpecificAttributeReference, FieldType, FieldUnit, FieldMultiplicator, FieldStructDataIndex,
                                                 DataType, Format, SpecialCaption}
    End Class

    ''' <summary>
    ''' Grid data of an array field: TableInfos (one row of table-wide values such as the capture
    ''' period), ColumnInfos (one row per grid column) and Items (the grid rows). The columns of the
    ''' tables are added by the model that fills them.
    ''' </summary>
    <System.ComponentModel.DesignerCategory("code"), Serializable()>
    Public Class ArrayFieldDataSet
        Inherits DataSet

        ''' <summary>
        ''' Typed references to the three tables in Me.Tables; the accessors return these fields, so
        ''' they must stay the same objects as the tables in the collection.
        ''' </summary>
        Private m_TableInfos As TableInfosDataTable
        Private m_ColumnInfos As ColumnInfosDataTable
        Private m_Items As ItemsDataTable

        ''' <summary>
        ''' The data set is named ArrayFieldDataSet, and InitDataBinding may rename it. It receives
        ''' its three tables in this order, all still without columns, because the model adds those.
        ''' </summary>
        Public Sub New()
            MyBase.New("ArrayFieldDataSet")
            m_TableInfos = New TableInfosDataTable()
            m_ColumnInfos = New ColumnInfosDataTable()
            m_Items = New ItemsDataTable()
            Me.Tables.Add(m_TableInfos)
            Me.Tables.Add(m_ColumnInfos)
            Me.Tables.Add(m_Items)
        End Sub

        ''' <summary>
        ''' The base restores the tables by name. TryCast leaves a field Nothing when the table of
        ''' that name is missing or was not restored as the typed class.
        ''' </summary>
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            m_TableInfos = TryCast(Me.Tables("TableInfos"), TableInfosDataTable)
            m_ColumnInfos = TryCast(Me.Tables("ColumnInfos"), ColumnInfosDataTable)
            m_Items = TryCast(Me.Tables("Items"), ItemsDataTable)
        End Sub

        Public ReadOnly Property TableInfos As TableInfosDataTable
            Get
                Return m_TableInfos
            End Get
        End Property

        Public ReadOnly Property ColumnInfos As ColumnInfosDataTable
            Get
                Return m_ColumnInfos
            End Get
        End Property

        Public ReadOnly Property Items As ItemsDataTable
            Get
                Return m_Items
            End Get
        End Property

        ''' <summary>
        ''' TableInfos has no typed row class and no fixed columns. CapturePeriodInSeconds, Title
        ''' and the names set through ArrayFieldInfos.Item are added at run time, and the shown code
        ''' only reads or writes row 0.
        ''' </summary>
        <Serializable()>
        Public Class TableInfosDataTable
            Inherits DataTable
            Public Sub New()
                MyBase.New("TableInfos")
            End Sub
            Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub
            ''' <summary>
            ''' DataTable.Clone and Copy create the new table through CreateInstance, so overriding
            ''' it keeps copies of the typed class.
            ''' </summary>
            Protected Overrides Function CreateInstance() As DataTable
                Return New TableInfosDataTable()
            End Function
        End Class

        <Serializable()>
        Public Class ColumnInfosDataTable
            Inherits DataTable
            Public Sub New()
                MyBase.New("ColumnInfos")
            End Sub
            Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub
            ''' <summary>
            ''' The cast holds because NewRowFromBuilder makes every row of this table a
            ''' ColumnInfosRow; an index outside 0..Count-1 throws from Rows.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal index As Integer) As ColumnInfosRow
                Get
                    Return CType(Me.Rows(index), ColumnInfosRow)
                End Get
            End Property
            Public ReadOnly Property Count As Integer
                Get
                    Return Me.Rows.Count
                End Get
            End Property
            ''' <summary>Adds a row with the default values of all columns.</summary>
            Public Function AddColumnInfosRow() As ColumnInfosRow
                ' NewRow fills each column with its default (empty text, or DBNull for FieldUnit),
                ' and the row is appended at once, so it gets index Count-1. ArrayFieldModel adds
                ' these rows in grid-column order so that ColumnInfos row i describes Items column
                ' i.
                Dim lRow As ColumnInfosRow = CType(Me.NewRow(), ColumnInfosRow)
                Me.Rows.Add(lRow)
                Return lRow
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New ColumnInfosDataTable()
            End Function
            ''' <summary>
            ''' DataTable calls this for NewRow, LoadDataRow and loading, so every row of the table
            ''' is created as the typed class.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ColumnInfosRow(builder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(ColumnInfosRow)
            End Function
        End Class

        ''' <summary>
        ''' Carries no typed accessors; values are read by column name, using the names in
        ''' ColumnInfoNames.
        ''' </summary>
        Public Class ColumnInfosRow
            Inherits DataRow
            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class

        ''' <summary>
        ''' Besides the DataTable members, it enumerates its rows as ItemsRow, so For Each and LINQ
        ''' over the table see typed rows.
        ''' </summary>
        <Serializable()>
        Public Class ItemsDataTable
            Inherits DataTable
            Implements IEnumerable(Of ItemsRow)
            Public Sub New()
                MyBase.New("Items")
            End Sub
            Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
                MyBase.New(info, context)
            End Sub
            Default Public ReadOnly Property Item(ByVal index As Integer) As ItemsRow
                Get
                    Return CType(Me.Rows(index), ItemsRow)
                End Get
            End Property
            Public Function GetEnumerator() As IEnumerator(Of ItemsRow) Implements IEnumerable(Of ItemsRow).GetEnumerator
                ' Cast converts each row lazily as the enumeration proceeds; it succeeds because
                ' NewRowFromBuilder creates only ItemsRow instances.
                Return Me.Rows.Cast(Of ItemsRow)().GetEnumerator()
            End Function
            ''' <summary>
            ''' The untyped interface yields the same rows through the collection's own enumerator.
            ''' </summary>
            Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator()
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New ItemsDataTable()
            End Function
            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ItemsRow(builder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(ItemsRow)
            End Function
        End Class

        Public Class ItemsRow
            Inherits DataRow
            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class

        ''' <summary>The table-wide values of the first TableInfos row (created when missing).</summary>
        Public ReadOnly Property Infos As ArrayFieldInfos
            Get
                ' A new wrapper is created on each read. It holds only a reference to TableInfos,
                ' so all wrappers see and change the same row 0.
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
                    ' The checks run in this order because IsNull on a missing column throws and
                    ' Rows(0) does not exist on an empty table; each of the three cases reads as
                    ' Nothing.
                    If Not m_Table.Columns.Contains(aName) OrElse m_Table.Rows.Count = 0 OrElse m_Table.Rows(0).IsNull(aName) Then Return Nothing
                    Return m_Table.Rows(0)(aName)
                End Get
                Set(ByVal value As Object)
                    ' A name set for the first time gets a String column. If row 0 already exists,
                    ' it holds DBNull in that new column until the value is assigned below.
                    If Not m_Table.Columns.Contains(aName) Then m_Table.Columns.Add(aName, GetType(String))
                    If m_Table.Rows.Count = 0 Then m_Table.Rows.Add(m_Table.NewRow())
                    ' Nothing is stored as DBNull, so the getter returns Nothing for it again.
                    m_Table.Rows(0)(aName) = If(value, DBNull.Value)
                End Set
            End Property

            ''' <summary>Title of the grid table (saved with the data).</summary>
            Public Property Title As String
                Get
                    ' TitleColumn adds the column when it is missing, so even reading Title
                    ' changes the table's schema.
                    Dim lColumn As DataColumn = m_Table.TitleColumn
                    ' Without a row, or with a null cell, the column default (empty text) is
                    ' returned, so Title never reads as Nothing.
                    If m_Table.Rows.Count = 0 OrElse m_Table.Rows(0).IsNull(lColumn) Then Return CStr(lColumn.DefaultValue)
                    Return CStr(m_Table.Rows(0)(lColumn))
                End Get
                Set(ByVal value As String)
                    Dim lColumn As DataColumn = m_Table.TitleColumn
                    ' Row 0 is created on demand; setting Nothing stores empty text, which matches
                    ' the getter's default.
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
                ' The base call comes first. The row-number column is added only to a table
                ' without columns, so a table that already has a layout keeps it unchanged.
                MyBase.BeginInit()
                If Me.Columns.Count = 0 Then
                    Dim lColumn As New DataColumn(ROW_INDEX_COLUMN_NAME, GetType(Integer))
                    lColumn.Caption = "#"
                    ' Attribute mapping writes the entry number as an XML attribute of each row
                    ' instead of as a child element.
                    lColumn.ColumnMapping = MappingType.Attribute
                    Me.Columns.Add(lColumn)
                End If
            End Sub

        End Class

        Partial Public Class TableInfosDataTable

            ''' <summary>The Title column (added when missing; default empty).</summary>
            Public ReadOnly Property TitleColumn As DataColumn
                Get
                    ' Created lazily with an empty-text default. Rows already in the table receive
                    ' that default in the new column, so Title reads as empty rather than DBNull.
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
