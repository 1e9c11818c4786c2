Option Strict On
Option Explicit On

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports System.Globalization

Public Class dMAP110SpecialEventHeaderModel

#Region "Declarations"
  ''' <summary>
  ''' Raised before GridData is disposed, so a bound grid can detach while the data still exists.
  ''' The argument carries the suspend-layout flag.
  ''' </summary>
  Public Event DataBindingDisposing As EventHandler(Of BooleanValueEventArgs)
  ''' <summary>
  ''' Raised once the new GridData is in place. The argument carries the resume-layout flag passed
  ''' to InitDataBinding.
  ''' </summary>
  Public Event DataBindingInitialized As EventHandler(Of BooleanValueEventArgs)
  ''' <summary>
  ''' Raised after an array item is inserted or deleted so listeners can refill the table.
  ''' </summary>
  Public Event DataBindingUpdating As EventHandler(Of EventArgs)

  Public Const FIELD_UNIT_NO_SYMBOL As String = "-"
  Public Const GRID_VALUE_POSTFIX_MARK As String = " *"

  Private m_CommandManager As Commands
  Private m_GuiCmdHeader As CmdHeaderReadSpecialEventHeaderDataSet
  Private m_GuiCmdType As GuiCmdBase.CommandTypes
  Private m_CommandLabel As Object
  Private m_Initialized As Boolean
  Private m_ColumnInformation As List(Of CmdHeaderReadSpecialEventHeaderDataSet.ColumnInformation)
  Private m_ArrayField As DeviceDescriptionDataSet.FieldsRow = Nothing
  Private m_Data As DeviceDescriptionDataSet = Nothing
  Private m_DeviceDescription As DeviceDescriptionDataSet = Nothing
  Private m_BaseCalendar As Calendar = Nothing
  Private m_IsAttributeWritable As Boolean = False
  Private m_GridData As ArrayFieldDataSet = Nothing
  Private m_ValidGridTableTitleFileName As String = Nothing
  Private m_EditEnabled As Boolean = False
  Private m_OpenEnabled As Boolean = False
  Private m_SaveAsTextEnabled As Boolean = False
  Private m_ExportToExcelEnabled As Boolean = False

#Region "SpecialEventHeader"
  ''' <summary>Specifies the special "SpecialEventHeader" columns</summary>
  ''' <remarks>Each enumeration value stands for a column in the GridData.ColumnInfos table.</remarks>
  Private Enum GridColumnInfoNames
    ''' <summary>
    ''' Declaration order matters: InitArrayColumnInfoTable creates one ColumnInfos column per
    ''' member, from FieldType through SpecialCaption.
    ''' </summary>
    FieldType
    FieldUnit
    FieldMultiplicator
    Format
    SpecialFormat
    SpecialCaption
  End Enum

  Friend Enum SpecialFormatType
    ''' <summary>
    ''' Member names are matched against ColumnInformation.Format by Enum.TryParse in
    ''' GetDataColumnValueAt.
    ''' </summary>
    AccessLevel
    ActualState
    ActualStateAllPhases
    Duration
    WindowStatus
    ValidTimestamp
  End Enum

#End Region

#End Region

#Region "Properties"

  ''' <summary>Gets/Sets the dataset name given to the grid datasource.
  ''' See also <see cref="GridData"/>.
  ''' </summary>
  ''' <value>The dataset name.</value>
  Public Overridable Property ArrayFieldDataSetName() As String

  ''' <summary>Gets/Sets the device description dataset shown in the grid.</summary>
  ''' <value>The dataset.</value>
  Public Overridable Property Data() As DeviceDescriptionDataSet
    Get
      Return m_Data
    End Get
    Set(ByVal value As DeviceDescriptionDataSet)
      ' Assigning the same dataset again does nothing. Any other value first disposes the
      ' current binding, so the old GridData is gone even when the new value is Nothing. Init
      ' must have run first, since a non-null value reads m_GuiCmdHeader.
      If Not m_Data Is value Then
        DisposeDataBinding(False)
        m_Data = value
        ' Writability starts over as False for every new dataset.
        m_IsAttributeWritable = False
        If IsNothing(m_Data) Then
          m_DeviceDescription = Nothing
          m_BaseCalendar = Nothing
          m_ColumnInformation = Nothing
        Else
          ' Column infos are loaded before InitDataBinding because InitArrayItemTable and
          ' CreateDataColumnAt read ColumnInformations. The title is set afterwards because its
          ' setter writes into the GridData that InitDataBinding creates.
          m_DeviceDescription = m_Data
          m_ColumnInformation = m_GuiCmdHeader.GetColumnInfos()
          InitDataBinding(Nothing, False)
          GridTableTitle = String.Format("{0} - {1}", m_CommandLabel, m_GuiCmdHeader.DeviceInfo.DeviceID)
        End If
      End If
    End Set
  End Property

  ''' <summary>Indicates whether the entire array field or its items are writable.</summary>
  ''' <remarks>This property is <c>true</c> if the array field and its items are writable.
  ''' </remarks>
  Public ReadOnly Property IsAttributeWritable() As Boolean
    Get
      Return m_IsAttributeWritable
    End Get
  End Property

  Public ReadOnly Property DeviceDescription() As DeviceDescriptionDataSet
    Get
      Return m_DeviceDescription
    End Get
  End Property

  ''' <summary>Gets the instance of <see cref="System.Globalization.Calendar"/>
  ''' used to handle the time axis.
  ''' </summary>
  ''' <value>The calendar instance.</value>
  Public ReadOnly Property BaseCalendar() As Calendar
    Get
      Return m_BaseCalendar
    End Get
  End Property


  ''' <summary>
  ''' Nothing until InitDataBinding runs, and again after DisposeDataBinding.
  ''' </summary>
  Public ReadOnly Property GridData() As ArrayFieldDataSet
    Get
      Return m_GridData
    End Get
  End Property

  Public ReadOnly Property ColumnInformations() As List(Of CmdHeaderReadSpecialEventHeaderDataSet.ColumnInformation)
    Get
      Return m_ColumnInformation
    End Get
  End Property


  ''' <summary>Sets the grid table title and also caches the value in file name compatible form.
  ''' See also <seealso cref="ValidGridTableTitleFileName"/>.
  ''' </summary>
  ''' <value>The validated value.</value>
  Protected Property GridTableTitle() As String
    Get
      ' GridData must exist, so this getter works only after InitDataBinding.
      Return GridData.Infos.Title
    End Get
    Set(ByVal value As String)
      ' The title is sanitized again only when the cache is empty or the text changes. Each
      ' invalid file name character becomes "-": "Header 1/2" caches "Header 1-2", while the
      ' grid title keeps the slash.
      If String.IsNullOrEmpty(m_ValidGridTableTitleFileName) OrElse Not String.Equals(value, GridData.Infos.Title) Then
        GridData.Infos.Title = value
        m_ValidGridTableTitleFileName = value
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars
          m_ValidGridTableTitleFileName = m_ValidGridTableTitleFileName.Replace(c, "-")
        Next
      End If
    End Set
  End Property


  ''' <summary>Gets the file name compatible version of the <see cref="GridTableTitle"/>.</summary>
  ''' <value>The file name.</value>
  Public ReadOnly Property ValidGridTableTitleFileName() As String
    Get
      Return m_ValidGridTableTitleFileName
    End Get
  End Property

  ''' <summary>Gets/Sets the field type of the specified column.</summary>
  ''' <value>The field type text of the column.</value>
  ''' <remarks>This property can be set only in inherited classes,
  ''' derived from <see cref="dMAP110SpecialEventHeaderModel"/>. This way one can implement the model for special tables.
  ''' </remarks>
  Default Public Property GridColumnFieldType(ByVal aColumnIndex As Integer) As String
    Get
      ' Default indexer: model(i) returns the field type of data column i, read from ColumnInfos
      ' row i.
      Return CStr(GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.FieldType.ToString))
    End Get
    Protected Set(ByVal value As String)
      GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.FieldType.ToString) = value
    End Set
  End Property

  ''' <summary>Gets/Sets the field unit in the specified column.</summary>
  ''' <value>Must be a string.</value>
  ''' <remarks>This property can be set only in inherited classes,
  ''' derived from <see cref="dMAP110SpecialEventHeaderModel"/>.
  ''' </remarks>
  Public Property GridColumnFieldUnit(ByVal aColumnIndex As Integer) As String
    Get
      Return CStr(GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.FieldUnit.ToString))
    End Get
    Protected Set(ByVal value As String)
      GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.FieldUnit.ToString) = value
    End Set
  End Property

  ''' <summary>Gets/Sets the field multiplicator in the specified column.</summary>
  ''' <value>Must be a number.</value>
  ''' <remarks>This property can be set only in inherited classes,
  ''' derived from <see cref="dMAP110SpecialEventHeaderModel"/>.
  ''' </remarks>
  Public Property GridColumnFieldMultiplicator(ByVal aColumnIndex As Integer) As Double
    Get
      Return CDbl(GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.FieldMultiplicator.ToString))
    End Get
    Protected Set(ByVal value As Double)
      GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.FieldMultiplicator.ToString) = value
    End Set
  End Property

  ''' <summary>Gets/Sets the format in the specified column.</summary>
  ''' <value>Must be a string.</value>
  ''' <remarks>This property can be set only in inherited classes,
  ''' derived from <see cref="dMAP110SpecialEventHeaderModel"/>.
  ''' </remarks>
  Public Property GridColumnFormat(ByVal aColumnIndex As Integer) As String
    Get
      Return CStr(GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.Format.ToString))
    End Get
    Protected Set(ByVal value As String)
      GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.Format.ToString) = value
    End Set
  End Property

  ''' <summary>Gets/Sets the special caption in the specified column.</summary>
  ''' <value>Must be a string.</value>
  ''' <remarks>This property can be set only in inherited classes,
  ''' derived from <see cref="dMAP110SpecialEventHeaderModel"/>.
  ''' </remarks>
  Public Property GridColumnSpecialCaption(ByVal aColumnIndex As Integer) As String
    Get
      Return CStr(GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.SpecialCaption.ToString))
    End Get
    Protected Set(ByVal value As String)
      GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.SpecialCaption.ToString) = value
    End Set
  End Property

  ''' <summary>Gets/Sets the special format in the specified column.</summary>
  ''' <value>Must be a string.</value>
  ''' <remarks>This property can be set only in inherited classes,
  ''' derived from <see cref="dMAP110SpecialEventHeaderModel"/>.
  ''' </remarks>
  Public Property GridColumnSpecialFormat(ByVal aColumnIndex As Integer) As String
    Get
      Return CStr(GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.SpecialFormat.ToString))
    End Get
    Protected Set(ByVal value As String)
      GridData.ColumnInfos(aColumnIndex).Item(GridColumnInfoNames.SpecialFormat.ToString) = value
    End Set
  End Property

  Public Property EditEnabled As Boolean
    Get
      Return m_EditEnabled
    End Get
    Set(value As Boolean)
      m_EditEnabled = value
    End Set
  End Property

  Public Property OpenEnabled As Boolean
    Get
      Return m_OpenEnabled
    End Get
    Set(value As Boolean)
      m_OpenEnabled = value
    End Set
  End Property

  Public Property SaveAsTextEnabled As Boolean
    Get
      Return m_SaveAsTextEnabled
    End Get
    Set(value As Boolean)
      m_SaveAsTextEnabled = value
    End Set
  End Property

  Public Property ExportToExcelEnabled As Boolean
    Get
      Return m_ExportToExcelEnabled
    End Get
    Set(value As Boolean)
      m_ExportToExcelEnabled = value
    End Set
  End Property

#End Region

#Region "Initialization"

  Public Sub New()
    ' Default dataset name; InitDataBinding copies it into GridData.DataSetName.
    ArrayFieldDataSetName = "SpecialEventHeader"
  End Sub

  ''' <summary>
  ''' Must be called before Data is assigned, because the Data setter reads m_GuiCmdHeader and
  ''' m_CommandLabel.
  ''' </summary>
  Public Sub Init(ByVal aCommandManager As Commands, ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aGuiCmdHeader As CmdHeaderReadSpecialEventHeaderDataSet)
    m_CommandManager = aCommandManager
    m_GuiCmdHeader = aGuiCmdHeader
    m_GuiCmdType = GuiCmdBase.CCommandTypes(m_GuiCmdHeader.Command.CommandTypeValue)
    ' The tree text of the command becomes the first part of the grid title ("label - device
    ' ID").
    m_CommandLabel = aCommandAndTreeTextManager.GetCommandText(m_GuiCmdHeader.Command.CommandName, m_GuiCmdType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)

    m_Initialized = True
  End Sub

#End Region

#Region "Data binding"


  ''' <summary>Request to shut down data binding.</summary>
  ''' <param name="aDoSuspendLayout">If <c>true</c> layout processing is requested to suspend.</param>
  ''' <remarks>Data binding is to be reinitialized with <see cref="InitDataBinding"/>
  ''' after the dataset is updated.
  ''' </remarks>
  Public Overridable Sub DisposeDataBinding(Optional ByVal aDoSuspendLayout As Boolean = False)
    ' Listeners are notified before disposal so they can unbind from the old GridData.
    RaiseEvent DataBindingDisposing(Me, New BooleanValueEventArgs(aDoSuspendLayout))
    If Not IsNothing(m_GridData) Then
      m_GridData.Dispose()
      m_GridData = Nothing
    End If
  End Sub

  ''' <summary>Initializes data binding based on the <see cref="Data"/>
  ''' For a full refresh call <see cref="DisposeDataBinding"/> before.
  ''' </summary>
  ''' <param name="aGridData">The datasource.
  ''' If Nothing, a new table is created here and filled based on <see cref="Data"/>.</param>
  ''' <param name="aDoResumeLayout">Signals a call to PerformLayout/ResumeLayout
  ''' after the data binding is set up. Default is false.</param>
  Public Overridable Sub InitDataBinding(Optional ByVal aGridData As ArrayFieldDataSet = Nothing,
                                         Optional ByVal aDoResumeLayout As Boolean = False)

    Dim viArrayItemCount As Integer 'number of items

    'calls dispose procedure here
    DisposeDataBinding(aDoResumeLayout)
    ' The same flag is passed to DisposeDataBinding as its suspend-layout flag. With no
    ' datasource, a new table is built from Data: column infos first, then the item columns and
    ' a single item row.
    If IsNothing(aGridData) Then 'creates internal array binding table
      m_GridData = New ArrayFieldDataSet
      ' Default title until the Data setter or OpenXmlFile assigns the real one.
      GridTableTitle = CStr(GridData.TableInfos.TitleColumn.DefaultValue)
      InitArrayColumnInfoTable()
      If Not IsNothing(Data) Then
        viArrayItemCount = 1 + InitArrayItemTable()
        If 0 < viArrayItemCount Then
          FillArrayItemTable(Nothing)
        End If
      End If
    Else 'gets grid column parameters from the given datasource
      ' A given datasource is taken as it is, including its columns, column infos and title. The
      ' next DisposeDataBinding disposes it.
      m_GridData = aGridData
      'refresh grid table title
      If 0 < GridData.TableInfos.Rows.Count Then
        ' Only the first TableInfos row carries the title; an empty table keeps the previous
        ' title.
        GridTableTitle = CStr(GridData.TableInfos.Rows(0).Item(m_GridData.TableInfos.TitleColumn))
      End If
    End If

    'refresh array field dataset name
    If Not String.IsNullOrEmpty(ArrayFieldDataSetName) Then
      'refresh table name for proper translation
      GridData.DataSetName = ArrayFieldDataSetName
    End If

    RaiseEvent DataBindingInitialized(Me, New BooleanValueEventArgs(aDoResumeLayout))

  End Sub

  ''' <summary>Adds the columns for array column info rows: FieldType, FieldUnit.</summary>
  ''' <returns>Returns the number of columns.</returns>
  Public Overridable Function InitArrayColumnInfoTable() As Integer
    Dim viNewColumn As DataColumn = Nothing

    With GridData.ColumnInfos
      .BeginInit()
      Try
        ' The loop walks the enum by value, so the column set is every member from FieldType to
        ' SpecialCaption in declaration order. A member added after SpecialCaption gets no
        ' column. The column names are the member names, which the GridColumn* properties use as
        ' keys.
        For cInfo As GridColumnInfoNames = GridColumnInfoNames.FieldType To GridColumnInfoNames.SpecialCaption
          viNewColumn = New DataColumn(cInfo.ToString)
          ' Attribute mapping writes these values as XML attributes of each ColumnInfos row when
          ' the dataset is saved.
          viNewColumn.ColumnMapping = MappingType.Attribute
          If cInfo = GridColumnInfoNames.FieldMultiplicator Then
            viNewColumn.DataType = GetType(Double)
            viNewColumn.DefaultValue = 0
          Else
            viNewColumn.DataType = GetType(String)
            viNewColumn.DefaultValue = String.Empty
          End If
          ' AllowDBNull is False with a default on every column, so rows created by
          ' AddColumnInfosRow are valid before their values are filled in.
          viNewColumn.AllowDBNull = False
          viNewColumn.Unique = False
          viNewColumn.ReadOnly = False
          .Columns.Add(viNewColumn)
        Next
      Catch Ex As Exception
        Throw
      Finally
        ' The Finally guarantees EndInit even when adding a column throws; the Catch only
        ' rethrows.
        .EndInit()
      End Try
    End With

    Return m_GridData.ColumnInfos.Columns.Count
  End Function

  ''' <summary>Adds the item columns to the table with names 'c(N)' where 'N' is the number of the column.
  ''' Also fills the COLUMN_INFO (which is a tiny part of ARRAY_INFO) rows.
  ''' </summary>
  ''' <remarks>To fill rows after init call <see cref="FillArrayItemTable"/>.</remarks>
  Public Overridable Function InitArrayItemTable() As Integer
    Dim viColumnField As DeviceDescriptionDataSet.FieldsRow = Nothing

    With GridData.Items
      .BeginInit()
      Try
        ' This extra row keeps ColumnInfos row N aligned with Items column N. Row 0 belongs to
        ' the row-index column 0 and rows 1..N to the data columns c1..cN, and every GridColumn*
        ' property indexes by that same number.
        GridData.ColumnInfos.AddColumnInfosRow() 'row or key for column
        For ic As Integer = 1 To ColumnInformations.Count
          viColumnField = GetField(ColumnInformations(ic - 1).ModelId)
          ' The COLUMN_INFO row has to exist before CreateDataColumnAt runs, because that method
          ' writes format, type, unit, multiplicator and captions into ColumnInfos(ic).
          GridData.ColumnInfos.AddColumnInfosRow() 'add COLUMN_INFO row
          ' IsAttributeWritable is only ever reset to False in this class, so as shown every
          ' data column is created read-only whatever EditEnabled says.
          CreateDataColumnAt(ic, viColumnField, Not EditEnabled OrElse (Not IsAttributeWritable))
        Next
      Catch Ex As Exception
        Throw
      Finally
        .EndInit()
      End Try
    End With
  End Function

  ''' <summary>Creates a column and adds entries in ColumnInfos table.</summary>
  ''' <param name="aDataColumnIndex">The position of the column.</param>
  ''' <param name="aColumnField">Contains the type of the column
  ''' according to the special requirements.</param>
  ''' <param name="aIsReadOnly">Set this argument true to make the entire column read-only.</param>
  ''' <returns>Returns the newly created column.</returns>
  Public Overridable Function CreateDataColumnAt(ByVal aDataColumnIndex As Integer,
                                                 ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow,
                                                 ByVal aIsReadOnly As Boolean) As DataColumn
    Dim viCosemFieldType As CosemDataType
    Dim viColumn As DataColumn = Nothing
    Dim viColumnFormatText As String

    ' Data columns are named "c1", "c2", ... after their index; column 0 holds the row index.
    viColumn = New DataColumn("c" & CStr(aDataColumnIndex))
    viColumn.ReadOnly = aIsReadOnly
    viColumn.AllowDBNull = False
    viColumn.Unique = False
    viColumn.ColumnMapping = MappingType.Attribute
    'caption
    If IsNothing(aColumnField) Then
      ' Without a field the caption is the index as text (e.g. "3") and the column holds
      ' strings.
      viColumn.Caption = CStr(aDataColumnIndex)
      viColumn.DataType = GetType(String)
      viColumn.DefaultValue = String.Empty
      GridColumnFormat(aDataColumnIndex) = String.Empty
      GridColumnFieldType(aDataColumnIndex) = String.Empty
    Else
      If String.IsNullOrEmpty(CStr(aColumnField.FieldType)) Then
        viColumn.Caption = aColumnField.FieldLocalName
      Else
        ' The caption is FieldLocalName followed by the field type in braces; an empty type
        ' leaves the bare name.
        viColumn.Caption = aColumnField.FieldLocalName & " {" & aColumnField.FieldType & "}"
      End If

      'data type and default value
      viCosemFieldType = CType(aColumnField.FieldType, CosemDataType)
      Select Case viCosemFieldType
        Case CosemTypes.CosemDataTypes.boole 'bool
          viColumn.DataType = GetType(Boolean)
          viColumn.DefaultValue = False
          GridColumnFormat(aDataColumnIndex) = String.Empty
        Case CosemTypes.CosemDataTypes.bit_string, 'bit-string
             CosemTypes.CosemDataTypes.visible_string, 'visible-string
             CosemTypes.CosemDataTypes.utf8_string, 'utf8-string
             CosemTypes.CosemDataTypes.octet_string, 'octet-string
             CosemTypes.CosemDataTypes.dontcare, 'dont-care
             CosemTypes.CosemDataTypes.unicode_string, 'unicode-string
             CosemTypes.CosemDataTypes.structX 'structure
          viColumn.DataType = GetType(String)
          viColumn.DefaultValue = String.Empty
          GridColumnFormat(aDataColumnIndex) = String.Empty
        Case CosemTypes.CosemDataTypes.int_8, 'int8
             CosemTypes.CosemDataTypes.uint_8, 'uint8
             CosemTypes.CosemDataTypes.int_16, 'int16
             CosemTypes.CosemDataTypes.uint_16, 'uint16
             CosemTypes.CosemDataTypes.int_32, 'int32
             CosemTypes.CosemDataTypes.uint_32, 'uint32
             CosemTypes.CosemDataTypes.int_64, 'int64
             CosemTypes.CosemDataTypes.uint_64, 'uint64
             CosemTypes.CosemDataTypes.int_32_be, 'int32
             CosemTypes.CosemDataTypes.uint_32_be, 'uint32
             CosemTypes.CosemDataTypes.status, 'uint32
             CosemTypes.CosemDataTypes.dint_32, 'int32
             CosemTypes.CosemDataTypes.dint_64, 'int64
             CosemTypes.CosemDataTypes.dint_32_be, 'int32
             CosemTypes.CosemDataTypes.dint_64_be, 'int64
             CosemTypes.CosemDataTypes.int_64_be 'int64
          viColumn.DataType = GetType(Double)
          viColumn.DefaultValue = 0
          ' All integer types share a Double column. "F0" drops decimals in the Excel export,
          ' e.g. 12.6 is written as "13".
          GridColumnFormat(aDataColumnIndex) = "F0"
        Case CosemTypes.CosemDataTypes.bcd, 'bcd
             CosemTypes.CosemDataTypes.enumX, 'enum
             CosemTypes.CosemDataTypes.fixed_point_32 'fixed point FP32
          viColumn.DataType = GetType(Integer)
          viColumn.DefaultValue = 0
          GridColumnFormat(aDataColumnIndex) = String.Empty
        Case CosemTypes.CosemDataTypes.real_32, 'real32
             CosemTypes.CosemDataTypes.real_64 'real64
          ' Real columns have an empty format, so the Excel export uses general Double
          ' formatting.
          viColumn.DataType = GetType(Double)
          viColumn.DefaultValue = 0
          GridColumnFormat(aDataColumnIndex) = String.Empty
        Case CosemTypes.CosemDataTypes.dateX, 'date
             CosemTypes.CosemDataTypes.timeX, 'time
             CosemTypes.CosemDataTypes.date_time, 'date-time
             CosemTypes.CosemDataTypes.timezone_63, 'time zone for MBUS time
             CosemTypes.CosemDataTypes.time_mbus,
             CosemTypes.CosemDataTypes.date_time_s,
             CosemTypes.CosemDataTypes.date_time_mbus
          ' Date and time values are shown as converted text, so these columns hold strings.
          viColumn.DataType = GetType(String)
          viColumn.DefaultValue = String.Empty
          GridColumnFormat(aDataColumnIndex) = String.Empty
        Case Else
          viColumn.DataType = GetType(String)
          viColumn.DefaultValue = String.Empty
          GridColumnFormat(aDataColumnIndex) = String.Empty
      End Select
      'type name is filled
      GridColumnFieldType(aDataColumnIndex) = CStr(aColumnField.FieldType)
    End If
    ' Every column starts with an empty unit and a multiplicator of 1; AppendFieldUnit can
    ' extend the unit.
    GridColumnFieldUnit(aDataColumnIndex) = String.Empty
    GridColumnFieldMultiplicator(aDataColumnIndex) = 1
    GridColumnSpecialCaption(aDataColumnIndex) = CStr(ColumnInformations(aDataColumnIndex - 1).Caption)
    GridColumnSpecialFormat(aDataColumnIndex) = ColumnInformations(aDataColumnIndex - 1).Format
    ' Any special format turns the column into a String column, because GetDataColumnValueAt
    ' then returns text (a duration, a timestamp or an invariant-culture number) instead of a
    ' typed value.
    If Not String.IsNullOrEmpty(ColumnInformations(aDataColumnIndex - 1).Format) Then
      'grid column text is special text
      viColumn.DataType = GetType(String)
    End If

    'return text word in message center after column getting its format information from column info table
    viColumnFormatText = GridColumnSpecialCaption(aDataColumnIndex)
    If Not String.IsNullOrEmpty(viColumnFormatText) Then
      ' A non-empty special caption is a text key. "IDS_" plus the key is looked up in the
      ' message center, and the result replaces the field caption.
      viColumn.Caption = MessageCenter.GetMessage("IDS_" & viColumnFormatText)
    End If
    GridData.Items.Columns.Add(viColumn)

    Return viColumn
  End Function

  Public Sub FillArrayItemTable(ByVal aArrayField As DeviceDescriptionDataSet.FieldsRow)
    Dim viColumnCount As Integer = Me.ColumnInformations.Count
    ' New Object(N) has N + 1 slots: index 0 holds the row index and indexes 1..N the data
    ' columns.
    Dim viRowValues() As Object = New Object(viColumnCount) {}
    Dim viColumnField As DeviceDescriptionDataSet.FieldsRow = Nothing
    Dim viStartRowIndex As Integer = 0

    With GridData.Items
      ' The table is cleared and refilled with exactly one row; the header holds one value per
      ' column info.
      .Clear()
      .BeginLoadData()

      'first column will contain the row index
      viRowValues(0) = viStartRowIndex
      For ic As Integer = 1 To viColumnCount
        ' Each data column reads the first child field of the attribute named by its model id.
        viColumnField = GetField(ColumnInformations(ic - 1).ModelId)
        If Not IsNothing(viColumnField) Then
          viRowValues(ic) = GetDataColumnValueAt(ic, viColumnField)
        End If
      Next

      ' False keeps the loaded row in the Added state instead of accepting changes.
      Dim newR = .LoadDataRow(viRowValues, False)
      For ic As Integer = 1 To viColumnCount
        viColumnField = GetField(ColumnInformations(ic - 1).ModelId)
        If Not IsNothing(viColumnField) Then
          newR.SetColumnError(ic, viColumnField.FirstError)
        End If
      Next

      .EndLoadData()
    End With
  End Sub

  ''' <summary>Gets the current value in the specified column of the selected row.</summary>
  ''' <param name="aDataColumnIndex">Identifies the column.</param>
  ''' <param name="aColumnField">The field in the current row selected by the caller.</param>
  ''' <param name="aColumnFieldOfPreviousRow">The corresponding field of the previous row.
  ''' Note, that this value is ignored.</param>
  ''' <param name="aDataColumnValueOfPreviousRow">The data value in the corresponding previous row.
  ''' Note, that this value is ignored.</param>
  ''' <returns>The value retrieved from the field or Nothing.</returns>
  Public Overridable Function GetDataColumnValueAt(ByVal aDataColumnIndex As Integer,
                                                   ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow,
                                                   Optional ByVal aColumnFieldOfPreviousRow As DeviceDescriptionDataSet.FieldsRow = Nothing,
                                                   Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing) As Object
    ' aColumnField must not be Nothing: every branch reads its FieldValue or hands it to a
    ' converter.
    Dim viColumnValue As Object = Nothing
    Dim viSpecialFormat As SpecialFormatType
    Dim viTimestampText As String
    Dim viDateTimeConversion As CosemDateTimeConversion

    '*****************************************
    'first check if cell has special content format
    '*****************************************
    Dim specialColumnFormat = GridColumnSpecialFormat(aDataColumnIndex)
    ' The type comes from the column info written when the column was created, not from the
    ' field as it is now. The null_data check further down compares the two.
    Dim viDataColumnCosemType As CosemDataType = CType(GridColumnFieldType(aDataColumnIndex), CosemDataType)
    If Not String.IsNullOrEmpty(specialColumnFormat) Then
      'the column content should be processed here for this particular dMAP (dMAP client code) client
      'if the type is string then the cell value is returned and processed in the base code (dMAP code)
      If [Enum].TryParse(specialColumnFormat, viSpecialFormat) Then
        Select Case viSpecialFormat
          Case SpecialFormatType.Duration
            'retrieved field type is assumed to be uint32
            viColumnValue = Util.GetDurationText(aColumnField.FieldValue)

          Case SpecialFormatType.ValidTimestamp
            viTimestampText = ""
            viDateTimeConversion = New CosemDateTimeConversion(aColumnField, viDataColumnCosemType, False, Nothing)
            ' The Finally disposes the converter even when ToText throws; the exception still
            ' propagates.
            Try
              viTimestampText = viDateTimeConversion.ToText(DlmsDateTimeBase.ToTextResultTypes.LocalTime)
            Finally
              If Not IsNothing(viDateTimeConversion) Then
                viDateTimeConversion.Dispose()
              End If
            End Try
            viColumnValue = Util.ReplaceInvalidTimeStamp(viTimestampText)

        End Select
      End If
    End If

    '*****************************************
    'decides the column value type according to the data column type
    '*****************************************
    If IsNothing(viColumnValue) Then
      Select Case viDataColumnCosemType
        Case CosemTypes.CosemDataTypes.boole 'bool
          ' CType on a string accepts "True", "False" or numeric text; anything else throws
          ' InvalidCastException.
          viColumnValue = CType(aColumnField.FieldValue, Boolean)

        Case CosemTypes.CosemDataTypes.bit_string, 'bit-string
             CosemTypes.CosemDataTypes.visible_string, 'visible-string
             CosemTypes.CosemDataTypes.utf8_string, 'utf8-string
             CosemTypes.CosemDataTypes.octet_string, 'octet-string
             CosemTypes.CosemDataTypes.dontcare, 'dont-care
             CosemTypes.CosemDataTypes.unicode_string, 'unicode-string
             CosemTypes.CosemDataTypes.structX 'structure
          viColumnValue = aColumnField.FieldValue

        Case CosemTypes.CosemDataTypes.int_8, 'int8
             CosemTypes.CosemDataTypes.uint_8, 'uint8
             CosemTypes.CosemDataTypes.int_16, 'int16
             CosemTypes.CosemDataTypes.uint_16, 'uint16
             CosemTypes.CosemDataTypes.int_32, 'int32
             CosemTypes.CosemDataTypes.int_32_be, 'int32
             CosemTypes.CosemDataTypes.uint_32, 'uint32
             CosemTypes.CosemDataTypes.uint_32_be, 'uint32
             CosemTypes.CosemDataTypes.status, 'uint32
             CosemTypes.CosemDataTypes.dint_32, 'int32
             CosemTypes.CosemDataTypes.dint_64, 'int64
             CosemTypes.CosemDataTypes.dint_32_be, 'int32
             CosemTypes.CosemDataTypes.dint_64_be, 'int64
             CosemTypes.CosemDataTypes.int_64, 'int64
             CosemTypes.CosemDataTypes.int_64_be, 'int64
             CosemTypes.CosemDataTypes.uint_64, 'uint64
             CosemTypes.CosemDataTypes.bcd, 'bcd
             CosemTypes.CosemDataTypes.enumX, 'enum
             CosemTypes.CosemDataTypes.fixed_point_32, 'fixed point FP32
             CosemTypes.CosemDataTypes.real_32, 'real32
             CosemTypes.CosemDataTypes.real_64 'real64
          Select Case viDataColumnCosemType 'prepare the string value for all types
            Case CosemTypes.CosemDataTypes.int_8,
                 CosemTypes.CosemDataTypes.uint_8,
                 CosemTypes.CosemDataTypes.int_16,
                 CosemTypes.CosemDataTypes.uint_16,
                 CosemTypes.CosemDataTypes.int_32,
                 CosemTypes.CosemDataTypes.int_32_be,
                 CosemTypes.CosemDataTypes.uint_32,
                 CosemTypes.CosemDataTypes.uint_32_be,
                 CosemTypes.CosemDataTypes.status,
                 CosemTypes.CosemDataTypes.dint_32,
                 CosemTypes.CosemDataTypes.dint_64,
                 CosemTypes.CosemDataTypes.dint_32_be,
                 CosemTypes.CosemDataTypes.dint_64_be,
                 CosemTypes.CosemDataTypes.int_64,
                 CosemTypes.CosemDataTypes.int_64_be,
                 CosemTypes.CosemDataTypes.uint_64,
                 CosemTypes.CosemDataTypes.real_32,
                 CosemTypes.CosemDataTypes.real_64
              Dim viDblValue As Double = 0
              Select Case viDataColumnCosemType 'prepare the string value for all types
                Case CosemTypes.CosemDataTypes.int_8 'int8
                  ' Each width is parsed with its own type and the invariant culture. A value
                  ' outside its range (e.g. "300" for uint8) or with a decimal point raises an
                  ' exception instead of being clipped. The result is scaled by the column
                  ' multiplicator, which CreateDataColumnAt sets to 1.
                  viDblValue = SByte.Parse(aColumnField.FieldValue,
                                           CultureInfo.InvariantCulture) * GridColumnFieldMultiplicator(aDataColumnIndex)
                Case CosemTypes.CosemDataTypes.uint_8 'uint8
                  viDblValue = Byte.Parse(aColumnField.FieldValue,
                                          CultureInfo.InvariantCulture) * GridColumnFieldMultiplicator(aDataColumnIndex)
                Case CosemTypes.CosemDataTypes.int_16 'int16
                  viDblValue = Int16.Parse(aColumnField.FieldValue,
                                           CultureInfo.InvariantCulture) * GridColumnFieldMultiplicator(aDataColumnIndex)
                Case CosemTypes.CosemDataTypes.uint_16 'uint16
                  viDblValue = UInt16.Parse(aColumnField.FieldValue,
                                            CultureInfo.InvariantCulture) * GridColumnFieldMultiplicator(aDataColumnIndex)
                Case CosemTypes.CosemDataTypes.int_32, CosemTypes.CosemDataTypes.int_32_be,
                     CosemTypes.CosemDataTypes.dint_32, CosemTypes.CosemDataTypes.dint_32_be 'int32
                  viDblValue = Int32.Parse(aColumnField.FieldValue,
                                           CultureInfo.InvariantCulture) * GridColumnFieldMultiplicator(aDataColumnIndex)
                Case CosemTypes.CosemDataTypes.uint_32, CosemTypes.CosemDataTypes.uint_32_be,
                     CosemTypes.CosemDataTypes.status 'uint32, status
                  viDblValue = UInt32.Parse(aColumnField.FieldValue,
                                            CultureInfo.InvariantCulture) * GridColumnFieldMultiplicator(aDataColumnIndex)
                Case CosemTypes.CosemDataTypes.int_64, CosemTypes.CosemDataTypes.int_64_be,
                     CosemTypes.CosemDataTypes.dint_64, CosemTypes.CosemDataTypes.dint_64_be 'int64
                  viDblValue = Int64.Parse(aColumnField.FieldValue,
                                           CultureInfo.InvariantCulture) * GridColumnFieldMultiplicator(aDataColumnIndex)
                Case CosemTypes.CosemDataTypes.uint_64 'uint64
                  viDblValue = UInt64.Parse(aColumnField.FieldValue,
                                            CultureInfo.InvariantCulture) * GridColumnFieldMultiplicator(aDataColumnIndex)
                Case CosemTypes.CosemDataTypes.real_32, CosemTypes.CosemDataTypes.real_64 'real32 and real64
                  ' Real values are not scaled by the multiplicator.
                  viDblValue = Double.Parse(aColumnField.FieldValue, CultureInfo.InvariantCulture)
              End Select
              ' The parsed number is stored as text only when the column is a String column,
              ' which CreateDataColumnAt arranges for columns with a special format. For uint64
              ' the Double keeps about 15 significant digits: 18446744073709551615 becomes
              ' "1.84467440737096E+19".
              If GetType(String) Is GridData.Items.Columns(aDataColumnIndex).DataType Then
                viColumnValue = viDblValue.ToString(CultureInfo.InvariantCulture)
              Else
                viColumnValue = viDblValue
              End If

            Case CosemTypes.CosemDataTypes.bcd,
                 CosemTypes.CosemDataTypes.enumX,
                 CosemTypes.CosemDataTypes.fixed_point_32 'fixed point FP32
              ' Parsed as Int32 with the invariant culture; a value above Integer.MaxValue
              ' throws OverflowException.
              Dim viIntValue As Integer = Integer.Parse(aColumnField.FieldValue,
                                                        CultureInfo.InvariantCulture)
              ' As with the numbers above, text is produced only for String columns.
              If GetType(String) Is GridData.Items.Columns(aDataColumnIndex).DataType Then
                viColumnValue = viIntValue.ToString(CultureInfo.InvariantCulture)
              Else
                viColumnValue = viIntValue
              End If
          End Select

        Case CosemTypes.CosemDataTypes.dateX, 'date
             CosemTypes.CosemDataTypes.timeX, 'time
             CosemTypes.CosemDataTypes.date_time, 'date-time
             CosemTypes.CosemDataTypes.timezone_63, 'time zone for MBUS time
             CosemTypes.CosemDataTypes.time_mbus,
             CosemTypes.CosemDataTypes.date_time_s,
             CosemTypes.CosemDataTypes.date_time_mbus
          ' A field that now reports null_data keeps its raw value instead of going through a
          ' date/time converter built for the column type.
          If CType(aColumnField.FieldType, CosemDataType) = CosemTypes.CosemDataTypes.null_data Then
            viColumnValue = aColumnField.FieldValue
          Else
            Select Case viDataColumnCosemType
              Case CosemTypes.CosemDataTypes.dateX,
                   CosemTypes.CosemDataTypes.timezone_63
                Using viConv As New CosemDateConversion(aColumnField, viDataColumnCosemType, False, Nothing)
                  viColumnValue = viConv.ToText(DlmsDateTimeBase.ToTextResultTypes.LocalTime)
                End Using
              Case CosemTypes.CosemDataTypes.timeX,
                   CosemTypes.CosemDataTypes.time_mbus
                Using viConv As New CosemTimeConversion(aColumnField, viDataColumnCosemType, False, Nothing)
                  viColumnValue = viConv.ToText(DlmsDateTimeBase.ToTextResultTypes.CosemLocalTime)  'keep only local time
                End Using
              Case CosemTypes.CosemDataTypes.date_time_s
                Using viConv As New CosemStatuslessDateTimeConversion(aColumnField, viDataColumnCosemType, False, Nothing)
                  viColumnValue = viConv.ToText(DlmsDateTimeBase.ToTextResultTypes.LocalTime)
                End Using
              Case Else
                Using viConv As New CosemDateTimeConversion(aColumnField, viDataColumnCosemType, False, Nothing)
                  viColumnValue = viConv.ToText(DlmsDateTimeBase.ToTextResultTypes.LocalTime)
                End Using
            End Select
          End If
        ' Arrays, structures and unknown types show the raw field value.
        Case Else 'else: array and structure and unknown fields
          viColumnValue = aColumnField.FieldValue
      End Select
    End If

    Return viColumnValue
  End Function

  ''' <summary>Updates the column captions of the given datasource with the translated special captions.</summary>
  ''' <param name="aUnboundGridData">The grid datasource.</param>
  Protected Sub UpdateGridColumnCaptions(ByVal aUnboundGridData As ArrayFieldDataSet)
    Dim viSpecColumnCaption As String = Nothing

    'the special caption column of the column info contains the text key
    For columnIndex As Integer = 1 To aUnboundGridData.Items.Columns.Count - 1
      viSpecColumnCaption = CStr(aUnboundGridData.ColumnInfos(columnIndex).Item(GridColumnInfoNames.SpecialCaption.ToString))
      If Not String.IsNullOrEmpty(viSpecColumnCaption) Then
        aUnboundGridData.Items.Columns(columnIndex).Caption = MessageCenter.GetMessage("IDS_" & viSpecColumnCaption)
      End If
    Next
  End Sub

  ''' <summary>Appends the unit string to the field unit of the indicated column.</summary>
  ''' <param name="aDataColumnIndex">Indicates the processed column.</param>
  ''' <param name="aUnit">Specifies the unit to append.</param>
  ''' <remarks>This function handles spaces and checks null strings.</remarks>
  Private Sub AppendFieldUnit(ByVal aDataColumnIndex As Integer, ByVal aUnit As String)
    ' An empty current unit is replaced outright. Otherwise the units are joined with a single
    ' space and an empty aUnit is ignored, e.g. "V" then "x10" gives "V x10".
    If String.IsNullOrEmpty(GridColumnFieldUnit(aDataColumnIndex)) Then
      GridColumnFieldUnit(aDataColumnIndex) = aUnit
    Else
      If Not String.IsNullOrEmpty(aUnit) Then
        GridColumnFieldUnit(aDataColumnIndex) = GridColumnFieldUnit(aDataColumnIndex) & " " & aUnit
      End If
    End If
  End Sub

  Public Overridable Function GetColumnHeaderToolTipText(ByVal aColumnIndex As Integer) As String
    Return Nothing
  End Function

  Public Overridable Function GetCellToolTipText(ByVal aRowIndex As Integer,
                                                 ByVal aColumnIndex As Integer,
                                                 ByVal aContent As String) As String
    Return Nothing
  End Function

#End Region

#Region "File menu"

  ''' <summary>Gets the table from the given file, initializes data binding and shows up the table.</summary>
  ''' <param name="aFileName">File path. Gets validated before parsing.</param>
  ''' <param name="aBundleDataSetIndex">Dataset index in the fileinfo bundle.
  ''' If <c>-1</c> the default address (1) is set to the getting table function.</param>
  Public Overridable Sub OpenXmlFile(ByVal aFileName As String, Optional ByVal aBundleDataSetIndex As Integer = -1)
    Dim viArrayFieldDataSet As New ArrayFieldDataSet

    ' -1 selects bundle dataset 1.
    If -1 = aBundleDataSetIndex Then
      aBundleDataSetIndex = 1
    End If
    ' ReadSchema restores the column types that SaveXmlFile writes with WriteSchema.
    GuiCmdBaseClass.ReadXmlCommandResult(aFileName, aBundleDataSetIndex, viArrayFieldDataSet, XmlReadMode.ReadSchema)

    ' The file keeps text keys in the SpecialCaption column info, so captions are translated
    ' into the current language before binding.
    UpdateGridColumnCaptions(viArrayFieldDataSet)

    InitDataBinding(viArrayFieldDataSet, True)
    ' Set after InitDataBinding. It overrides the title read from the file with the file name
    ' without extension, e.g. "Events.xml" gives "Events".
    GridTableTitle = System.IO.Path.GetFileNameWithoutExtension(aFileName)
  End Sub

  ''' <summary>Writes the datasource into the given file in XML format.</summary>
  ''' <param name="aFileName">The file path.</param>
  Public Overridable Sub SaveXmlFile(ByVal aFileName As String)
    ' WriteSchema keeps the column types so OpenXmlFile can read them back with ReadSchema.
    GuiCmdBaseClass.WriteXmlCommandResult(aFileName, m_GuiCmdHeader, GridData, Nothing, XmlWriteMode.WriteSchema)
  End Sub

  ''' <summary>Exports the grid datasource into the text file in the tabbed column format.</summary>
  ''' <param name="out">The target stream.</param>
  Public Overridable Sub ExportTxtData(ByVal [out] As IO.StreamWriter)
    Dim viColumnString As String = String.Empty
    Dim viRowString As String = String.Empty

    ' Column 0 (the row index) is left out. Columns are tab-separated, with no leading tab.
    For ic As Integer = 1 To GridData.Items.Columns.Count - 1
      If 1 < ic Then
        viColumnString &= vbTab
      End If
      viColumnString &= GridData.Items.Columns(ic).Caption
    Next
    [out].WriteLine(viColumnString)

    For Each item As ArrayFieldDataSet.ItemsRow In GridData.Items
      viRowString = String.Empty
      For ic As Integer = 1 To GridData.Items.Columns.Count - 1
        If 1 < ic Then
          viRowString &= vbTab
        End If
        ' Values use plain ToString, so Double columns follow the current culture and the column
        ' format is not applied.
        viRowString &= item.Item(ic).ToString
      Next
      [out].WriteLine(viRowString)
    Next
  End Sub

  ''' <summary>Exports the datasource into a text file in the tabbed column format.
  ''' s.a. <see cref="ExportTxtData(IO.StreamWriter)"/></summary>
  ''' <param name="aFileName">The file path.</param>
  Public Overridable Sub SaveTxtFile(ByVal aFileName As String)
    ' False overwrites an existing file. The layout is a title line, a blank line, a caption
    ' line, then one line per row.
    Using out As New IO.StreamWriter(aFileName, False)
      out.WriteLine(GridTableTitle)
      out.WriteLine()
      ExportTxtData(out)
    End Using
  End Sub

  ''' <summary>Exports all items and column infos of the underlying datasource into an Excel sheet.</summary>
  ''' <param name="aOwner">The parent window.</param>
  ''' <param name="aExcelApplication">The Excel Interop proxy.</param>
  ''' <param name="rowOffset">Indicates the very first row in the sheet for export.</param>
  ''' <returns>Returns the absolute row index of the last exported row in range: 1 .. n.</returns>
  Public Overridable Function ExportExcelData(ByVal aOwner As IWin32Window,
                                              ByVal aExcelApplication As NORLANIA.General.Common.IExcelProxy,
                                              rowOffset As Integer) As Integer
    Dim viRowIndexTo As Integer
    Dim viCellDatas(,) As String

    ' Progress runs from 0 to 3: one step each for the header, the values and the autofit.
    Using viProgressSplash As New NORLANIA.General.Client.GUILayer.Windows.PercentageProgressSplash(aOwner,
                                                                                               My.Resources.Resources.IDS_PROGRESS_SPLASH_DEFAULT_TITLE,
                                                                                               0, 3, False, False, 1)
      Try
        'set bordered range at column header
        'used alignments: xlHAlignCenter, xlVAlignTop
        viRowIndexTo = 1 + rowOffset
        ' "@" is the Excel text format, so cells keep the text exactly as written.
        aExcelApplication.SetActiveWorksheetRangeFormat(1 + rowOffset, 1, viRowIndexTo, GridData.Items.Columns.Count - 1, "@",
                                                        NORLANIA.General.Common.IExcelProxy.CellTextOrientations.xlHorizontal,
                                                        NORLANIA.General.Common.IExcelProxy.XlHAlign.xlHAlignCenter,
                                                        NORLANIA.General.Common.IExcelProxy.XlVAlign.xlVAlignTop,
                                                        False, NORLANIA.General.Common.IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone,
                                                        NORLANIA.General.Common.IExcelProxy.XlColorIndex.xlColorIndexWhite,
                                                        NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                        NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                        NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                        NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                        NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone,
                                                        NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                        NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone,
                                                        NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone,
                                                        NORLANIA.General.Common.IExcelProxy.XlColorIndex.xlColorIndexLime)
        For ic As Integer = 1 To GridData.Items.Columns.Count - 1
          aExcelApplication.ActiveWorksheetCell(1 + rowOffset, ic) = GridData.Items.Columns(ic).Caption
        Next
        viProgressSplash.Increment(1, Nothing)

        'fill the table data from the SpecialEventHeader array in the memory
        ReDim viCellDatas(GridData.Items.Rows.Count - 1, GridData.Items.Columns.Count - 2)
        For ir As Integer = 0 To GridData.Items.Rows.Count - 1
          For ic As Integer = 1 To GridData.Items.Columns.Count - 1
            If GetType(Double) Is GridData.Items.Columns(ic).DataType Then
              ' Double columns are formatted with the column format ("F0" for integer types) in
              ' the current culture; all other columns use ToString.
              viCellDatas(ir, ic - 1) = CDbl(GridData.Items.Rows(ir).Item(ic)).ToString(GridColumnFormat(ic))
            Else
              viCellDatas(ir, ic - 1) = GridData.Items.Rows(ir).Item(ic).ToString
            End If
          Next
        Next

        'fill table values
        'used alignments: xlHAlignRight, xlVAlignTop
        viRowIndexTo = 2 + rowOffset + GridData.Items.Rows.Count - 1
        aExcelApplication.ActiveWorksheetFormattedRangeAsObject(2 + rowOffset, 1, viRowIndexTo, GridData.Items.Columns.Count - 1, "@",
                                                                NORLANIA.General.Common.IExcelProxy.CellTextOrientations.xlHorizontal,
                                                                NORLANIA.General.Common.IExcelProxy.XlHAlign.xlHAlignRight,
                                                                NORLANIA.General.Common.IExcelProxy.XlVAlign.xlVAlignTop,
                                                                False, NORLANIA.General.Common.IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone,
                                                                NORLANIA.General.Common.IExcelProxy.XlColorIndex.xlColorIndexGray80,
                                                                NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                                NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                                NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                                NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                                NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                                NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous,
                                                                NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone,
                                                                NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone,
                                                                NORLANIA.General.Common.IExcelProxy.XlColorIndex.xlColorIndexAutomatic) = viCellDatas

        ' Releases the cell array before the autofit.
        ReDim viCellDatas(-1, -1)
        viCellDatas = Nothing
        viProgressSplash.Increment(1, Nothing)

        'autofit all columns
        aExcelApplication.AutofitAllActiveColumns()
        viProgressSplash.Increment(1, Nothing)
      Catch ex As Exception
        Throw
      Finally
        ' OpenWithExcel hides Excel while exporting; this Finally shows it again even when the
        ' export fails.
        aExcelApplication.Visible = True
      End Try
    End Using

    Return viRowIndexTo
  End Function

  ''' <summary>Exports the data to an Excel sheet.
  ''' Opens up a new Excel workbook.</summary>
  ''' <param name="aOwner">The parent window.</param>
  ''' <remarks>SW-1983</remarks>
  Public Overridable Sub OpenWithExcel(ByVal aOwner As IWin32Window)
    Try
      Using viExcelApplication As IDisposable = New NORLANIA.General.Server.LateBindingComponents.ExcelProxyClass
        Dim viExcelProxy As NORLANIA.General.Common.IExcelProxy = CType(viExcelApplication, NORLANIA.General.Common.IExcelProxy)
        With viExcelProxy
          ' The workbook and sheet take the file-name-safe title; the page header takes the
          ' original title.
          .NewWorkbook(ValidGridTableTitleFileName)
          .ActiveWorksheetIndex = 1
          .ChangeActiveWorksheetName(ValidGridTableTitleFileName)
          .PageSetupLeftHeader = Me.GridTableTitle
          .Visible = False

          ExportExcelData(aOwner, viExcelProxy, 0)
        End With
      End Using
    Catch ex As Exception
      ' Errors are shown in a message box and not rethrown.
      MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Excel Export")
    End Try
  End Sub
#End Region

#Region "Insert menu"

  ''' <summary>Deletes the array item indicated by the given fieldrow.</summary>
  ''' <param name="aFieldRow">The array item to delete.
  ''' It should be the value in the current row of the data-bound table.</param>
  Public Sub DeleteArrayItemAt(ByVal aFieldRow As DeviceDescriptionDataSet.FieldsRow)
    ' Listeners of DataBindingUpdating refill the grid after the change.
    DeviceDescription.Fields.DeleteArrayItem(aFieldRow, DeviceDescriptionDataSet.DataRowRemovalModes.Delete)
    'wake the agent up
    RaiseEvent DataBindingUpdating(Me, New EventArgs)          'fill the table
  End Sub

  ''' <summary>Inserts an item before the position listed in the field row.</summary>
  ''' <param name="aFieldRow">A row in the array which should have a right successor.
  ''' It should be the value in the current row of the data-bound table.</param>
  Public Sub InsertArrayItemAt(ByVal aFieldRow As DeviceDescriptionDataSet.FieldsRow)
    ' FieldLocalName must hold the item's numeric index, otherwise CInt throws
    ' InvalidCastException. The new item goes before that index under the same parent field.
    DeviceDescription.Fields.InsertArrayItemAt(aFieldRow.ParentField, CInt(aFieldRow.FieldLocalName), False)
    'wake the agent up
    RaiseEvent DataBindingUpdating(Me, New EventArgs)          'fill the table
  End Sub

  Public Sub AddNewArrayItem()

  End Sub

#End Region

#Region "Helper functions"

  Private Function GetField(modelId As String) As DeviceDescriptionDataSet.FieldsRow

    Dim field As DeviceDescriptionDataSet.FieldsRow = Nothing

    ' Model ids map to attributes named "DD." plus the id, e.g. "Abc" finds "DD.Abc". Data must
    ' not be Nothing. Returns Nothing when the attribute is missing or has no child field.
    Dim attribute As DeviceDescriptionDataSet.AttributesRow = Data.Attributes.FindByAttributeName("DD." + modelId)

    If (Not IsNothing(attribute)) Then

      If (0 < attribute.ChildFields.Length) Then

        field = attribute.ChildFields(0)

      End If

    End If

    Return field

  End Function

  Friend Shared Function GetAccessLevelText(ByVal aValue As String) As String
    Dim viText As String = String.Empty
    Dim viValue As Integer = 0

    'show the value in decimal
    If Integer.TryParse(aValue, viValue) Then
      ' Only single-bit values map to a label. Other integers, including combinations such as 3,
      ' give "-", and non-numeric text gives an empty string.
      Select Case CInt(aValue)
        Case 1
          viText = "[0] " & My.Resources.Resources.IDS_COM_SETTINGS_SECURITY_LEVEL_0
        Case 2
          viText = "[1] " & My.Resources.Resources.IDS_COM_SETTINGS_SECURITY_LEVEL_1
        Case 4
          viText = "[2] " & My.Resources.Resources.IDS_COM_SETTINGS_SECURITY_LEVEL_2
        Case 8
          viText = "[3] " & My.Resources.Resources.IDS_COM_SETTINGS_SECURITY_LEVEL_3
        Case 16
          viText = "[4] " & My.Resources.Resources.IDS_COM_SETTINGS_SECURITY_LEVEL_4
        Case 32
          viText = "[6] " & My.Resources.Resources.IDS_COM_SETTINGS_SECURITY_LEVEL_6
        Case 64
          viText = "[7] " & My.Resources.Resources.IDS_COM_SETTINGS_SECURITY_LEVEL_7
        Case 128
          viText = "[F] " & My.Resources.Resources.IDS_COM_SETTINGS_SECURITY_LEVEL_F
        Case Else
          viText = "-"
      End Select
    End If

    Return viText
  End Function

  Friend Shared Function GetActualStateText(ByVal aValue As String, aNumberOfPhases As Integer) As String

    Dim viText As String = String.Empty
    Dim viValue As Integer = 0
    Dim phaseCnt As Integer

    'show the value in decimal
    If Integer.TryParse(aValue, viValue) Then

      ' One on/off text per phase, separated by single spaces, with the trailing space trimmed.
      ' Non-numeric text or zero phases give an empty string.
      For phaseCnt = 0 To aNumberOfPhases - 1
        viText &= If(Util.IsBitEnabled(viValue, phaseCnt), MessageCenter.GetMessage("IDS_DEL_ON"), MessageCenter.GetMessage("IDS_DEL_OFF"))      'relais on or off
        viText &= " "
      Next
    End If

    Return viText.TrimEnd
  End Function

  Friend Shared Function GetWindowStatusText(ByVal aValue As String) As String
    Dim viText As String = aValue
    Dim viValue As Integer = 0

    If Integer.TryParse(aValue, viValue) Then
      ' 0 means off and any other integer on; non-numeric text is returned unchanged.
      viText = If(viValue = 0, MessageCenter.GetMessage("IDS_DEL_OFF"), MessageCenter.GetMessage("IDS_DEL_ON"))
    End If

    Return viText
  End Function

#End Region

End Class
