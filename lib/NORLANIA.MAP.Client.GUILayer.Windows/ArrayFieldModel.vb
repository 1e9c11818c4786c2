Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports NORLANIA.General.Common
Imports NORLANIA.General.Server.LateBindingComponents
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.OBIS
Imports NORLANIA.General.Client.GUILayer.Windows

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Grid model of an array field of a device description (an array of structures): one grid row
    ''' per array element, column 0 the entry number, one column per structure member. What each
    ''' column shows (object, attribute, type, unit, multiplicator, format) is kept in
    ''' GridData.ColumnInfos; derived models adapt columns and values through the overridable
    ''' CreateDataColumnAt, GetDataColumnValueAt and UpdateDataColumnValueAt.
    ''' </summary>
    Public Class ArrayFieldModel

        ''' <summary>
        ''' Raised by DisposeDataBinding with its suspend flag, before FillArrayItemTable replaces
        ''' or clears the grid data.
        ''' </summary>
        Public Event DataBindingDisposing As EventHandler(Of BooleanValueEventArgs)
        ''' <summary>
        ''' Raised by InitDataBinding with its resume flag, and with True at the end of
        ''' FillArrayItemTable, once the new GridData is in place.
        ''' </summary>
        Public Event DataBindingInitialized As EventHandler(Of BooleanValueEventArgs)

        ''' <summary>
        ''' Same text as ArrayFieldDataSet.ItemsDataTable.ROW_INDEX_COLUMN_NAME, so columns built
        ''' either way share the name.
        ''' </summary>
        Protected Const ENTRY_COLUMN_NAME As String = "Entry"
        ''' <summary>
        ''' TableInfos column created by InitArrayInfoTable with default "-1"; ProfileBufferModel
        ''' reads and writes it by the same literal name.
        ''' </summary>
        Private Const CAPTURE_PERIOD_COLUMN As String = "CapturePeriodInSeconds"
        Private Shared ReadOnly s_LogicalNamePattern As New Regex("^\s*(?<ln>\d+-\d+:\d+\.\d+\.\d+(\.\d+)?)\s*(;\s*(?<idx>-?\d+))?\s*$")

        Private ReadOnly m_OwnerWindow As IWin32Window
        ''' <summary>
        ''' InitDataBinding, and FillArrayItemTable without reformat, replace this with a new data
        ''' set rather than clearing it; code that holds the previous GridData keeps the old object.
        ''' </summary>
        Private m_GridData As ArrayFieldDataSet = Nothing
        Private m_ArrayField As DeviceDescriptionDataSet.FieldsRow = Nothing

        ''' <summary>
        ''' InitDataBinding is overridable and runs inside the base constructor, so a derived
        ''' override runs before the derived class's field initializers and constructor body. No
        ''' handler can be attached yet to receive the event it raises.
        ''' </summary>
        Public Sub New(ByVal aOwnerWindow As IWin32Window)
            m_OwnerWindow = aOwnerWindow
            InitDataBinding(Nothing, False)
        End Sub

#Region "Properties"

        ''' <summary>
        ''' Read when columns are created, by FillArrayItemTable and InitArrayItemTable, and by
        ''' UpdateAttributeWriteAccess. Changing it later does not alter the ReadOnly flag of
        ''' existing columns.
        ''' </summary>
        Public Property EditEnabled As Boolean = True
        Public Property SaveAsTextEnabled As Boolean = False
        Public Property ExportToExcelEnabled As Boolean = False
        ''' <summary>
        ''' Used as the first line of SaveTxtFile, as the workbook and sheet name in OpenWithExcel,
        ''' and as the splash caption; OpenXmlFile sets it from the file name.
        ''' </summary>
        Public Property GridTableTitle As String = String.Empty

        Public ReadOnly Property OwnerWindow As IWin32Window
            Get
                Return m_OwnerWindow
            End Get
        End Property

        Public ReadOnly Property GridData As ArrayFieldDataSet
            Get
                Return m_GridData
            End Get
        End Property

        ''' <summary>The array field shown; setting it rebuilds the grid.</summary>
        Public Overridable Property ArrayField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return m_ArrayField
            End Get
            Set(value As DeviceDescriptionDataSet.FieldsRow)
                ' Assigning Nothing only clears the reference and keeps the current grid; any
                ' other row rebuilds the grid with fresh column infos (aReformat False).
                m_ArrayField = value
                If Not IsNothing(value) Then
                    FillArrayItemTable(value, False)
                End If
            End Set
        End Property

        Protected Overridable ReadOnly Property DeviceModelID As String
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>True when a grid cell holds no value.</summary>
        Public ReadOnly Property IsNullDataPresent As Boolean
            Get
                ' Column 0, the entry number, is left out. The scan stops at the first DBNull, and
                ' an empty grid gives False.
                For Each lRow As DataRow In m_GridData.Items.Rows
                    For lIndex As Integer = 1 To m_GridData.Items.Columns.Count - 1
                        If lRow.IsNull(lIndex) Then
                            Return True
                        End If
                    Next
                Next
                Return False
            End Get
        End Property

#End Region

