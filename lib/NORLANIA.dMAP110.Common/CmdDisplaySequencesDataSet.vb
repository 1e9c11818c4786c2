Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Display sequence (scroll list): DisplaySequencesInMeter holds the objects the display shows,
  ''' in list order (CaptureObjectName "&lt;name&gt;.&lt;position&gt;", LogicalName, ClassID,
  ''' AttributeIndex, ZeroBasedListPosition), DisplaySequencesAvailable the objects the meter could
  ''' show besides them (same columns without the position; LogicalName is the second column in
  ''' both), TimeoutPeriodTable one row with the timeout in seconds.
  ''' </summary>
  <Serializable(), DesignerCategory("code"), ToolboxItem(True), XmlRoot("CmdDisplaySequencesDataSet")>
  Public Class CmdDisplaySequencesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Adds the three tables in a fixed order, but the three properties below find them by name, so
    ''' that order matters to nothing in this file.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.DataSetName = "CmdDisplaySequencesDataSet"
      Me.BeginInit()
      Me.Tables.Add(New DisplaySequencesInMeterDataTable())
      Me.Tables.Add(New DisplaySequencesAvailableDataTable())
      Me.Tables.Add(New TimeoutPeriodTableDataTable())
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Each of the three properties looks up its table by the name passed to that table's base
    ''' constructor. If the two names drift apart, the property returns Nothing instead of the
    ''' table.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property DisplaySequencesInMeter() As DisplaySequencesInMeterDataTable
      Get
        Return CType(Me.Tables("DisplaySequencesInMeter"), DisplaySequencesInMeterDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property DisplaySequencesAvailable() As DisplaySequencesAvailableDataTable
      Get
        Return CType(Me.Tables("DisplaySequencesAvailable"), DisplaySequencesAvailableDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property TimeoutPeriodTable() As TimeoutPeriodTableDataTable
      Get
        Return CType(Me.Tables("TimeoutPeriodTable"), TimeoutPeriodTableDataTable)
      End Get
    End Property

    ''' <summary>The columns of a display object, in this order (LogicalName is the second).</summary>
    Private Shared Sub AddDisplayObjectColumns(ByVal aAddColumn As Func(Of String, Type, DataColumn))
      ' This is the single list of shared columns, and both object tables call it.
      ' CaptureObjectName, LogicalName, ClassID and AttributeIndex therefore sit at ordinals 0 to
      ' 3 in both tables, with LogicalName at ordinal 1. Adding or reordering a column here
      ' changes both tables at once. DisplayObjectRow reads these same names.
      aAddColumn("CaptureObjectName", GetType(String))
      aAddColumn("LogicalName", GetType(String))
      ' ClassID and AttributeIndex are Integer columns and are added without a third argument.
      ' ZeroBasedListPosition and TimeoutPeriod, by contrast, pass 0 as their third argument.
      aAddColumn("ClassID", GetType(Integer))
      aAddColumn("AttributeIndex", GetType(Integer))
    End Sub

    <Serializable()>
    Public Class DisplaySequencesInMeterDataTable
      Inherits CmdTypedTable(Of DisplaySequencesInMeterRow)

      Public Sub New()
        MyBase.New("DisplaySequencesInMeter")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' The lambda hands this table's own AddColumn to the shared helper, which adds the four
        ' common columns. ZeroBasedListPosition comes last, so it lands at ordinal 4 and
        ' LogicalName stays second. No primary key is set, so the same object may appear more than
        ' once, for example at positions 0 and 3.
        AddDisplayObjectColumns(Function(n, t) Me.AddColumn(n, t))
        Me.AddColumn("ZeroBasedListPosition", GetType(Integer), 0)
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As DisplaySequencesInMeterRow
        Return New DisplaySequencesInMeterRow(aBuilder)
      End Function

      ''' <summary>
      ''' The position is stored exactly as given; nothing checks that it is in range or unique. The
      ''' third entry of the list is therefore 2 only if the caller passes 2. The order in which
      ''' rows are added does not set the list order.
      ''' </summary>
      Public Function AddDisplaySequencesInMeterRow(ByVal CaptureObjectName As String, ByVal LogicalName As String, ByVal ClassID As Integer, ByVal AttributeIndex As Integer, ByVal ZeroBasedListPosition As Integer) As DisplaySequencesInMeterRow
        Dim lRow As DisplaySequencesInMeterRow = Me.NewTypedRow()
        lRow.CaptureObjectName = CaptureObjectName
        lRow.LogicalName = LogicalName
        lRow.ClassID = ClassID
        lRow.AttributeIndex = AttributeIndex
        lRow.ZeroBasedListPosition = ZeroBasedListPosition
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    <Serializable()>
    Public Class DisplaySequencesAvailableDataTable
      Inherits CmdTypedTable(Of DisplaySequencesAvailableRow)

      Public Sub New()
        MyBase.New("DisplaySequencesAvailable")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' Holds only the four shared columns. These rows carry no list position, since they
        ' describe objects outside the shown list.
        AddDisplayObjectColumns(Function(n, t) Me.AddColumn(n, t))
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As DisplaySequencesAvailableRow
        Return New DisplaySequencesAvailableRow(aBuilder)
      End Function

      Public Function AddDisplaySequencesAvailableRow(ByVal CaptureObjectName As String, ByVal LogicalName As String, ByVal ClassID As Integer, ByVal AttributeIndex As Integer) As DisplaySequencesAvailableRow
        Dim lRow As DisplaySequencesAvailableRow = Me.NewTypedRow()
        lRow.CaptureObjectName = CaptureObjectName
        lRow.LogicalName = LogicalName
        lRow.ClassID = ClassID
        lRow.AttributeIndex = AttributeIndex
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    <Serializable()>
    Public Class TimeoutPeriodTableDataTable
      Inherits CmdTypedTable(Of TimeoutPeriodTableRow)

      Public Sub New()
        MyBase.New("TimeoutPeriodTable")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' A single Integer column, the timeout in seconds according to the class summary, with 0
        ' passed as the third argument.
        Me.AddColumn("TimeoutPeriod", GetType(Integer), 0)
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As TimeoutPeriodTableRow
        Return New TimeoutPeriodTableRow(aBuilder)
      End Function

      ''' <summary>
      ''' Each call appends another row, and the table accepts any number of rows. The one-row shape
      ''' described in the summary depends on callers adding the row only once.
      ''' </summary>
      Public Function AddTimeoutPeriodTableRow(ByVal TimeoutPeriod As Integer) As TimeoutPeriodTableRow
        Dim lRow As TimeoutPeriodTableRow = Me.NewTypedRow()
        lRow.TimeoutPeriod = TimeoutPeriod
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    ''' <summary>A display object: the fields both object tables share.</summary>
    Public MustInherit Class DisplayObjectRow
      Inherits CmdTypedRow

      ''' <summary>
      ''' Only the two object row classes can call this Protected constructor. The four properties
      ''' work on a row from either table, because both tables got their columns from
      ''' AddDisplayObjectColumns.
      ''' </summary>
      Protected Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property CaptureObjectName() As String
        Get
          Return Me.GetColumnValue(Of String)("CaptureObjectName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("CaptureObjectName", value)
        End Set
      End Property

      ''' <summary>
      ''' LogicalName is declared here for both tables, so code holding a DisplayObjectRow can read
      ''' it without knowing which table the row came from.
      ''' </summary>
      Public Property LogicalName() As String
        Get
          Return Me.GetColumnValue(Of String)("LogicalName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("LogicalName", value)
        End Set
      End Property

      Public Property ClassID() As Integer
        Get
          Return Me.GetColumnValue(Of Integer)("ClassID")
        End Get
        Set(ByVal value As Integer)
          Me.SetColumnValue("ClassID", value)
        End Set
      End Property

      Public Property AttributeIndex() As Integer
        Get
          Return Me.GetColumnValue(Of Integer)("AttributeIndex")
        End Get
        Set(ByVal value As Integer)
          Me.SetColumnValue("AttributeIndex", value)
        End Set
      End Property

    End Class

    ''' <summary>
    ''' Adds just the list position to the four shared fields.
    ''' </summary>
    Public Class DisplaySequencesInMeterRow
      Inherits DisplayObjectRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property ZeroBasedListPosition() As Integer
        Get
          Return Me.GetColumnValue(Of Integer)("ZeroBasedListPosition")
        End Get
        Set(ByVal value As Integer)
          Me.SetColumnValue("ZeroBasedListPosition", value)
        End Set
      End Property

    End Class

    ''' <summary>
    ''' Declares no members of its own. The separate type lets the available table's CreateRow and
    ''' AddDisplaySequencesAvailableRow return a row type that is its own.
    ''' </summary>
    Public Class DisplaySequencesAvailableRow
      Inherits DisplayObjectRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

    End Class

    Public Class TimeoutPeriodTableRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property TimeoutPeriod() As Integer
        Get
          Return Me.GetColumnValue(Of Integer)("TimeoutPeriod")
        End Get
        Set(ByVal value As Integer)
          Me.SetColumnValue("TimeoutPeriod", value)
        End Set
      End Property

    End Class

  End Class

End Namespace
