' Turns a text stream of bracketed IEC profile data into a grid data set and serves it to the
' display, cell tooltips, XML and text files and an Excel sheet. Init must run first to supply the
' translator, calendar, command header and label. Setting IecData then disposes any old binding
' and rebuilds it through InitDataBinding, which creates the info, column-info and item tables,
' derives the columns from the first (header) line with InitArrayItemTable, and loads the lines
' with FillArrayItemTable. Parsing state (command code, register count, last and current
' timestamp, status code) lives in private properties shared by those two steps and their helpers.
' Item column 0 takes the row number and the derived columns follow it, so item column k is
' described by column-info row k-1.
Option Strict On
Option Explicit On
Imports System.Linq
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Not usable until Init has run: the IecData setter and DeviceInfo read the command header it
''' stores, and the title and grid accessors read the grid that InitDataBinding creates.
''' </summary>
Public Class IecProfileBufferModel

#Region "Public Events"

  ''' <summary>
  ''' Raised first in each DisposeDataBinding, before the old grid is disposed, with the flag passed
  ''' in; InitDataBinding forwards its resume-layout flag here.
  ''' </summary>
  Public Event DataBindingDisposing As EventHandler(Of MAP.Common.BooleanValueEventArgs)
  ''' <summary>
  ''' Raised at the end of InitDataBinding with its resume-layout flag; it is not raised when
  ''' InitArrayItemTable yields no header items, because InitDataBinding returns early then.
  ''' </summary>
  Public Event DataBindingInitialized As EventHandler(Of MAP.Common.BooleanValueEventArgs)
  Public Event DataBindingUpdating As EventHandler(Of EventArgs)

#End Region

#Region "Enumerations"

  ''' <summary>
  ''' Each member name becomes a column name in the column-info table, since
  ''' InitArrayColumnInfoTable iterates the enum, so adding a member adds a column there; the
  ''' grid-column properties read and write row fields by these names.
  ''' </summary>
  Private Enum GridColumnInfoNames
    FieldUnit
    VisibleObjectLogicalName
    AttributeIndex
  End Enum

  ''' <summary>
  ''' The member name is the column that InitArrayInfoTable adds to the hidden info table and that
  ''' GridTableCapturePeriodInMinutes and UpdateGridDataColumnCaptions read back.
  ''' </summary>
  Private Enum GridInfoNames
    CapturePeriodInMinutes
  End Enum

#End Region

#Region "Private Class: Column Information"

  ''' <summary>
  ''' Describes one grid column before it is created: caption name, unit, and the lookup object name
  ''' and attribute index that CreateDataColumnAt copies into the column-info row. The defaults give
  ''' no lookup name, unit "-" (captioned without brackets) and index -1.
  ''' </summary>
  Public Class ColumnInfo

#Region "Private Fields"

    Private m_Name As String = String.Empty
    Private m_CommandCode As String = String.Empty
    Private m_Unit As String = String.Empty
    Private m_VisibleObjectLogicalName As String = String.Empty
    Private m_AttributeIndex As Integer = -1

#End Region

#Region "Constructors"

    Public Sub New(ByVal aCommandCode As String, ByVal aName As String, Optional ByVal aVisibleObjectLogicalName As String = "", Optional ByVal aUnit As String = "-", Optional ByVal anAttributeIndex As Integer = -1)
      m_CommandCode = aCommandCode
      m_Name = aName
      m_Unit = aUnit
      m_VisibleObjectLogicalName = aVisibleObjectLogicalName
      m_AttributeIndex = anAttributeIndex
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Name As String
      Get
        Return m_Name
      End Get
    End Property

    Public ReadOnly Property Unit As String
      Get
        Return m_Unit
      End Get
    End Property

    Public ReadOnly Property AttributeIndex As Integer
      Get
        Return m_AttributeIndex
      End Get
    End Property

    Public ReadOnly Property VisibleObjectLogicalName() As String
      Get
        Return m_VisibleObjectLogicalName
      End Get
    End Property

#End Region

  End Class

#End Region

#Region "Private Constants"

  ''' <summary>
  ''' Translator lookup keys: the first two give the timestamp caption with and without a capture
  ''' period, the third names the status column's lookup object.
  ''' </summary>
  Private Const LOOKUP_TIMESTAMP_PERIOD As String = "TIME_STAMP_TM"
  Private Const LOOKUP_TIMESTAMP As String = "TIME_STAMP"
  Private Const LOOKUP_PROFILE_STATUS As String = "PROFILE_STATUS"

  ''' <summary>
  ''' Command codes recognised by GetAttributeIndex and IsEventLogStatus, each paired with the
  ''' attribute index that picks the status column's name and drives its tooltips.
  ''' </summary>
  Private Const LOAD_PROFILE_COMMAND_CODE As String = "P.01"
  Private Const LOAD_PROFILE_ATTRIBUTE_INDEX As Integer = 18
  Private Const EVENT_LOG_COMMAND_CODE As String = "P.98"
  Private Const EVENT_LOG_ATTRIBUTE_INDEX As Integer = 2
  ''' <summary>
  ''' Positions in a split header line: items 0 to 3 are timestamp, status, capture period and
  ''' register count, and the register name/unit pairs begin at index 4.
  ''' </summary>
  Private Const COLUMN_CAPTURE_PERIOD As Integer = 2
  Private Const COLUMN_NUMBER_REGISTERS As Integer = 3
  Private Const MINIMUM_HEADER_ITEMS As Integer = 4
  ''' <summary>
  ''' Lines are separated by CR LF and items inside a line by ")(", since each value sits in its own
  ''' round brackets.
  ''' </summary>
  Private Const PATTERN_SPLIT_LINE As String = ControlChars.CrLf
  Private Const PATTERN_SPLIT_ITEMS As String = ")("
  Private Const FORMAT_COLUMN_CAPTION_UNIT As String = "{0} [{1}]"

  ''' <summary>
  ''' A unit of "-" means no unit. GRID_VALUE_POSTFIX_MARK flags timestamps computed from the
  ''' capture period rather than read from a header, and it is stripped again for text and Excel
  ''' output.
  ''' </summary>
  Public Const FIELD_UNIT_NO_SYMBOL As String = "-"
  Public Const GRID_VALUE_POSTFIX_MARK As String = " *"

#End Region

#Region "Private Fields"

  Private m_CommandManager As Commands = Nothing
  Private m_Translator As Translation = Nothing
  Private m_GuiCmdHeader As CmdDataSet = Nothing
  Private m_GuiCmdType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.InternalCmd
  Private m_CommandLabel As String = Nothing
  Private m_Initialized As Boolean = False
  Private m_Calendar As System.Globalization.Calendar
  Private m_DeviceInformation As DeviceInformation = Nothing
  ''' <summary>
  ''' Raw profile stream; it only changes through IecData, which rebuilds the grid.
  ''' </summary>
  Private m_IecData As String = Nothing

  Private m_GridData As ArrayFieldDataSet = Nothing
  ''' <summary>
  ''' File-name-safe copy of the grid title, used as the workbook and sheet name for Excel export.
  ''' </summary>
  Private m_ValidGridTableTitleFileName As String = Nothing
  Private m_SaveAsTextEnabled As Boolean = False
  Private m_ExportToExcelEnabled As Boolean = False

  ''' <summary>
  ''' Turns a status cell's text into tooltip text in GetCellToolTipText, using the column's lookup
  ''' object name, its attribute index and the device information.
  ''' </summary>
  Private m_EventAnalyser As NORLANIA.dMAP.ClientBase.WPF.dMAPEventAndStatusMapperManager = New NORLANIA.dMAP.ClientBase.WPF.dMAPEventAndStatusMapperManager

#End Region

#Region "Properties"

  ''' <summary>
  ''' When not empty, InitDataBinding applies it as the data set name to both new and adopted grids.
  ''' </summary>
  Public Overridable Property ArrayFieldDataSetName As String = String.Empty
  ''' <summary>
  ''' Parsing state shared by InitArrayItemTable, FillArrayItemTable and the helpers; header lines
  ''' overwrite it, and it is not reset between fills or bindings.
  ''' </summary>
  Private Property NumberOfRegisters As Integer = 0
  Private Property CommandCode As String = String.Empty
  ''' <summary>
  ''' CurrentTimestamp holds the last header's timestamp until a row uses it, then Date.MaxValue,
  ''' which makes later rows extrapolate from LastTimestamp.
  ''' </summary>
  Private Property LastTimestamp As Date = Date.MinValue
  Private Property CurrentTimestamp As Date = Date.MinValue
  Private Property LastStatusCode As String = String.Empty