#Region "Column infos"

        ''' <summary>
        ''' An out-of-range index gives empty text, as does DBNull. aName must be a ColumnInfos
        ''' column, otherwise the row indexer throws.
        ''' </summary>
        Private Function GetInfo(ByVal aColumnIndex As Integer, ByVal aName As String) As String
            If aColumnIndex < 0 OrElse aColumnIndex >= m_GridData.ColumnInfos.Rows.Count Then
                Return String.Empty
            End If
            Dim lValue As Object = m_GridData.ColumnInfos.Rows(aColumnIndex)(aName)
            Return If(IsDBNull(lValue), String.Empty, CStr(lValue))
        End Function

        ''' <summary>
        ''' There is no range check here, so the index must name an existing ColumnInfos row.
        ''' Nothing is stored as empty text, and GetInfo reads it back as empty.
        ''' </summary>
        Private Sub SetInfo(ByVal aColumnIndex As Integer, ByVal aName As String, ByVal aValue As String)
            m_GridData.ColumnInfos.Rows(aColumnIndex)(aName) = If(aValue, String.Empty)
        End Sub

        ''' <summary>
        ''' Empty or unparseable text gives 0, so for the integer infos 0 also means unset;
        ''' GetColumnHeaderToolTipText relies on this for the attribute index.
        ''' </summary>
        Private Function GetIntegerInfo(ByVal aColumnIndex As Integer, ByVal aName As String) As Integer
            Dim lValue As Integer = 0
            Integer.TryParse(GetInfo(aColumnIndex, aName), NumberStyles.Integer, CultureInfo.InvariantCulture, lValue)
            Return lValue
        End Function

        Public Property GridColumnObjectLogicalName(ByVal aColumnIndex As Integer) As String
            Get
                Return GetInfo(aColumnIndex, ColumnInfoNames.ObjectLogicalName)
            End Get
            Set(value As String)
                SetInfo(aColumnIndex, ColumnInfoNames.ObjectLogicalName, value)
            End Set
        End Property

        Public Property GridColumnVisibleObjectLogicalName(ByVal aColumnIndex As Integer) As String
            Get
                Return GetInfo(aColumnIndex, ColumnInfoNames.VisibleObjectLogicalName)
            End Get
            Set(value As String)
                SetInfo(aColumnIndex, ColumnInfoNames.VisibleObjectLogicalName, value)
            End Set
        End Property

        ''' <summary>
        ''' The integer infos are kept as invariant text, and a value never set reads as 0 through
        ''' GetIntegerInfo.
        ''' </summary>
        Public Property GridColumnObjectClassId(ByVal aColumnIndex As Integer) As Integer
            Get
                Return GetIntegerInfo(aColumnIndex, ColumnInfoNames.ObjectClassId)
            End Get
            Set(value As Integer)
                SetInfo(aColumnIndex, ColumnInfoNames.ObjectClassId, value.ToString(CultureInfo.InvariantCulture))
            End Set
        End Property

        Public Property GridColumnObjectClassSubtypeId(ByVal aColumnIndex As Integer) As Integer
            Get
                Return GetIntegerInfo(aColumnIndex, ColumnInfoNames.ObjectClassSubtypeId)
            End Get
            Set(value As Integer)
                SetInfo(aColumnIndex, ColumnInfoNames.ObjectClassSubtypeId, value.ToString(CultureInfo.InvariantCulture))
            End Set
        End Property

        Public Property GridColumnAttributeIndex(ByVal aColumnIndex As Integer) As Integer
            Get
                Return GetIntegerInfo(aColumnIndex, ColumnInfoNames.AttributeIndex)
            End Get
            Set(value As Integer)
                SetInfo(aColumnIndex, ColumnInfoNames.AttributeIndex, value.ToString(CultureInfo.InvariantCulture))
            End Set
        End Property

        Public Property GridColumnDeviceSpecificAttributeReference(ByVal aColumnIndex As Integer) As Integer
            Get
                Return GetIntegerInfo(aColumnIndex, ColumnInfoNames.DeviceSpecificAttributeReference)
            End Get
            Set(value As Integer)
                SetInfo(aColumnIndex, ColumnInfoNames.DeviceSpecificAttributeReference, value.ToString(CultureInfo.InvariantCulture))
            End Set
        End Property

        ''' <summary>Cosem data type of the column as a number (text), empty when unknown.</summary>
        Public Property GridColumnFieldType(ByVal aColumnIndex As Integer) As String
            Get
                ' InitColumnInfo stores the integer value of the member's type enum here, as
                ' invariant text.
                Return GetInfo(aColumnIndex, ColumnInfoNames.FieldType)
            End Get
            Set(value As String)
                SetInfo(aColumnIndex, ColumnInfoNames.FieldType, value)
            End Set
        End Property

        ''' <summary>Unit of the column; Nothing when the field has none at all.</summary>
        Public Property GridColumnFieldUnit(ByVal aColumnIndex As Integer) As String
            Get
                ' Unlike the other infos, DBNull survives here as Nothing, so a field without a
                ' unit differs from one with empty text. CreateDataColumnAt treats both as no
                ' unit.
                If aColumnIndex < 0 OrElse aColumnIndex >= m_GridData.ColumnInfos.Rows.Count Then
                    Return Nothing
                End If
                Dim lValue As Object = m_GridData.ColumnInfos.Rows(aColumnIndex)(ColumnInfoNames.FieldUnit)
                Return If(IsDBNull(lValue), Nothing, CStr(lValue))
            End Get
            Set(value As String)
                m_GridData.ColumnInfos.Rows(aColumnIndex)(ColumnInfoNames.FieldUnit) = If(IsNothing(value), CObj(DBNull.Value), value)
            End Set
        End Property

        Public Property GridColumnFieldMultiplicator(ByVal aColumnIndex As Integer) As Double
            Get
                Dim lValue As Double = 1.0
                ' TryParse sets its output to 0 on failure, hence the reset: an empty or
                ' unparseable multiplicator reads as 1.0 and leaves values unscaled.
                If Not Double.TryParse(GetInfo(aColumnIndex, ColumnInfoNames.FieldMultiplicator), NumberStyles.Float, CultureInfo.InvariantCulture, lValue) Then
                    lValue = 1.0
                End If
                Return lValue
            End Get
            Set(value As Double)
                ' The round-trip format "R" lets a value such as 0.001 read back as exactly the
                ' same Double.
                SetInfo(aColumnIndex, ColumnInfoNames.FieldMultiplicator, value.ToString("R", CultureInfo.InvariantCulture))
            End Set
        End Property

        Public Property GridColumnFieldStructDataIndex(ByVal aColumnIndex As Integer) As Integer
            Get
                Return GetIntegerInfo(aColumnIndex, ColumnInfoNames.FieldStructDataIndex)
            End Get
            Set(value As Integer)
                SetInfo(aColumnIndex, ColumnInfoNames.FieldStructDataIndex, value.ToString(CultureInfo.InvariantCulture))
            End Set
        End Property

        ''' <summary>Type of the grid values of the column (Double for numbers, String otherwise).</summary>
        Public Property GridColumnDataType(ByVal aColumnIndex As Integer) As Type
            Get
                ' Stored as the type's FullName. Type.GetType resolves core types such as
                ' System.Double and System.Int32 from that name alone, and an empty or unresolved
                ' name falls back to String.
                Dim lName As String = GetInfo(aColumnIndex, ColumnInfoNames.DataType)
                If String.IsNullOrEmpty(lName) Then
                    Return GetType(String)
                End If
                Return If(Type.GetType(lName), GetType(String))
            End Get
            Set(value As Type)
                SetInfo(aColumnIndex, ColumnInfoNames.DataType, If(IsNothing(value), String.Empty, value.FullName))
            End Set
        End Property

        ''' <summary>.NET format of the column values ("F3" ...); empty for none.</summary>
        Public Property GridColumnFormat(ByVal aColumnIndex As Integer) As String
            Get
                Return GetInfo(aColumnIndex, ColumnInfoNames.Format)
            End Get
            Set(value As String)
                SetInfo(aColumnIndex, ColumnInfoNames.Format, value)
            End Set
        End Property

        ''' <summary>
        ''' Compares ordinally with the visible name, not the logical one. The attribute index is
        ''' compared as invariant integer text with the trimmed argument, so " 2 " matches 2 but
        ''' "02" does not. Returns the first matching column, or -1 when none matches.
        ''' </summary>
        Public Function GetColumnIndexByLogicalNameAndAttributeIndex(ByVal aLogicalName As String, ByVal aAttributeIndex As String) As Integer
            For lIndex As Integer = 0 To m_GridData.ColumnInfos.Rows.Count - 1
                If String.Equals(GridColumnVisibleObjectLogicalName(lIndex), aLogicalName) AndAlso String.Equals(GridColumnAttributeIndex(lIndex).ToString(CultureInfo.InvariantCulture), CStr(aAttributeIndex).Trim()) Then
                    Return lIndex
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' An out-of-range row or column gives empty text, as does DBNull. Other values are
        ''' formatted in the current culture, e.g. 1.5 as "1,5" under a comma-decimal culture.
        ''' </summary>
        Public Function GetDataFromRowAtColumnIndex(ByVal aRowIndex As Integer, ByVal aColumnIndex As Integer) As String
            If aRowIndex < 0 OrElse aRowIndex >= m_GridData.Items.Rows.Count OrElse aColumnIndex < 0 OrElse aColumnIndex >= m_GridData.Items.Columns.Count Then
                Return String.Empty
            End If
            Dim lValue As Object = m_GridData.Items.Rows(aRowIndex)(aColumnIndex)
            Return If(IsDBNull(lValue), String.Empty, Convert.ToString(lValue, CultureInfo.CurrentCulture))
        End Function

#End Region

#Region "Binding"

        ''' <summary>
        ''' Without an argument, the model's own GridData is set up. It only adds what is missing,
        ''' so it can run on new, loaded or already prepared data sets, and existing columns, rows
        ''' and values stay.
        ''' </summary>
        Public Overridable Sub InitArrayInfoTable(Optional ByVal aGridData As ArrayFieldDataSet = Nothing)
            Dim lGridData As ArrayFieldDataSet = If(aGridData, m_GridData)
            ' The capture period column is text with default "-1", so a TableInfos row created
            ' later reads as unknown until it is set.
            If Not lGridData.TableInfos.Columns.Contains(CAPTURE_PERIOD_COLUMN) Then
                Dim lColumn As New DataColumn(CAPTURE_PERIOD_COLUMN, GetType(String))
                lColumn.DefaultValue = "-1"
                lGridData.TableInfos.Columns.Add(lColumn)
            End If
            ' The column-info columns are built by the overridable InitArrayColumnInfoTable on a
            ' scratch data set, then those missing here are added, so a derived model's extra
            ' columns are added once to a new, loaded or re-used data set alike.
            Dim lOwn As ArrayFieldDataSet = m_GridData
            Dim lScratch As New ArrayFieldDataSet()
            m_GridData = lScratch
            ' Finally restores the model's data set even when an override of
            ' InitArrayColumnInfoTable throws, so the model is never left bound to the scratch
            ' set.
            Try
                InitArrayColumnInfoTable()
            Finally
                m_GridData = lOwn
            End Try
            ' A column of the same name that is already present, e.g. from a loaded file, is kept
            ' as it is. A new column is filled into existing ColumnInfos rows with the template's
            ' default.
            For Each lTemplate As DataColumn In lScratch.ColumnInfos.Columns
                If Not lGridData.ColumnInfos.Columns.Contains(lTemplate.ColumnName) Then
                    Dim lColumn As New DataColumn(lTemplate.ColumnName, lTemplate.DataType)
                    lColumn.ColumnMapping = lTemplate.ColumnMapping
                    lColumn.DefaultValue = lTemplate.DefaultValue
                    lGridData.ColumnInfos.Columns.Add(lColumn)
                    lColumn.AllowDBNull = lTemplate.AllowDBNull
                End If
            Next
            ' The scratch set serves only as a template for the column definitions.
            lScratch.Dispose()
        End Sub

        ''' <summary>
        ''' Adds the column-info columns (one per ColumnInfoNames member) to GridData.ColumnInfos;
        ''' derived models add their own after calling this. Returns the number of columns.
        ''' </summary>
        Public Overridable Function InitArrayColumnInfoTable() As Integer
            ' Adds one String column, mapped as an XML attribute, per name of ColumnInfoNames.All.
            ' Names already present are skipped, so repeated calls add nothing.
            For Each lName As String In ColumnInfoNames.All
                If Not GridData.ColumnInfos.Columns.Contains(lName) Then
                    Dim lColumn As New DataColumn(lName, GetType(String))
                    lColumn.ColumnMapping = MappingType.Attribute
                    ' FieldUnit gets no default, so new rows hold DBNull, which
                    ' GridColumnFieldUnit reads as no unit.
                    If lName <> ColumnInfoNames.FieldUnit Then
                        lColumn.DefaultValue = String.Empty
                    End If
                    GridData.ColumnInfos.Columns.Add(lColumn)
                End If
            Next
            ' The count includes columns added before this call, e.g. by a derived model.
            Return GridData.ColumnInfos.Columns.Count
        End Function

        ''' <summary>Name given to the grid's data set (GridData.DataSetName) when it is bound; empty keeps the default.</summary>
        Public Overridable Property ArrayFieldDataSetName As String = String.Empty

        ''' <summary>Binds the model to aGridData (or a new, empty data set).</summary>
        Public Overridable Sub InitDataBinding(Optional ByVal aGridData As ArrayFieldDataSet = Nothing, Optional ByVal aDoResumeLayout As Boolean = False)
            ' m_GridData is set first because InitArrayInfoTable saves and restores it around its
            ' scratch swap, and so event handlers see the new data set. A passed data set is used
            ' as it is, with its existing data untouched.
            m_GridData = If(aGridData, New ArrayFieldDataSet())
            InitArrayInfoTable(m_GridData)
            If Not String.IsNullOrEmpty(ArrayFieldDataSetName) Then
                m_GridData.DataSetName = ArrayFieldDataSetName
            End If
            RaiseEvent DataBindingInitialized(Me, New BooleanValueEventArgs(aDoResumeLayout))
        End Sub

        Public Overridable Sub DisposeDataBinding(Optional ByVal aDoSuspendLayout As Boolean = False)
            ' Changes no state itself; handlers learn that the current GridData is about to be
            ' replaced or cleared.
            RaiseEvent DataBindingDisposing(Me, New BooleanValueEventArgs(aDoSuspendLayout))
        End Sub

        ''' <summary>Visible names are the logical names unless a column carries its own caption.</summary>
        Public Sub UpdateGridColumnObjectVisibleNames()
            ' Only empty visible names are filled, so names set before are kept. Column 0 has an
            ' empty logical name and stays empty.
            For lIndex As Integer = 0 To m_GridData.ColumnInfos.Rows.Count - 1
                If String.IsNullOrEmpty(GridColumnVisibleObjectLogicalName(lIndex)) Then
                    GridColumnVisibleObjectLogicalName(lIndex) = GridColumnObjectLogicalName(lIndex)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds the grid from an array field: columns from its first element (re-using the column
        ''' infos when aReformat is set), then one row per element.
        ''' </summary>
        Public Sub FillArrayItemTable(ByVal aArrayField As DeviceDescriptionDataSet.FieldsRow, ByVal aReformat As Boolean)
            If IsNothing(aArrayField) Then
                Return
            End If
            ' Each child of the array field is one element and becomes one grid row.
            Dim lEntries() As DeviceDescriptionDataSet.FieldsRow = aArrayField.ChildFields
            ' Raised before GridData changes, so handlers still see the old data set.
            DisposeDataBinding(True)
            ' Without reformat, a new data set gets fresh column infos. With reformat, the
            ' ColumnInfos rows stay and only Items is emptied, so those rows must still match the
            ' members of the first element; GridColumnDataType of a missing row falls back to
            ' String.
            If Not aReformat Then
                Dim lNew As New ArrayFieldDataSet()
                m_GridData = lNew
                InitArrayInfoTable(lNew)
            Else
                m_GridData.Items.Clear()
                m_GridData.Items.Columns.Clear()
            End If

            ' Column 0: entry number.
            If Not aReformat Then
                ' The column 0 info has an empty visible name and Integer type. It is added first
                ' so that ColumnInfos row i describes Items column i.
                Dim lInfo As DataRow = m_GridData.ColumnInfos.AddColumnInfosRow()
                GridColumnVisibleObjectLogicalName(0) = String.Empty
                GridColumnDataType(0) = GetType(Integer)
            End If
            ' Created in both modes because Columns.Clear removed it on reformat; it is read-only
            ' since it only numbers the elements.
            Dim lEntryColumn As New DataColumn(ENTRY_COLUMN_NAME, GetType(Integer))
            lEntryColumn.Caption = "#"
            lEntryColumn.ReadOnly = True
            m_GridData.Items.Columns.Add(lEntryColumn)

            Dim lTemplate() As DeviceDescriptionDataSet.FieldsRow = Nothing
            ' The first element decides the columns; an empty array leaves only the entry column.
            If lEntries.Length > 0 Then
                lTemplate = MembersOf(lEntries(0))
            Else
                lTemplate = New DeviceDescriptionDataSet.FieldsRow() {}
            End If
            For lIndex As Integer = 0 To lTemplate.Length - 1
                Dim lColumnIndex As Integer = lIndex + 1
                ' Each new info row gets index lColumnIndex, since row 0 was added first.
                If Not aReformat Then
                    m_GridData.ColumnInfos.AddColumnInfosRow()
                    InitColumnInfo(lColumnIndex, lTemplate(lIndex), lIndex)
                End If
                Dim lColumn As DataColumn = CreateDataColumnAt(lColumnIndex, lTemplate(lIndex), Not EditEnabled)
                ' Names from the base CreateDataColumnAt ("C1", "C2" ...) are unique. A column
                ' whose name already exists is not added, and the value loop below is bounded by
                ' the Items column count.
                If Not m_GridData.Items.Columns.Contains(lColumn.ColumnName) Then
                    ' A derived model may change the column's data type in its column info after
                    ' the base created the column (e.g. to text for a special format).
                    If lColumn.DataType IsNot GridColumnDataType(lColumnIndex) AndAlso Not String.IsNullOrEmpty(GetInfo(lColumnIndex, ColumnInfoNames.DataType)) Then
                        ' Changing DataType works here because the column is not yet in a table
                        ' that holds data.
                        lColumn.DataType = GridColumnDataType(lColumnIndex)
                    End If
                    m_GridData.Items.Columns.Add(lColumn)
                End If
            Next
            ' Runs after the columns are created, so captions come from the names InitColumnInfo
            ' set; in reformat mode, the kept infos decide.
            UpdateGridColumnObjectVisibleNames()

            ' BeginLoadData suspends notifications, index upkeep and constraints for the bulk
            ' load. EndLoadData in Finally restores them even when a value hook throws.
            m_GridData.Items.BeginLoadData()
            Try
                Dim lPreviousMembers() As DeviceDescriptionDataSet.FieldsRow = Nothing
                Dim lPreviousValues() As Object = Nothing
                For lEntry As Integer = 0 To lEntries.Length - 1
                    Dim lMembers() As DeviceDescriptionDataSet.FieldsRow = MembersOf(lEntries(lEntry))
                    ' One slot per Items column. Slot 0 is the 1-based element number, so the
                    ' third element gets 3, and a skipped element leaves a gap (rows 1, 3).
                    Dim lValues(m_GridData.Items.Columns.Count - 1) As Object
                    lValues(0) = lEntry + 1
                    ' Declared with an initializer inside the loop, so it restarts as False for
                    ' each element. Any member that sets it drops the whole row, though the
                    ' remaining members are still processed.
                    Dim lSkip As Boolean = False
                    ' Members beyond the columns are ignored; with fewer members, the remaining
                    ' slots stay Nothing.
                    For lIndex As Integer = 0 To Math.Min(lMembers.Length, lValues.Length - 1) - 1
                        Dim lColumnIndex As Integer = lIndex + 1
                        ' The previous element's member at the same position, or Nothing for the
                        ' first element or when the previous element had fewer members.
                        Dim lPreviousField As DeviceDescriptionDataSet.FieldsRow = If(IsNothing(lPreviousMembers) OrElse lIndex >= lPreviousMembers.Length, Nothing, lPreviousMembers(lIndex))
                        ' The previous slot holds the value after conversion (DBNull for none). It
                        ' is taken even from a skipped element, because lPreviousValues is kept
                        ' regardless of skipping.
                        Dim lPreviousValue As Object = If(IsNothing(lPreviousValues), Nothing, lPreviousValues(lColumnIndex))
                        ' The hooks run in this order: get the raw value, let
                        ' UpdateDataColumnValueAt round or replace it, then convert it to the
                        ' column type. Nothing becomes DBNull.
                        Dim lValue As Object = GetDataColumnValueAt(lColumnIndex, lMembers(lIndex), lSkip, lPreviousField, lPreviousValue, False)
                        UpdateDataColumnValueAt(lColumnIndex, lValue, lSkip)
                        lValues(lColumnIndex) = If(IsNothing(lValue), CObj(DBNull.Value), ConvertToColumn(lValue, m_GridData.Items.Columns(lColumnIndex).DataType))
                    Next
                    If Not lSkip Then
                        ' Items has no primary key, so LoadDataRow always appends a new row,
                        ' accepted at once (Unchanged).
                        m_GridData.Items.LoadDataRow(lValues, True)
                    End If
                    lPreviousMembers = lMembers
                    lPreviousValues = lValues
                Next
            Finally
                m_GridData.Items.EndLoadData()
            End Try
            ' Raised with True so that handlers resume layout after the rebuild.
            RaiseEvent DataBindingInitialized(Me, New BooleanValueEventArgs(True))
        End Sub

        Private Shared Function MembersOf(ByVal aEntry As DeviceDescriptionDataSet.FieldsRow) As DeviceDescriptionDataSet.FieldsRow()
            ' A member-less element counts as a single member, itself, so an array of plain values
            ' yields one data column.
            Dim lChildren() As DeviceDescriptionDataSet.FieldsRow = aEntry.ChildFields
            If IsNothing(lChildren) OrElse lChildren.Length = 0 Then
                Return New DeviceDescriptionDataSet.FieldsRow() {aEntry}
            End If
            Return lChildren
        End Function

        Private Shared Function ConvertToColumn(ByVal aValue As Object, ByVal aType As Type) As Object
            ' Text columns get current-culture text, e.g. 123.45 becomes "123,45" under a
            ' comma-decimal culture.
            If aType Is GetType(String) Then
                Return Convert.ToString(aValue, CultureInfo.CurrentCulture)
            End If
            ' Other types convert invariantly. A failed conversion, such as unparseable text into
            ' a Double column, gives DBNull instead of an exception.
            Try
                Return Convert.ChangeType(aValue, aType, CultureInfo.InvariantCulture)
            Catch ex As Exception
                Return DBNull.Value
            End Try
        End Function

        ''' <summary>Fills the column infos of a structure member: object, attribute, type, unit, multiplicator.</summary>
        Private Sub InitColumnInfo(ByVal aColumnIndex As Integer, ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aStructIndex As Integer)
            Dim lName As String = If(aField.IsFieldNameNull(), String.Empty, aField.FieldName)
            Dim lMatch As Match = s_LogicalNamePattern.Match(lName)
            If lMatch.Success Then
                GridColumnObjectLogicalName(aColumnIndex) = lMatch.Groups("ln").Value
                GridColumnVisibleObjectLogicalName(aColumnIndex) = lMatch.Groups("ln").Value
                If lMatch.Groups("idx").Success Then
                    GridColumnAttributeIndex(aColumnIndex) = Integer.Parse(lMatch.Groups("idx").Value, CultureInfo.InvariantCulture)
                    GridColumnDeviceSpecificAttributeReference(aColumnIndex) = GridColumnAttributeIndex(aColumnIndex)
                End If
                Dim lObject As DeviceDescriptionDataSet.ObjectsRow = FindObject(aField, lMatch.Groups("ln").Value)
                If Not IsNothing(lObject) Then
                    GridColumnObjectClassId(aColumnIndex) = lObject.ClassID
                    GridColumnObjectClassSubtypeId(aColumnIndex) = lObject.ClassSubtypeID
                End If
            Else
                GridColumnObjectLogicalName(aColumnIndex) = lName
                GridColumnVisibleObjectLogicalName(aColumnIndex) = lName
            End If
            ' Stores the enum's integer value as invariant text.
            GridColumnFieldType(aColumnIndex) = CInt(aField.FieldTypeValue).ToString(CultureInfo.InvariantCulture)
            ' The unit stays Nothing when the field has none, and a missing multiplicator counts
            ' as 1.0.
            GridColumnFieldUnit(aColumnIndex) = If(aField.IsNull("FieldUnit"), Nothing, aField.FieldUnit)
            GridColumnFieldMultiplicator(aColumnIndex) = If(aField.IsNull("FieldMultiplicator"), 1.0, aField.FieldMultiplicator)
            GridColumnFieldStructDataIndex(aColumnIndex) = aStructIndex
            If IsNumeric(aField.FieldTypeValue) Then
                GridColumnDataType(aColumnIndex) = GetType(Double)
                ' The decimals come from the multiplicator: 0.01 gives -Floor(Log10 0.01) = 2, so
                ' the format is "F2". A multiplicator of 1 or 10 gives 0 or less, which is clamped
                ' to 0, so the format is "F0".
                Dim lDecimals As Integer = CInt(Math.Max(0, -Math.Floor(Math.Log10(GridColumnFieldMultiplicator(aColumnIndex)))))
                GridColumnFormat(aColumnIndex) = "F" & lDecimals.ToString(CultureInfo.InvariantCulture)
            Else
                ' Every non-numeric type, date-times included, becomes a text column.
                GridColumnDataType(aColumnIndex) = GetType(String)
            End If
        End Sub

        Private Shared Function FindObject(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aLogicalName As String) As DeviceDescriptionDataSet.ObjectsRow
            ' Looks in the Objects table of the field's own data set; if there is no such table,
            ' the result is Nothing and the class ids stay unset.
            Dim lTable As DataTable = aField.Table.DataSet.Tables("Objects")
            If IsNothing(lTable) Then
                Return Nothing
            End If
            For Each lRow As DeviceDescriptionDataSet.ObjectsRow In lTable.Rows
                If lRow.RowState <> DataRowState.Deleted AndAlso String.Equals(lRow.ObjectLogicalName, aLogicalName) Then
                    Return lRow
                End If
            Next
            Return Nothing
        End Function

        Protected Shared Function IsNumeric(ByVal aType As CosemTypes.CosemDataTypes) As Boolean
            ' Ten integer and float types count as numeric and get Double columns; every other
            ' type returns False.
            Select Case aType
                Case CosemTypes.CosemDataTypes.int_32, CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED,
                     CosemTypes.CosemDataTypes.int_8, CosemTypes.CosemDataTypes.int_16, CosemTypes.CosemDataTypes.UNSIGNED,
                     CosemTypes.CosemDataTypes.LONG_UNSIGNED, CosemTypes.CosemDataTypes.long64, CosemTypes.CosemDataTypes.LONG64_UNSIGNED,
                     CosemTypes.CosemDataTypes.float32, CosemTypes.CosemDataTypes.float64
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>The grid column of a structure member; its name is unique, its caption the visible name and unit.</summary>
        Public Overridable Function CreateDataColumnAt(ByVal aDataColumnIndex As Integer, ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow, ByVal aIsReadOnly As Boolean) As DataColumn
            ' Named C plus the index ("C3" for column 3) and typed from the column info, so
            ' InitColumnInfo or a derived model must set the type first.
            Dim lColumn As New DataColumn(String.Format(CultureInfo.InvariantCulture, "C{0}", aDataColumnIndex), GridColumnDataType(aDataColumnIndex))
            lColumn.ReadOnly = aIsReadOnly
            Dim lCaption As String = GridColumnVisibleObjectLogicalName(aDataColumnIndex)
            ' Falls back to the member's field name when no visible name is set, as with the infos
            ' that InitArrayItemTable leaves empty.
            If String.IsNullOrEmpty(lCaption) AndAlso Not IsNothing(aColumnField) AndAlso Not aColumnField.IsFieldNameNull() Then
                lCaption = aColumnField.FieldName
            End If
            Dim lUnit As String = GridColumnFieldUnit(aDataColumnIndex)
            If Not String.IsNullOrEmpty(lUnit) AndAlso lUnit <> "-" Then
                lCaption = String.Format("{0} [{1}]", lCaption, lUnit)
            End If
            lColumn.Caption = lCaption
            Return lColumn
        End Function

        ''' <summary>Value of a structure member for the grid: numbers scaled by the multiplicator, other types as text.</summary>
        Public Overridable Function GetDataColumnValueAt(ByVal aDataColumnIndex As Integer,
                                                         ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow,
                                                         ByRef aSkipEntry As Boolean,
                                                         Optional ByVal aColumnFieldOfPreviousRow As DeviceDescriptionDataSet.FieldsRow = Nothing,
                                                         Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing,
                                                         Optional ByRef aIsValueFormated As Boolean = False) As Object
            ' A missing field or value gives Nothing, which FillArrayItemTable stores as DBNull.
            If IsNothing(aColumnField) OrElse aColumnField.IsFieldValueNull() Then
                Return Nothing
            End If
            Dim lText As String = aColumnField.FieldValue
            ' Double columns parse invariantly and scale: "12345" with multiplicator 0.01 gives
            ' 123.45. Text that does not parse is returned unchanged and may end up as DBNull in
            ' ConvertToColumn.
            If GridColumnDataType(aDataColumnIndex) Is GetType(Double) Then
                Dim lNumber As Double
                If Double.TryParse(lText, NumberStyles.Float, CultureInfo.InvariantCulture, lNumber) Then
                    Return lNumber * GridColumnFieldMultiplicator(aDataColumnIndex)
                End If
            End If
            Return lText
        End Function

        Protected Overridable Sub UpdateDataColumnValueAt(ByVal aDataColumnIndex As Integer, ByRef aDataColumnValue As Object, ByRef aSkipEntry As Boolean)
            If IsNothing(aDataColumnValue) Then
                Return
            End If
            Dim lFormat As String = GridColumnFormat(aDataColumnIndex)
            ' Only Double values of Double columns that have a format are rounded, to the format's
            ' decimals, so with "F2" 123.4500001 becomes 123.45. Math.Round accepts at most 15
            ' digits, hence the cap.
            If Not String.IsNullOrEmpty(lFormat) AndAlso TypeOf aDataColumnValue Is Double AndAlso GridColumnDataType(aDataColumnIndex) Is GetType(Double) Then
                aDataColumnValue = Math.Round(CDbl(aDataColumnValue), Math.Min(15, FormatDecimals(lFormat)))
            End If
        End Sub

        Private Shared Function FormatDecimals(ByVal aFormat As String) As Integer
            Dim lDecimals As Integer = 0
            ' "F3" gives 3. A one-letter format, or one whose rest is not an integer such as
            ' "0.00", gives 15, which leaves doubles practically unrounded.
            If aFormat.Length > 1 AndAlso Integer.TryParse(aFormat.Substring(1), lDecimals) Then
                Return lDecimals
            End If
            Return 15
        End Function

        ''' <summary>The attribute holding scaler and unit of a value attribute; Nothing here.</summary>
        Protected Overridable Function GetDataColumnUnitScalerAttribute(ByVal aValueAttribute As DeviceDescriptionDataSet.AttributesRow) As DeviceDescriptionDataSet.AttributesRow
            Return Nothing
        End Function

#End Region

#Region "Files and export"

        Public Overridable Sub OpenXmlFile(ByVal aFileName As String, Optional ByVal aBundleDataSetIndex As Integer = -1)
            ' The file's schema and data go into a new data set; InitDataBinding then adds any
            ' missing columns and raises DataBindingInitialized with True.
            Dim lData As New ArrayFieldDataSet()
            lData.ReadXml(aFileName, XmlReadMode.ReadSchema)
            InitDataBinding(lData, True)
            ' The title is the file name without folder and extension, e.g. "Profile.xml" becomes
            ' "Profile".
            GridTableTitle = Path.GetFileNameWithoutExtension(aFileName)
        End Sub

        Public Overridable Sub SaveXmlFile(ByVal aFileName As String)
            ' The schema is written with the data so that OpenXmlFile can read the column types
            ' back; ColumnInfos values appear as XML attributes.
            m_GridData.WriteXml(aFileName, XmlWriteMode.WriteSchema)
        End Sub

        ''' <summary>Writes the title and the grid as tab-separated text (captions first).</summary>
        Public Overridable Sub SaveTxtFile(ByVal aFileName As String)
            ' An existing file is overwritten. The layout is the title, an empty line, the caption
            ' line, then one line per row.
            Using lWriter As New StreamWriter(aFileName, False)
                lWriter.WriteLine(GridTableTitle)
                lWriter.WriteLine()
                WriteGridAsText(lWriter)
            End Using
        End Sub

        Public Sub WriteGridAsText(ByVal aWriter As TextWriter)
            Dim lColumns As DataColumnCollection = m_GridData.Items.Columns
            ' The caption line includes column 0 (caption "#"); fields are separated by tabs.
            aWriter.WriteLine(String.Join(vbTab, lColumns.Cast(Of DataColumn)().Select(Function(c) c.Caption)))
            For Each lRow As DataRow In m_GridData.Items.Rows
                ' DBNull becomes an empty field; other values use the current culture, as the grid
                ' text does elsewhere.
                aWriter.WriteLine(String.Join(vbTab, lRow.ItemArray.Select(Function(v) If(IsDBNull(v), String.Empty, Convert.ToString(v, CultureInfo.CurrentCulture)))))
            Next
        End Sub

        ''' <summary>Whether a column needs a second header cell (the full caption) in the spreadsheet.</summary>
        Protected Overridable Function IsExcelSecondCellValueRequired(ByVal aDataColumnIndex As Integer) As Boolean
            ' True for any non-empty unit, including "-", although CreateDataColumnAt leaves "-"
            ' out of the caption.
            Return Not String.IsNullOrEmpty(GridColumnFieldUnit(aDataColumnIndex))
        End Function

        ''' <summary>Writes the grid to a new workbook (sheet named after the grid table) through ExportExcelData.</summary>
        Public Overridable Sub OpenWithExcel(ByVal aOwner As IWin32Window, Optional ByVal aDefaultWorkbookName As String = Nothing)
            ' The proxy is disposed when the Using block ends, after the workbook has been made
            ' visible.
            Using lExcel As IExcelProxy = New ExcelProxyClass()
                lExcel.Visible = False
                ' The workbook is named after aDefaultWorkbookName, or after the grid title when
                ' that argument is empty.
                lExcel.NewWorkbook(If(String.IsNullOrEmpty(aDefaultWorkbookName), GridTableTitle, aDefaultWorkbookName))
                ' Sheet indexes are 1-based, and the first sheet is renamed only when a title
                ' exists.
                lExcel.ActiveWorksheetIndex = 1
                If Not String.IsNullOrEmpty(GridTableTitle) Then
                    lExcel.ChangeActiveWorksheetName(GridTableTitle)
                End If
                ExportExcelData(aOwner, lExcel, 0)
                lExcel.Visible = True
            End Using
        End Sub

        ''' <summary>
        ''' Writes the grid into the active sheet from row 1 + rowOffset: captions, units where
        ''' required, then the rows (column 0, the entry number, left out). Returns the last
        ''' sheet row written.
        ''' </summary>
        Public Overridable Function ExportExcelData(ByVal aOwner As IWin32Window, ByVal aExcelApplication As IExcelProxy, ByVal rowOffset As Integer) As Integer
            Dim lColumns As DataColumnCollection = m_GridData.Items.Columns
            Dim lRows As DataRowCollection = m_GridData.Items.Rows
            Dim lHasSecondRow As Boolean = False
            ' Grid column n goes to sheet column n because column 0, the entry number, is skipped.
            For lColumn As Integer = 1 To lColumns.Count - 1
                aExcelApplication.ActiveWorksheetCell(1 + rowOffset, lColumn) = lColumns(lColumn).Caption
                If IsExcelSecondCellValueRequired(lColumn) Then
                    aExcelApplication.ActiveWorksheetCell(2 + rowOffset, lColumn) = GridColumnFieldUnit(lColumn)
                    lHasSecondRow = True
                End If
            Next
            ' Data starts below the captions, or below the unit row when any column has a unit;
            ' with offset 0, that is sheet row 2 or 3.
            Dim lFirstRow As Integer = rowOffset + If(lHasSecondRow, 3, 2)
            For lRow As Integer = 0 To lRows.Count - 1
                For lColumn As Integer = 1 To lColumns.Count - 1
                    aExcelApplication.ActiveWorksheetCell(lFirstRow + lRow, lColumn) = lRows(lRow)(lColumn)
                Next
            Next
            aExcelApplication.AutofitAllActiveColumns()
            ' With units and 10 rows, the last row is 3 + 10 - 1 = 12. An empty grid returns the
            ' row just before the first data row.
            Return lFirstRow + lRows.Count - 1
        End Function