#End Region

#Region "Properties: Mandatory Members"

  Private ReadOnly Property Translator As Translation
    Get
      Return m_Translator
    End Get
  End Property

  Private ReadOnly Property Calendar() As System.Globalization.Calendar
    Get
      Return m_Calendar
    End Get
  End Property

  ''' <summary>
  ''' Built lazily from the command header's device info the first time it is needed and cleared by
  ''' DisposeDataBinding, so each new binding rebuilds it; stays Nothing while there is no header or
  ''' no header device info.
  ''' </summary>
  Private ReadOnly Property DeviceInfo() As NORLANIA.MAP.Common.DeviceInformation
    Get
      If IsNothing(m_DeviceInformation) AndAlso Not IsNothing(GuiCmdHeader) AndAlso Not IsNothing(GuiCmdHeader.DeviceInfo) Then
        m_DeviceInformation = New NORLANIA.MAP.Common.DeviceInformation(GuiCmdHeader.DeviceInfo.DeviceID, GuiCmdHeader.DeviceInfo.ModelID, GuiCmdHeader.DeviceInfo.Firmware, GuiCmdHeader.DeviceInfo.ConfigID, GuiCmdHeader.DeviceInfo.SWConfigID, GuiCmdHeader.DeviceInfo.TransmittingContacts)
      End If
      Return m_DeviceInformation
    End Get
  End Property

  Private ReadOnly Property GuiCmdHeader As CmdDataSet
    Get
      Return m_GuiCmdHeader
    End Get
  End Property

  Private ReadOnly Property CommandLabel As String
    Get
      Return m_CommandLabel
    End Get
  End Property

  ''' <summary>
  ''' Comparison is by reference, so an equal string held in a new instance still triggers a
  ''' rebuild. A null or empty value leaves no grid behind; any other value rebuilds the grid and
  ''' sets the title to "label - device ID".
  ''' </summary>
  Public Overridable Property IecData As String
    Get
      Return m_IecData
    End Get

    Set(aValue As String)
      If Not Object.ReferenceEquals(aValue, m_IecData) Then
        DisposeDataBinding()
        m_IecData = aValue
        If Not String.IsNullOrEmpty(m_IecData) Then
          InitDataBinding()
          ' Replaces the bare device ID that InitDataBinding set as the title.
          GridTableTitle = String.Format("{0} - {1}", CommandLabel, GuiCmdHeader.DeviceInfo.DeviceID)
        End If
      End If
    End Set
  End Property

#End Region

#Region "Properties: Grid Data Access"

#Region "Grid Table"

  Public ReadOnly Property GridData As ArrayFieldDataSet
    Get
      Return m_GridData
    End Get
  End Property

  ''' <summary>
  ''' Reads and writes the grid's title and keeps ValidGridTableTitleFileName in step; the file-name
  ''' copy is only recomputed while it is still empty or when the title actually changes.
  ''' </summary>
  Protected Property GridTableTitle As String 'Set is used in OpenXmlFile(...)
    Get
      Return GridData.Infos.Title
    End Get

    Set(aValue As String)
      If String.IsNullOrEmpty(m_ValidGridTableTitleFileName) OrElse Not String.Equals(aValue, GridData.Infos.Title) Then
        GridData.Infos.Title = aValue
        m_ValidGridTableTitleFileName = aValue
        ' Each character the platform forbids in file names becomes "-", e.g. "Load/Profile: 1"
        ' gives "Load-Profile- 1" on Windows.
        For Each Character As Char In System.IO.Path.GetInvalidFileNameChars
          m_ValidGridTableTitleFileName = m_ValidGridTableTitleFileName.Replace(CStr(Character), "-")
        Next
      End If
    End Set
  End Property

  ''' <summary>
  ''' Stored in a string column whose default is "-1" (see InitArrayInfoTable) and converted with
  ''' CInt; a value of zero or less means no capture period is known and selects the plain timestamp
  ''' caption.
  ''' </summary>
  Protected Property GridTableCapturePeriodInMinutes As Integer
    Get
      Return CInt( _
              (GridData.Infos.Item(GridInfoNames.CapturePeriodInMinutes.ToString())) _
            )
    End Get

    Set(aValue As Integer)
      GridData.Infos.Item(GridInfoNames.CapturePeriodInMinutes.ToString()) = CObj(aValue)
    End Set
  End Property

  Public ReadOnly Property ValidGridTableTitleFileName() As String
    Get
      Return m_ValidGridTableTitleFileName
    End Get
  End Property

#End Region

#Region "Grid Columns"

  ''' <summary>
  ''' Accessors over the column-info row at the given index, keyed by GridColumnInfoNames; the row
  ''' must already exist, which InitArrayItemTable ensures by adding a row before each
  ''' CreateDataColumnAt.
  ''' </summary>
  Private Property GridColumnFieldUnit(ByVal aColumnIndex As Integer) As String
    Get
      Return CStr( _
              (GridData.ColumnInfos.Item(aColumnIndex).Item(GridColumnInfoNames.FieldUnit.ToString())) _
            )
    End Get

    Set(aValue As String)
      GridData.ColumnInfos.Item(aColumnIndex).Item(GridColumnInfoNames.FieldUnit.ToString()) = CObj(aValue)
    End Set
  End Property

  Private Property GridColumnAttributeIndex(ByVal aColumnIndex As Integer) As Integer
    Get
      Return CInt( _
              (GridData.ColumnInfos.Item(aColumnIndex).Item(GridColumnInfoNames.AttributeIndex.ToString())) _
            )
    End Get

    Set(aValue As Integer)
      GridData.ColumnInfos.Item(aColumnIndex).Item(GridColumnInfoNames.AttributeIndex.ToString()) = CObj(aValue)
    End Set
  End Property

  Private Property GridColumnVisibleObjectLogicalName(ByVal aColumnIndex As Integer) As String
    Get
      Return CStr( _
              (GridData.ColumnInfos.Item(aColumnIndex).Item(GridColumnInfoNames.VisibleObjectLogicalName.ToString())) _
            )
    End Get

    Set(aValue As String)
      GridData.ColumnInfos.Item(aColumnIndex).Item(GridColumnInfoNames.VisibleObjectLogicalName.ToString()) = CObj(aValue)
    End Set
  End Property