#End Region

#Region "Tool tips"

        Public Overridable Function GetColumnHeaderToolTipText(ByVal aColumnIndex As Integer) As String
            Dim lText As String = GridColumnObjectLogicalName(aColumnIndex)
            If GridColumnAttributeIndex(aColumnIndex) <> 0 Then
                lText = String.Format(CultureInfo.InvariantCulture, "{0};{1}", lText, GridColumnAttributeIndex(aColumnIndex))
            End If
            Return lText
        End Function

        Public Overridable Function GetCellToolTipText(ByVal aRowIndex As Integer, ByVal aColumnIndex As Integer, ByVal aContent As String) As String
            ' There is no cell tool tip here; derived models override this.
            Return Nothing
        End Function

        Public Overridable Function GetCellToolTipText(ByVal aRowIndex As Integer, ByVal aColumnIndex As Integer, ByVal aContent As String, ByVal aColumnHeaderObis As String, ByVal aDependentColumnHeaderObis As String) As String
            ' Forwards without the header names, so overriding the three-argument overload covers
            ' both.
            Return GetCellToolTipText(aRowIndex, aColumnIndex, aContent)
        End Function

#End Region

        ' The readable object name of a grid column (added by helper emerg for the load profile
        ' analysis export, which writes it as the column header).

        Private Const OBJECT_VISIBLE_NAME As String = "ObjectVisibleName"

        ''' <summary>
        ''' The readable name of the column's object: the one set for the column, else the
        ''' description of its (visible) logical name.
        ''' </summary>
        Public Property GridColumnObjectVisibleName(ByVal aColumnIndex As Integer) As String
            Get
                Dim lInfos As DataTable = GridData.ColumnInfos
                ' An out-of-range index gives empty text. A stored empty name counts as unset and
                ' falls back to the description.
                If aColumnIndex < 0 OrElse aColumnIndex >= lInfos.Rows.Count Then Return String.Empty
                If lInfos.Columns.Contains(OBJECT_VISIBLE_NAME) AndAlso Not lInfos.Rows(aColumnIndex).IsNull(OBJECT_VISIBLE_NAME) Then
                    Dim lName As String = CStr(lInfos.Rows(aColumnIndex)(OBJECT_VISIBLE_NAME))
                    If lName.Length > 0 Then Return lName
                End If
                ' The description is looked up from the visible logical name and the attribute
                ' index, which is 0 when unset.
                Return LogicalNamesUtility.GetDescription(GridColumnVisibleObjectLogicalName(aColumnIndex), GridColumnAttributeIndex(aColumnIndex))
            End Get
            Set(value As String)
                Dim lInfos As DataTable = GridData.ColumnInfos
                ' An out-of-range index is ignored here, unlike in SetInfo, which throws for it.
                If aColumnIndex < 0 OrElse aColumnIndex >= lInfos.Rows.Count Then Return
                ' Neither ColumnInfoNames nor InitArrayColumnInfoTable creates this column, so it
                ' is added on first use. Rows that exist at that point hold DBNull in it, and
                ' their getter falls back to the description.
                If Not lInfos.Columns.Contains(OBJECT_VISIBLE_NAME) Then lInfos.Columns.Add(OBJECT_VISIBLE_NAME, GetType(String))
                lInfos.Rows(aColumnIndex)(OBJECT_VISIBLE_NAME) = If(value, String.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Members of the array-field model that derived models building their own column layout use:
        ''' write access of the shown attribute, the parsing direction of the array items, an own
        ''' column set-up (InitArrayItemTable) and the cell formats of a spreadsheet export.
        ''' </summary>

        ''' <summary>Order in which the items of the array are read: first in first out, or the reverse.</summary>
        Public Enum ItemsParsingDirections
            FIFO
            LIFO
        End Enum

        Private m_IsAttributeWritable As Boolean = True

        ''' <summary>Whether the grid may be saved to a file.</summary>
        Public Property SaveAsEnabled As Boolean = True

        Public Property ArrayFieldParsingDirection As ItemsParsingDirections = ItemsParsingDirections.FIFO

        ''' <summary>Whether the attribute shown may be written; derived models decide in UpdateAttributeWriteAccess.</summary>
        Protected Property IsAttributeWritable As Boolean
            Get
                ' Recomputed on every read, in the base from EditEnabled, so a value given to the
                ' setter lasts only until the next read unless an override keeps it.
                UpdateAttributeWriteAccess()
                Return m_IsAttributeWritable
            End Get
            Set(value As Boolean)
                m_IsAttributeWritable = value
            End Set
        End Property

        ''' <summary>Sets IsAttributeWritable; here editing decides.</summary>
        Protected Overridable Sub UpdateAttributeWriteAccess()
            m_IsAttributeWritable = EditEnabled
        End Sub

        ''' <summary>
        ''' Creates the grid columns of a derived model's own layout (column 0, the entry number,
        ''' included); returns the number of items of one array element. Here: one column per
        ''' member of the first element.
        ''' </summary>
        Public Overridable Function InitArrayItemTable() As Integer
            ' With no array or no elements, nothing is added and 0 is returned.
            If IsNothing(ArrayField) OrElse ArrayField.ChildFields.Length = 0 Then
                Return 0
            End If
            ' Unlike FillArrayItemTable, this uses the first element's children directly and does
            ' not call InitColumnInfo. The new info rows therefore keep their defaults: String
            ' columns captioned with the member field names, with no unit.
            Dim lMembers() As DeviceDescriptionDataSet.FieldsRow = ArrayField.ChildFields(0).ChildFields
            GridData.ColumnInfos.AddColumnInfosRow()
            GridColumnDataType(0) = GetType(Integer)
            ' Adds to the current GridData without clearing it, so the tables are expected to be
            ' empty when this runs.
            GridData.Items.Columns.Add(New DataColumn(ENTRY_COLUMN_NAME, GetType(Integer)))
            For lIndex As Integer = 0 To lMembers.Length - 1
                GridData.ColumnInfos.AddColumnInfosRow()
                ' A column is read-only when editing is off or the attribute is not writable;
                ' reading IsAttributeWritable runs UpdateAttributeWriteAccess.
                Dim lColumn As DataColumn = CreateDataColumnAt(lIndex + 1, lMembers(lIndex), Not EditEnabled OrElse Not IsAttributeWritable)
                If Not GridData.Items.Columns.Contains(lColumn.ColumnName) Then
                    GridData.Items.Columns.Add(lColumn)
                End If
            Next
            Return lMembers.Length
        End Function

        ''' <summary>Progress window of an export of aMaximum steps, over aOwner.</summary>
        Protected Function CreateSplash(ByVal aOwner As IWin32Window, ByVal aMaximum As Integer) As PercentageProgressSplash
            ' Math.Max keeps the maximum at least 1, so an export of zero steps still has a valid
            ' range.
            Return New PercentageProgressSplash(aOwner, GridTableTitle, 0, Math.Max(1, aMaximum), True, False, 1)
        End Function

        ''' <summary>Horizontal alignment of a column in the spreadsheet: numbers right, text left.</summary>
        Protected Overridable Function GetExcelHorizontalAlignmentFormat(ByVal aDataColumnIndex As Integer) As IExcelProxy.XlHAlign
            ' Only String columns count as text; the Integer entry column and Double columns align
            ' right.
            If GridColumnDataType(aDataColumnIndex) Is GetType(String) Then
                Return IExcelProxy.XlHAlign.xlHAlignLeft
            End If
            Return IExcelProxy.XlHAlign.xlHAlignRight
        End Function

        ''' <summary>
        ''' Number format of a column in the spreadsheet: text ("@") for text columns, else the
        ''' decimals of the column format ("0.00" for "F2"), "General" when the values are not all numbers.
        ''' </summary>
        Protected Overridable Function GetExcelNumberFormat(ByVal aDataColumnIndex As Integer, ByVal aValues As Object(,)) As String
            If GridColumnDataType(aDataColumnIndex) Is GetType(String) Then
                Return "@"
            End If
            If Not IsNothing(aValues) Then
                ' Primitive numbers and strings are IConvertible, so only another object, such as
                ' a byte array, switches the column to General.
                For Each lValue As Object In aValues
                    If Not IsNothing(lValue) AndAlso Not IsDBNull(lValue) AndAlso Not TypeOf lValue Is IConvertible Then
                        Return "General"
                    End If
                Next
            End If
            Dim lFormat As String = GridColumnFormat(aDataColumnIndex)
            Dim lDecimals As Integer = 0
            ' "F3" gives "0.000". "F0", or a format whose rest is not an integer, gives "0", and
            ' no format at all gives "General".
            If lFormat.Length > 1 AndAlso Integer.TryParse(lFormat.Substring(1), NumberStyles.Integer, CultureInfo.InvariantCulture, lDecimals) AndAlso lDecimals > 0 Then
                Return "0." & New String("0"c, lDecimals)
            End If
            Return If(String.IsNullOrEmpty(lFormat), "General", "0")
        End Function

        ''' <summary>A grid cell as the spreadsheet should hold it: empty for no value, the text otherwise.</summary>
        Protected Overridable Function GetExcelFormattedCellValue(ByVal aDataType As CosemDataType, ByVal aValue As Object) As Object
            ' aDataType is not consulted here. Values become current-culture text, and missing
            ' ones become empty text.
            If IsNothing(aValue) OrElse IsDBNull(aValue) Then
                Return String.Empty
            End If
            Return Convert.ToString(aValue, CultureInfo.CurrentCulture)
        End Function

    End Class

    ''' <summary>
    ''' ArrayFieldModel of a profile buffer: the range it was read for, the capture period and the
    ''' handling of entries with invalid time stamps.
    ''' </summary>
    Public Class ProfileBufferModel
        Inherits ArrayFieldModel

        Public Sub New(ByVal aOwnerWindow As IWin32Window)
            MyBase.New(aOwnerWindow)
        End Sub

        ''' <summary>Entries whose time stamp is invalid are left out of the grid.</summary>
        Public Property SkipEntryByInvalidTimeStamp As Boolean = False

        ''' <summary>Read entries that the device sent compacted (null values) are completed from the previous entry.</summary>
        Public Property CompactReadDataRecoveryEnabled As Boolean = False

        Public Property GridTableBufferSelector1FromVisibleValue As String = String.Empty
        Public Property GridTableBufferSelector1ToVisibleValue As String = String.Empty

        ''' <summary>Capture period of the buffer in seconds; -1 when unknown.</summary>
        Public Property GridTableCapturePeriodInSeconds As Integer
            Get
                ' A missing row or column reads as -1. A stored value that is not an integer reads
                ' as 0, because TryParse resets its output on failure.
                If GridData.TableInfos.Rows.Count = 0 OrElse Not GridData.TableInfos.Columns.Contains("CapturePeriodInSeconds") Then
                    Return -1
                End If
                Dim lValue As Integer = -1
                Integer.TryParse(CStr(GridData.TableInfos.Rows(0)("CapturePeriodInSeconds")), lValue)
                Return lValue
            End Get
            Set(value As Integer)
                ' Row 0 is created when missing. The column must already exist, as
                ' InitArrayInfoTable ensures, and the value is stored as invariant text, e.g. 900
                ' as "900".
                If GridData.TableInfos.Rows.Count = 0 Then
                    GridData.TableInfos.Rows.Add(GridData.TableInfos.NewRow())
                End If
                GridData.TableInfos.Rows(0)("CapturePeriodInSeconds") = value.ToString(CultureInfo.InvariantCulture)
            End Set
        End Property

        Public Overrides Function GetDataColumnValueAt(ByVal aDataColumnIndex As Integer,
                                                       ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow,
                                                       ByRef aSkipEntry As Boolean,
                                                       Optional ByVal aColumnFieldOfPreviousRow As DeviceDescriptionDataSet.FieldsRow = Nothing,
                                                       Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing,
                                                       Optional ByRef aIsValueFormated As Boolean = False) As Object
            ' The base value comes first: scaled, or Nothing for a missing value.
            Dim lValue As Object = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow, aIsValueFormated)
            ' With compact recovery, a missing value takes the previous element's converted slot
            ' value unless that is DBNull too. Since each row's slot feeds the next, a recovered
            ' value repeats down consecutive gaps.
            If IsNothing(lValue) AndAlso CompactReadDataRecoveryEnabled AndAlso Not IsNothing(aDataColumnValueOfPreviousRow) AndAlso Not IsDBNull(aDataColumnValueOfPreviousRow) Then
                lValue = aDataColumnValueOfPreviousRow
            End If
            ' Time-stamp members are checked after recovery, so a gap filled from the previous
            ' element is not skipped. Empty text, or text starting with FFFF in any case, sets
            ' aSkipEntry and drops the whole element's row.
            If SkipEntryByInvalidTimeStamp AndAlso Not IsNothing(aColumnField) AndAlso aColumnField.FieldTypeValue = CosemTypes.CosemDataTypes.DATE_TIME Then
                Dim lText As String = If(IsNothing(lValue), String.Empty, CStr(lValue))
                If lText.Length = 0 OrElse lText.StartsWith("FFFF", StringComparison.OrdinalIgnoreCase) Then
                    aSkipEntry = True
                End If
            End If
            Return lValue
        End Function

    End Class

End Namespace