#End Region

#End Region

#Region "Properties: Actions"

  Public Property SaveAsTextEnabled() As Boolean
    Get
      Return m_SaveAsTextEnabled
    End Get
    Set(value As Boolean)
      m_SaveAsTextEnabled = value
    End Set
  End Property

  Public Property ExportToExcelEnabled() As Boolean
    Get
      Return m_ExportToExcelEnabled
    End Get
    Set(value As Boolean)
      m_ExportToExcelEnabled = value
    End Set
  End Property

#End Region

#Region "Public Methods: Initialization"

  ''' <summary>
  ''' Must be called before IecData is set: stores the collaborators and derives, from the header's
  ''' command, the command type and the label later used in the grid title.
  ''' </summary>
  Public Sub Init(ByVal aCommandManager As Commands, _
                          ByVal aTranslator As Translation, _
                          ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
                          ByVal aGuiCmdHeader As CmdDataSet, _
                          ByVal aCalendar As Globalization.Calendar)
    m_CommandManager = aCommandManager
    m_Translator = aTranslator
    m_GuiCmdHeader = aGuiCmdHeader
    m_Calendar = aCalendar
    m_GuiCmdType = GuiCmdBase.CCommandTypes(m_GuiCmdHeader.Command.CommandTypeValue)
    m_CommandLabel = aCommandAndTreeTextManager.GetCommandText(m_GuiCmdHeader.Command.CommandName, m_GuiCmdType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
    m_Initialized = True
  End Sub

#End Region

#Region "Methods: Initialization"

  ''' <summary>
  ''' Raises DataBindingDisposing first so listeners can let go of the old grid, then drops the
  ''' cached device info and disposes the grid; with no grid present it only raises the event.
  ''' </summary>
  Public Overridable Sub DisposeDataBinding(Optional ByVal aDoSuspendLayout As Boolean = False)
    RaiseEvent DataBindingDisposing(Me, New MAP.Common.BooleanValueEventArgs(aDoSuspendLayout))
    If Not IsNothing(m_DeviceInformation) Then
      m_DeviceInformation = Nothing
    End If
    If Not IsNothing(m_GridData) Then
      m_GridData.Dispose()
      m_GridData = Nothing
    End If
  End Sub

  ''' <summary>
  ''' With no grid passed, builds a new data set and, if IecData is set, fills it from the stream;
  ''' with a grid passed (as OpenXmlFile does), adopts it and takes its title from the first
  ''' table-info row.
  ''' </summary>
  Public Overridable Sub InitDataBinding(Optional ByVal aGridData As ArrayFieldDataSet = Nothing, Optional ByVal aDoResumeLayout As Boolean = False)
    DisposeDataBinding(aDoResumeLayout)
    If IsNothing(aGridData) Then
      'create tables and columns for a new data set
      m_GridData = New ArrayFieldDataSet

      'table [GridInfos] has a hidden columns
      InitArrayInfoTable()

      'table [Items] has no columns and no rows
      GridTableTitle = GuiCmdHeader.DeviceInfo.DeviceID
      InitArrayColumnInfoTable()

      If Not IsNothing(IecData) Then
        'table [Items] has columns and rows
        Dim lNumberColumns As Integer = InitArrayItemTable()
        ' InitArrayItemTable returns the header item count, which is 0 when the stream has no
        ' command code before its first "("; the grid then stays empty, and neither the data set
        ' name nor DataBindingInitialized is applied.
        If (0 >= lNumberColumns) Then
          Exit Sub
        End If
        FillArrayItemTable(IecData)
      End If
    Else
      'manage an existing data set with its tables and columns
      m_GridData = aGridData
      ' An adopted grid without table-info rows keeps whatever title it already has.
      If (0 < m_GridData.TableInfos.Rows.Count) Then
        GridTableTitle = CStr(m_GridData.TableInfos.Rows(0).Item(m_GridData.TableInfos.TitleColumn))
      End If
    End If

    If Not String.IsNullOrEmpty(ArrayFieldDataSetName) Then
      m_GridData.DataSetName = ArrayFieldDataSetName
    End If

    RaiseEvent DataBindingInitialized(Me, New MAP.Common.BooleanValueEventArgs(aDoResumeLayout))
  End Sub

  ''' <summary>
  ''' Adds the single hidden capture-period column to the info table of the given grid, or of
  ''' GridData when none is given; its default "-1" is what GridTableCapturePeriodInMinutes returns
  ''' until a header supplies a period. OpenXmlFile calls it on a fresh grid so the column is
  ''' present before the file is read into it.
  ''' </summary>
  Public Overridable Sub InitArrayInfoTable(Optional ByVal aGridData As ArrayFieldDataSet = Nothing)
    Dim lGridData As ArrayFieldDataSet = aGridData

    If IsNothing(lGridData) Then
      lGridData = GridData
    End If

    Dim lColumnInfo As System.Data.DataColumn = Nothing
    lGridData.TableInfos.BeginInit()

    Try
      'Capture Period
      lColumnInfo = New DataColumn(GridInfoNames.CapturePeriodInMinutes.ToString())
      lColumnInfo.ColumnMapping = MappingType.Element
      lColumnInfo.DataType = GetType(String)
      lColumnInfo.AllowDBNull = False
      lColumnInfo.Unique = False
      lColumnInfo.ReadOnly = False
      lColumnInfo.DefaultValue = CType("-1", String)
      lGridData.TableInfos.Columns.Add(lColumnInfo)
    Catch ex As Exception
      Throw
    Finally
      ' EndInit runs even when adding the column throws, so the table does not stay in
      ' initialisation mode.
      lGridData.TableInfos.EndInit()
    End Try
  End Sub

  ''' <summary>
  ''' Creates one string column per GridColumnInfoNames member, each empty by default, and returns
  ''' the column count of the column-info table.
  ''' </summary>
  Public Overridable Function InitArrayColumnInfoTable() As Integer
    Dim lColumnInfo As System.Data.DataColumn = Nothing
    GridData.ColumnInfos.BeginInit()

    Try
      'Unit
      For Each lName As GridColumnInfoNames In System.Enum.GetValues( _
                                          GetType(GridColumnInfoNames) _
                                        )
        lColumnInfo = New Data.DataColumn(lName.ToString())
        lColumnInfo.ColumnMapping = MappingType.Attribute
        lColumnInfo.DataType = GetType(String)
        lColumnInfo.DefaultValue = CType(String.Empty, String)
        lColumnInfo.AllowDBNull = False
        lColumnInfo.Unique = False
        lColumnInfo.ReadOnly = False
        GridData.ColumnInfos.Columns.Add(lColumnInfo)
      Next
    Catch ex As Exception
      Throw
    Finally
      GridData.ColumnInfos.EndInit()
    End Try

    Return GridData.ColumnInfos.Columns.Count
  End Function

  ''' <summary>
  ''' Derives the item columns from the first line of IecData and returns the number of items in
  ''' that header line, not the number of columns made. Example:
  ''' "P.01(ts)(st)(15)(1)(1.8.0)(kWh)(5.2)" sets CommandCode "P.01" and splits into 7 items; with
  ''' one register it adds a time column, a status column and one register column captioned "1.8.0
  ''' [kWh]".
  ''' </summary>
  Public Overridable Function InitArrayItemTable() As Integer
    Dim lNumberColumns As Integer = 0
    GridData.Items.BeginInit()

    Try
      Dim lDataLineX As String = IecData

      ''The data starts on caption_index_1
      Dim lIndex1 As Integer = lDataLineX.IndexOf("("c)
      ' The code before the first "(" must be non-empty; when "(" is missing or comes first,
      ' nothing is parsed and 0 is returned.
      If 0 < lIndex1 Then
        CommandCode = lDataLineX.Substring(0, lIndex1)
        lDataLineX = lDataLineX.Substring(lIndex1)

        ''Format of 'IecData' is 'P.01 (20121204103000)(10)(1)(1,2,3)(1,2,3)(1,2,3)
        ''Divide the inner arrays
        Dim lLinesOfArrayItems As String() = GetLines(lDataLineX)

        ''Split the header line to get the column headings
        Dim lNormalizedHeader As String = GetNormalizedLine(lLinesOfArrayItems(0), True)
        Dim lHeaderItems As String() = GetItems(lNormalizedHeader)

        ''Translate the header line
        Dim lFreeToBeDefinedColumnInfos As New List(Of ColumnInfo)()
        lNumberColumns = lHeaderItems.Count()
        ' With fewer than four header items no columns are defined, yet the item count is still
        ' returned.
        If (MINIMUM_HEADER_ITEMS <= lHeaderItems.Length) Then
          If Not String.IsNullOrEmpty(lHeaderItems(COLUMN_CAPTURE_PERIOD)) Then
            ' An empty period item leaves the info table's default of -1 in place, which then
            ' selects the untimed caption below.
            GridTableCapturePeriodInMinutes = CInt(lHeaderItems(2))
          End If
          NumberOfRegisters = CInt(lHeaderItems(COLUMN_NUMBER_REGISTERS))

          Dim lCaption As String = FIELD_UNIT_NO_SYMBOL
          ' A positive period picks the Time_tm lookup and formats the period into it; otherwise
          ' the plain Time lookup is used.
          If (0 < GridTableCapturePeriodInMinutes) Then
            lCaption = Translator.GetErrorLookupObjectName(My.Resources.Resources.Time_tm, 0, 0)
            lCaption = String.Format(lCaption, GridTableCapturePeriodInMinutes)
          Else
            lCaption = Translator.GetErrorLookupObjectName(My.Resources.Resources.Time, 0, 0)
          End If

          lFreeToBeDefinedColumnInfos.Add(New ColumnInfo(CommandCode, lCaption, String.Empty, FIELD_UNIT_NO_SYMBOL))

          ' The status column's name follows the command code: the event log code gives the
          ' Event_Nr resource, the load profile code the EDIS_Status resource, and any other code
          ' the PROFILE_STATUS key itself; the attribute index is kept for tooltips and caption
          ' updates.
          Dim lAttributeIndexOfLookups As Integer = GetAttributeIndex(CommandCode)
          Dim lLookupKey As String = LOOKUP_PROFILE_STATUS
          Select Case lAttributeIndexOfLookups
            Case 2
              lLookupKey = My.Resources.Resources.Event_Nr
            Case LOAD_PROFILE_ATTRIBUTE_INDEX
              lLookupKey = My.Resources.Resources.EDIS_Status
          End Select

          lFreeToBeDefinedColumnInfos.Add(New ColumnInfo(CommandCode, lLookupKey, LOOKUP_PROFILE_STATUS, FIELD_UNIT_NO_SYMBOL, lAttributeIndexOfLookups))

          ' Register r takes its name from item 4+2r and its unit from item 4+2r+1, so r=1 uses
          ' items 6 and 7; the header must hold all 4+2n items, or the array indexing throws.
          For lRegister As Integer = 0 To NumberOfRegisters - 1
            Dim lValue As String = lHeaderItems(4 + 2 * lRegister)
            Dim lUnit As String = lHeaderItems(4 + 2 * lRegister + 1)
            lFreeToBeDefinedColumnInfos.Add(New ColumnInfo(CommandCode, lValue, String.Empty, lUnit))
          Next
        End If

        ''Add the columns to the grid
        For lColumnIndex As Integer = 0 To lFreeToBeDefinedColumnInfos.Count - 1
          ' A column-info row is appended before each CreateDataColumnAt, because that method
          ' writes into the row at the same index.
          GridData.ColumnInfos.AddColumnInfosRow()
          CreateDataColumnAt(lColumnIndex, lFreeToBeDefinedColumnInfos.Item(lColumnIndex))
        Next
      End If
    Catch ex As Exception
      Throw
    Finally
      ' EndInit runs even if parsing throws, and the exception is rethrown to InitDataBinding's
      ' caller.
      GridData.Items.EndInit()
    End Try

    Return lNumberColumns
  End Function

  ''' <summary>
  ''' Strips every leading "(" and every trailing ")", not just one, e.g. "((a)(b))" gives "a)(b".
  ''' </summary>
  Private Shared Function RemoveSurroundingBrackets(ByVal aValue As String) As String
    aValue = aValue.TrimStart("("c)
    aValue = aValue.TrimEnd(")"c)
    Return aValue
  End Function

  ''' <summary>
  ''' Adds a read-only string item column named "c" plus the index, and records the column's unit,
  ''' attribute index and lookup name in column-info row aDataColumnIndex, which must already exist.
  ''' </summary>
  Public Overridable Function CreateDataColumnAt(ByVal aDataColumnIndex As Integer, _
                                                 ByVal aColumnInfo As ColumnInfo) _
                                               As DataColumn
    'Data column
    Dim lDataColumn As DataColumn = New DataColumn("c" & aDataColumnIndex)
    lDataColumn.ReadOnly = True
    lDataColumn.AllowDBNull = False
    lDataColumn.Unique = False
    lDataColumn.ColumnMapping = MappingType.Attribute
    lDataColumn.Caption = CStr(aDataColumnIndex)
    lDataColumn.DataType = GetType(System.String)
    lDataColumn.DefaultValue = CType(String.Empty, String)

    ' The caption shows the unit in brackets unless it is "-" or empty: name "1.8.0" with unit
    ' "kWh" gives "1.8.0 [kWh]", and with unit "-" just "1.8.0".
    If String.Equals(FIELD_UNIT_NO_SYMBOL, aColumnInfo.Unit) OrElse String.IsNullOrEmpty(aColumnInfo.Unit) Then
      lDataColumn.Caption = aColumnInfo.Name
    Else
      lDataColumn.Caption = String.Format(FORMAT_COLUMN_CAPTION_UNIT, aColumnInfo.Name, aColumnInfo.Unit)
    End If
    GridData.Items.Columns.Add(lDataColumn)

    'Column Info
    GridColumnFieldUnit(aDataColumnIndex) = aColumnInfo.Unit
    GridColumnAttributeIndex(aDataColumnIndex) = aColumnInfo.AttributeIndex
    GridColumnVisibleObjectLogicalName(aDataColumnIndex) = aColumnInfo.VisibleObjectLogicalName
    Return lDataColumn
  End Function

#End Region

#Region "Methods: Update"

  ''' <summary>
  ''' Re-derives translated captions for a grid loaded from XML: item column 1 gets the timestamp
  ''' caption, with the stored period formatted in when positive, and item column 2 the status
  ''' caption from the attribute index in column-info row 1, which describes that column.
  ''' </summary>
  Protected Sub UpdateGridDataColumnCaptions(ByVal aGridData As ArrayFieldDataSet)
    Dim lCapturePeriodInMinutes As Integer = CInt( _
            (aGridData.Infos.Item(GridInfoNames.CapturePeriodInMinutes.ToString())) _
          )
    Dim lAttributeIndexOfLookups As Integer = CInt( _
            (aGridData.ColumnInfos.Item(1).Item(GridColumnInfoNames.AttributeIndex.ToString())) _
          )

    If (0 < lCapturePeriodInMinutes) Then
      aGridData.Items.Columns(1).Caption = String.Format(Translator.GetErrorLookupObjectName(LOOKUP_TIMESTAMP_PERIOD, 0, 0), lCapturePeriodInMinutes)
    Else
      aGridData.Items.Columns(1).Caption = Translator.GetErrorLookupObjectName(LOOKUP_TIMESTAMP, 0, 0)
    End If
    aGridData.Items.Columns(2).Caption = Translator.GetErrorLookupObjectName(LOOKUP_PROFILE_STATUS, lAttributeIndexOfLookups, 0)
  End Sub

#End Region

#Region "Methods: [Private]Helpers"

  ''' <summary>
  ''' The load profile code maps to 18, the event log code to 2; any other code gives 0.
  ''' </summary>
  Private Function GetAttributeIndex(ByVal aCommandCode As String) As Integer
    Select Case aCommandCode
      Case LOAD_PROFILE_COMMAND_CODE
        Return LOAD_PROFILE_ATTRIBUTE_INDEX
      Case EVENT_LOG_COMMAND_CODE
        Return EVENT_LOG_ATTRIBUTE_INDEX
      Case Else
        Return 0
    End Select
  End Function

  ''' <summary>
  ''' Drops a single trailing CR LF before splitting, so the stream does not end in an empty line;
  ''' other empty lines stay in the result.
  ''' </summary>
  Private Function GetLines(ByVal aData As String) As String()
    Dim lData As String = aData
    If lData.EndsWith(PATTERN_SPLIT_LINE) Then
      lData = lData.Remove(lData.Length - PATTERN_SPLIT_LINE.Length, PATTERN_SPLIT_LINE.Length)
    End If
    Return lData.Split(New String() {PATTERN_SPLIT_LINE}, StringSplitOptions.None)
  End Function

  ''' <summary>
  ''' Empty items are kept, e.g. "a)()(b" yields "a", "" and "b".
  ''' </summary>
  Private Function GetItems(ByVal aData As String) As String()
    Return aData.Split(New String() {PATTERN_SPLIT_ITEMS}, StringSplitOptions.None)
  End Function

  ''' <summary>
  ''' A line is skipped unless it has at least NumberOfRegisters items; while no registers are
  ''' known, every line passes.
  ''' </summary>
  Private Function ItemsAreValid(ByVal aItems As String()) As Boolean
    If (NumberOfRegisters <= aItems.Length) Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Header lines are cut to start at their first "(", which drops the command code, so they must
  ''' contain one; every line then loses its outer brackets.
  ''' </summary>
  Private Function GetNormalizedLine(ByVal aLine As String, _
                                     ByVal aIsHeaderLine As Boolean) _
                                   As String
    If aIsHeaderLine Then
      aLine = aLine.Substring(aLine.IndexOf("("c))
    End If
    aLine = RemoveSurroundingBrackets(aLine)
    Return aLine
  End Function

  ''' <summary>
  ''' A line counts as a header when it starts with the command code; with an empty command code,
  ''' StartsWith matches every line.
  ''' </summary>
  Private Function GetIsHeaderLine(ByVal aValue As String) As Boolean
    Return aValue.StartsWith(CommandCode)
  End Function

  ''' <summary>
  ''' Copies the first four header items into the parsing state: the timestamp parsed with the
  ''' calendar from item 0 minus its first character, the status code, the capture period (only if
  ''' non-empty) and the register count. A shorter header changes nothing.
  ''' </summary>
  Private Sub UpdateLastHeaderData(ByVal aItems As String())
    If (MINIMUM_HEADER_ITEMS <= aItems.Count) Then
      For lIndex As Integer = 0 To MINIMUM_HEADER_ITEMS - 1
        Select Case lIndex
          Case 0
            CurrentTimestamp = NORLANIA.dMAP110.Common.MapDateTime.s_GetIecDateTime(aItems(lIndex).Substring(1), Calendar)
          Case 1
            LastStatusCode = aItems(lIndex)
          Case 2
            If (String.IsNullOrEmpty(aItems(lIndex))) = False Then
              GridTableCapturePeriodInMinutes = CInt(aItems(lIndex))
            End If
          Case 3
            NumberOfRegisters = CInt(aItems(lIndex))
        End Select
      Next
    End If
  End Sub

  ''' <summary>
  ''' Date.MaxValue is the marker that FillArrayItemTable sets once a row has used the header
  ''' timestamp.
  ''' </summary>
  Private Function HasNoTimestamp() As Boolean
    If Date.MaxValue.Equals(CurrentTimestamp) Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Data lines always carry values; a header line only does when it has more than 4+2n items, e.g.
  ''' with n=2 it needs at least 9.
  ''' </summary>
  Private Function LineContainsData(ByVal aItems As String(), _
                                    ByVal aIsHeaderLine As Boolean) As Boolean
    Dim lNumberOfItems As Integer = MINIMUM_HEADER_ITEMS
    lNumberOfItems += NumberOfRegisters * 2
    Return Not aIsHeaderLine OrElse _
            lNumberOfItems < aItems.Length
  End Function

#End Region

#Region "Methods: Grid Data Access"

#Region "Grid Rows"

  ''' <summary>
  ''' Rebuilds the item rows line by line. Each header line refreshes timestamp, status, period and
  ''' register count, and its trailing values become a row; each following data line becomes a row
  ''' timed by adding the capture period to the previous row's time and marked " *". Example: a
  ''' header at 10:00 with period 15 gives 10:00, 10:15 * and 10:30 *.
  ''' </summary>
  Public Sub FillArrayItemTable(ByVal aIecData As String)
    ' Start filling table fresh
    GridData.Items.Clear()

    Dim lLines As String() = GetLines(aIecData)
    If 0 < lLines.Length Then
      GridData.Items.BeginLoadData()
      ' One reused value buffer sized to the item columns: index 0 takes the row number, 1 the
      ' timestamp text, 2 the status, and 3 onwards the register values.
      Dim lColumnValues(GridData.Items.Columns.Count - 1) As Object
      Dim lRowIndex As Integer = 0
      For Each lLine As String In lLines
        Dim lIsHeaderLine As Boolean = GetIsHeaderLine(lLine)
        lLine = GetNormalizedLine(lLine, lIsHeaderLine)
        Dim lItems As String() = GetItems(lLine)
        If Not ItemsAreValid(lItems) Then
          Continue For
        Else
          lColumnValues(0) = CObj(lRowIndex)
          If lIsHeaderLine Then
            UpdateLastHeaderData(lItems)
          End If
          If Not LineContainsData(lItems, lIsHeaderLine) Then
            Continue For
          Else
            Dim TimeStampResult As String = String.Empty
            Dim lTimestamp As Date = CurrentTimestamp
            If HasNoTimestamp() Then
              lTimestamp = LastTimestamp.AddMinutes(GridTableCapturePeriodInMinutes)
              TimeStampResult = NORLANIA.dMAP110.Common.MapDateTime.s_GetFormatedProfileDateTime(lTimestamp, lTimestamp, Calendar) & GRID_VALUE_POSTFIX_MARK
            Else
              TimeStampResult = NORLANIA.dMAP110.Common.MapDateTime.s_GetFormatedProfileDateTime(lTimestamp, lTimestamp, Calendar)
            End If

            lColumnValues(1) = CObj(TimeStampResult)
            lColumnValues(2) = CObj(LastStatusCode)
            Dim lOffset As Integer = 0
            ' On a header line the values follow the 4+2n header items; on a data line they start
            ' at item 0.
            If lIsHeaderLine Then
              lOffset = 4
              lOffset += 2 * NumberOfRegisters
            End If
            For lRegisterIndex As Integer = 0 To NumberOfRegisters - 1
              lColumnValues(3 + lRegisterIndex) = CObj(lItems(lOffset + lRegisterIndex))
            Next
            ' Rows are loaded without accepting changes, between BeginLoadData and EndLoadData.
            GridData.Items.LoadDataRow(lColumnValues, False)
            lRowIndex += 1
            LastTimestamp = lTimestamp
            ' Resetting to Date.MaxValue makes the next row extrapolate unless another header
            ' supplies a timestamp first.
            CurrentTimestamp = Date.MaxValue
          End If
        End If
      Next
      GridData.Items.EndLoadData()
    End If
  End Sub

  Public Overridable Function GetDataColumnValueAt(ByVal aDataColumnIndex As Integer, _
                                                   ByVal aColumnField As MAP.Common.DeviceDescriptionDataSet.FieldsRow, _
                                                   Optional ByVal aColumnFieldOfPreviousRow As MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing, _
                                                   Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing) _
                                                 As Object
    Return ""
  End Function

  Public Overridable Function GetColumnHeaderToolTipText(ByVal aColumnIndex As Integer) As String
    Return Nothing
  End Function

  ''' <summary>
  ''' True only for item column 2 (status) of an event log, known from CommandCode or, when no
  ''' command code has been parsed (as after OpenXmlFile), from the header's stream result starting
  ''' with the event log code.
  ''' </summary>
  Private Function IsEventLogStatus(ByVal aColumnIndex As Integer) As Boolean
    If (2 = aColumnIndex) AndAlso (EVENT_LOG_COMMAND_CODE = CommandCode) Then
      Return True
    Else
      If (2 = aColumnIndex) AndAlso String.IsNullOrEmpty(CommandCode) Then
        Dim lIecProfileBufferHeader As CmdHeaderReadIecProfileBufferDataSet = TryCast(GuiCmdHeader, CmdHeaderReadIecProfileBufferDataSet)
        If Not IsNothing(lIecProfileBufferHeader) AndAlso lIecProfileBufferHeader.IecStreamResult.StartsWith(EVENT_LOG_COMMAND_CODE) Then
          Return True
        End If
      End If
      Return False
    End If
  End Function

  ''' <summary>
  ''' Status tooltips come from the event analyser, fed with the cell text and with column-info row
  ''' aColumnIndex-1, which describes this item column. Event log status cells, negative row indexes
  ''' and column 0 get an empty string, and any exception also yields empty text.
  ''' </summary>
  Public Overridable Function GetCellToolTipText(ByVal aRowIndex As Integer, ByVal aColumnIndex As Integer, ByVal aContent As String) As String
    Dim ReturnString As String = String.Empty
    Try
      If IsEventLogStatus(aColumnIndex) Then
        Return String.Empty
      End If
      If (-1 < aRowIndex) AndAlso (0 < aColumnIndex) Then
        ''display-orders in the table are defined 'sparse-filled'
        ReturnString = m_EventAnalyser.GetAnalyserText(aContent, _
        aContent.Length, _
        GridColumnVisibleObjectLogicalName(aColumnIndex - 1), _
        GridColumnAttributeIndex(aColumnIndex - 1), _
        DeviceInfo, _
        False)
      End If
    Catch ex As Exception
    End Try

    Return ReturnString
  End Function

#End Region

#Region "Grid File"

  ''' <summary>
  ''' Reads the file into a fresh grid first, so if reading or caption translation throws, the
  ''' current binding stays as it was because InitDataBinding has not run yet. After adoption, the
  ''' title becomes the file name without extension.
  ''' </summary>
  Public Overridable Sub OpenXmlFile(ByVal aFileName As String)
    'Fail safe - read all data into a temporary grid
    Dim lTempGrid As ArrayFieldDataSet = New ArrayFieldDataSet
    InitArrayInfoTable(lTempGrid) 'Add hidden information tag "CapturePeriod"
    GuiCmdBaseClass.ReadXmlCommandResult(aFileName, lTempGrid, Nothing, XmlReadMode.ReadSchema)
    UpdateGridDataColumnCaptions(lTempGrid)
    InitDataBinding(lTempGrid, True) 'get the data and show it
    GridTableTitle = System.IO.Path.GetFileNameWithoutExtension(aFileName)
  End Sub

  Public Overridable Sub SaveXmlFile(ByVal aFileName As String)
    ' Writes the command header with the grid, including the schema that OpenXmlFile reads back
    ' with ReadSchema.
    GuiCmdBaseClass.WriteXmlCommandResult(aFileName, GuiCmdHeader, GridData, Nothing, XmlWriteMode.WriteSchema)
  End Sub

  ''' <summary>
  ''' Writes the title, a blank line, then tab-separated captions and rows of item columns 1
  ''' onwards; column 0 (row number) is left out, the " *" mark is removed from timestamps, and an
  ''' existing file is overwritten.
  ''' </summary>
  Public Overridable Sub SaveTxtFile(ByVal aFileName As String)
    Using lFileWriter As IO.StreamWriter = New IO.StreamWriter(aFileName, False)
      Dim lColumnNames As String = String.Empty
      Dim lColumnValue As String = Nothing
      Dim lConcatRowValues As String = String.Empty

      ''Write grid table title
      lFileWriter.WriteLine(GridTableTitle)
      lFileWriter.WriteLine()
      ''Write grid's column captions first
      For lColumnIndex As Integer = 1 To GridData.Items.Columns.Count - 1
        If (1 < lColumnIndex) Then
          lColumnNames &= ControlChars.Tab
        End If
        lColumnNames &= GridData.Items.Columns.Item(lColumnIndex).Caption
      Next
      lFileWriter.WriteLine(lColumnNames)

      ''Then its rows one by one
      For Each lRow As ArrayFieldDataSet.ItemsRow In GridData.Items
        lConcatRowValues = String.Empty
        For lColumnIndex As Integer = 1 To GridData.Items.Columns.Count - 1
          lColumnValue = lRow.Item(lColumnIndex).ToString
          ' Column 1 starts each line, so only later columns are preceded by a tab.
          Select Case lColumnIndex
            Case 1
              If lColumnValue.EndsWith(GRID_VALUE_POSTFIX_MARK) Then
                lColumnValue = lColumnValue.Substring(0, lColumnValue.Length - GRID_VALUE_POSTFIX_MARK.Length)
              End If
            Case Else
              lConcatRowValues &= ControlChars.Tab
          End Select
          lConcatRowValues &= lColumnValue
        Next
        lFileWriter.WriteLine(lConcatRowValues)
      Next
    End Using
  End Sub

#End Region

#Region "Grid Print"

  ''' <summary>
  ''' Writes captions to sheet row 1+rowOffset and values from row 2+rowOffset, one item column at a
  ''' time from column 1, and returns the last data row index; e.g. 10 rows at offset 0 fill rows 2
  ''' to 11 and return 11. The sheet is made visible even when an error is rethrown.
  ''' </summary>
  Public Overridable Function ExportExcelData(ByVal aOwner As System.Windows.Forms.IWin32Window, _
                                              ByVal aExcelApplication As NORLANIA.General.Common.IExcelProxy, _
                                              ByVal rowOffset As Integer) _
                                            As Integer
    Dim lNumberRows As Integer = GridData.Items.Rows.Count
    Dim lNumberColumns As Integer = GridData.Items.Columns.Count
    Dim lFirstRowIndex As Integer = 2 + rowOffset
    Dim lLastRowIndex As Integer = lFirstRowIndex + lNumberRows - 1

    Using lProgressSplash As General.Client.GUILayer.Windows.PercentageProgressSplash = _
              New General.Client.GUILayer.Windows.PercentageProgressSplash( _
                    aOwner, MAP.Client.GUILayer.Windows.My.Resources.Resources.IDS_PROGRESS_SPLASH_DEFAULT_TITLE, _
                    0, _
                    lFirstRowIndex + lNumberColumns - 2, _
                    False, _
                    False, _
                    1 _
                  )
      Try
        aExcelApplication.SetActiveWorksheetRangeFormat(1 + rowOffset, 1, 1 + rowOffset, lNumberColumns - 1, "@", _
            NORLANIA.General.Common.IExcelProxy.CellTextOrientations.Horizontal, _
            NORLANIA.General.Common.IExcelProxy.XlHAlign.xlHAlignCenter, _
            NORLANIA.General.Common.IExcelProxy.XlVAlign.xlVAlignTop, _
            False, _
            NORLANIA.General.Common.IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, _
            NORLANIA.General.Common.IExcelProxy.XlColorIndex.xlColorIndexWhite, _
            NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
            NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
            NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
            NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
            NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone, _
            NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
            NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone, _
            NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone, _
            NORLANIA.General.Common.IExcelProxy.XlColorIndex.xlColorIndexLime)

        ''Column captions
        For lColumnIndex As Integer = 1 To lNumberColumns - 1
          aExcelApplication.ActiveWorksheetCell(1 + rowOffset, lColumnIndex) = CStr(GridData.Items.Columns(lColumnIndex).Caption)
        Next
        lProgressSplash.Increment(1, Nothing)

        ' A rows-by-1 array is filled for each column and assigned to the whole column range in
        ' one call.
        Dim lColumnValues(lNumberRows - 1, 0) As Object
        Dim lColumnValue As String = Nothing
        Dim lNumberFormat As String = "@"
        For lColumnIndex As Integer = 1 To lNumberColumns - 1
          ' Column 1 gets a date-time format, column 2 text, and register columns the format
          ' recognised from their first row's value, applied to the whole column.
          Select Case lColumnIndex
            Case 1
              lNumberFormat = "yyyy-MM-dd HH:mm:ss"
            Case 2
              lNumberFormat = "@"
            Case Else
              lNumberFormat = "General"
          End Select
          For lRowIndex As Integer = 0 To lNumberRows - 1
            lColumnValue = CStr(GridData.Items.Rows(lRowIndex).Item(lColumnIndex))
            Select Case lColumnIndex
              Case 1
                ' Strips the extrapolation mark so only the timestamp text goes into the cell.
                If lColumnValue.EndsWith(GRID_VALUE_POSTFIX_MARK) Then
                  lColumnValue = lColumnValue.Substring(0, lColumnValue.Length - GRID_VALUE_POSTFIX_MARK.Length)
                End If
              Case 2
              Case Else
                If (0 = lRowIndex) Then
                  lNumberFormat = RecognizeExcelNumberFormat(lColumnValue)
                End If
            End Select
            lColumnValues(lRowIndex, 0) = lColumnValue
          Next

          aExcelApplication.ActiveWorksheetFormattedRangeAsObject(lFirstRowIndex, lColumnIndex, lLastRowIndex, lColumnIndex, lNumberFormat, _
              NORLANIA.General.Common.IExcelProxy.CellTextOrientations.Horizontal, _
              NORLANIA.General.Common.IExcelProxy.XlHAlign.xlHAlignRight, _
              NORLANIA.General.Common.IExcelProxy.XlVAlign.xlVAlignTop, _
              False, _
              NORLANIA.General.Common.IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, _
              NORLANIA.General.Common.IExcelProxy.XlColorIndex.xlColorIndexGray80, _
              NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
              NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
              NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
              NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
              NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
              NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlContinuous, _
              NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone, _
              NORLANIA.General.Common.IExcelProxy.XlLineStyle.xlLineStyleNone, _
              NORLANIA.General.Common.IExcelProxy.XlColorIndex.xlColorIndexAutomatic) = CObj(lColumnValues)
          lProgressSplash.Increment(1, Nothing)
        Next
        ReDim lColumnValues(-1, -1)
        lColumnValues = Nothing

        aExcelApplication.AutofitAllActiveColumns()
        lProgressSplash.Increment(1, Nothing)
      Catch ex As Exception
        Throw
      Finally
        aExcelApplication.Visible = True
      End Try
    End Using

    Return lLastRowIndex
  End Function

  ''' <summary>
  ''' Derives a fixed-decimal format that keeps the value's count of decimals; anything else gives
  ''' "General". Examples: "12.340" gives "0.000" and "-1.5" gives "0.0", while "42" (no point),
  ''' "1.2.3", "12.", "1e5" and an empty string give "General".
  ''' </summary>
  Private Shared Function RecognizeExcelNumberFormat(ByVal aValue As String) As String
    Dim lFoundSign As Boolean = False
    Dim lFoundPoint As Boolean = False
    Dim lNumberOfDigits As Integer = Len(aValue) - 1
    Dim rReturnFormat As String = "General"
    For lCharacterIndex As Integer = 0 To lNumberOfDigits
      Select Case aValue.Chars(lCharacterIndex)
        ' A leading minus is accepted; a minus after any digit makes the value General.
        Case "-"c
          If (0 < lCharacterIndex) Then
            If lFoundSign Then
              rReturnFormat = "General"
              Exit For
            ElseIf lFoundPoint Then
              rReturnFormat &= "0"
            End If
          End If
        Case "."c
          ' A second point, or a point as the last character, makes the value General.
          If (lFoundPoint OrElse (lCharacterIndex = lNumberOfDigits)) Then
            rReturnFormat = "General"
            Exit For
          Else
            rReturnFormat = "0."
            lFoundPoint = True
          End If
        Case "0"c To "9"c
          If lFoundPoint Then
            rReturnFormat &= "0"
          End If
          lFoundSign = True
        Case Else
          rReturnFormat = "General"
          Exit For
      End Select
    Next

    Return rReturnFormat
  End Function

#End Region

#Region "Grid Export to Excel"

  ''' <summary>
  ''' Creates an Excel proxy with a new workbook named by aDefaultWorkbookName or else the
  ''' file-name-safe title, names sheet 1 after that safe title, puts the title in the page header
  ''' and exports with no row offset while hidden. Any failure is shown in a critical message box
  ''' instead of propagating, and the proxy is disposed either way.
  ''' </summary>
  Public Overridable Sub OpenWithExcel(ByVal aOwner As System.Windows.Forms.IWin32Window, Optional ByVal aDefaultWorkbookName As String = Nothing)
    Try
      Using lExcelApplication As IDisposable = New NORLANIA.General.Server.LateBindingComponents.ExcelProxyClass
        With CType(lExcelApplication, NORLANIA.General.Common.IExcelProxy)
          ''create a new workbook in 'single worksheet'
          If IsNothing(aDefaultWorkbookName) Then
            .NewWorkbook(ValidGridTableTitleFileName)
          Else
            .NewWorkbook(aDefaultWorkbookName)
          End If
          .ActiveWorksheetIndex = 1
          .ChangeActiveWorksheetName(ValidGridTableTitleFileName)
          .PageSetupLeftHeader = GridTableTitle

          ''export the data to the active worksheet
          .Visible = False
          ExportExcelData(aOwner, CType(lExcelApplication, NORLANIA.General.Common.IExcelProxy), 0)
        End With
      End Using
    Catch ex As Exception
      MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, "Excel Export")
    End Try
  End Sub

#End Region

#End Region

End Class
