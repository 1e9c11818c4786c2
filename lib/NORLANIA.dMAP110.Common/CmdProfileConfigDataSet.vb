Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Load-profile configuration: ProfileConfigInMeter holds the profile's capture objects in
  ''' list order (CaptureObjectName "&lt;name&gt;.&lt;position&gt;", ClassID, LogicalName,
  ''' AttributeIndex, DataIndex, ZeroBasedListPosition), ProfileConfigAvailable the objects the
  ''' meter could capture besides them (same columns without the position), CapturePeriodTable
  ''' one row with the capture period in seconds.
  ''' </summary>
  <Serializable(), DesignerCategory("code"), ToolboxItem(True), XmlRoot("CmdProfileConfigDataSet")>
  Public Class CmdProfileConfigDataSet
    Inherits DataSet

    ''' <summary>
    ''' The three tables are added between BeginInit and EndInit. The typed properties below fetch
    ''' them by the names given to the table constructors, so those names must stay equal to the
    ''' strings used in the properties.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.DataSetName = "CmdProfileConfigDataSet"
      Me.BeginInit()
      Me.Tables.Add(New ProfileConfigInMeterDataTable())
      Me.Tables.Add(New ProfileConfigAvailableDataTable())
      Me.Tables.Add(New CapturePeriodTableDataTable())
      Me.EndInit()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property ProfileConfigInMeter() As ProfileConfigInMeterDataTable
      Get
        ' Tables(name) gives Nothing for an unknown name, and CType passes Nothing through, so a
        ' renamed table would surface here as Nothing rather than as a cast error.
        Return CType(Me.Tables("ProfileConfigInMeter"), ProfileConfigInMeterDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property ProfileConfigAvailable() As ProfileConfigAvailableDataTable
      Get
        Return CType(Me.Tables("ProfileConfigAvailable"), ProfileConfigAvailableDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property CapturePeriodTable() As CapturePeriodTableDataTable
      Get
        Return CType(Me.Tables("CapturePeriodTable"), CapturePeriodTableDataTable)
      End Get
    End Property

    ''' <summary>The columns of a capture object, in this order (LogicalName is the third).</summary>
    Private Shared Sub AddCaptureObjectColumns(ByVal aAddColumn As Func(Of String, Type, DataColumn))
      ' The caller passes in its own AddColumn, so this one list defines the capture-object
      ' columns for both tables. Both tables get the same five columns in the same order, and
      ' access by ordinal means the same field in either table.
      aAddColumn("CaptureObjectName", GetType(String))
      aAddColumn("ClassID", GetType(Integer))
      aAddColumn("LogicalName", GetType(String))
      aAddColumn("AttributeIndex", GetType(Integer))
      aAddColumn("DataIndex", GetType(Integer))
    End Sub

    <Serializable()>
    Public Class ProfileConfigInMeterDataTable
      Inherits CmdTypedTable(Of ProfileConfigInMeterRow)

      Public Sub New()
        MyBase.New("ProfileConfigInMeter")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' The lambda captures Me, so the shared columns land on this table.
        AddCaptureObjectColumns(Function(n, t) Me.AddColumn(n, t))
        ' ZeroBasedListPosition is added after the shared five, making it the sixth column (index
        ' 5). No primary key or uniqueness is set, so two rows may share a name or a position.
        ' Order comes only from the values the caller puts into this column.
        Me.AddColumn("ZeroBasedListPosition", GetType(Integer))
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As ProfileConfigInMeterRow
        Return New ProfileConfigInMeterRow(aBuilder)
      End Function

      ''' <summary>
      ''' The row is filled before Rows.Add, so it joins the table with all six values set. The
      ''' position is taken as given, not derived from the row count: adding three objects with
      ''' positions 2, 0, 1 stores exactly those values, in that row order.
      ''' </summary>
      Public Function AddProfileConfigInMeterRow(ByVal CaptureObjectName As String, ByVal ClassID As Integer, ByVal LogicalName As String, ByVal AttributeIndex As Integer, ByVal DataIndex As Integer, ByVal ZeroBasedListPosition As Integer) As ProfileConfigInMeterRow
        Dim lRow As ProfileConfigInMeterRow = Me.NewTypedRow()
        lRow.CaptureObjectName = CaptureObjectName
        lRow.ClassID = ClassID
        lRow.LogicalName = LogicalName
        lRow.AttributeIndex = AttributeIndex
        lRow.DataIndex = DataIndex
        lRow.ZeroBasedListPosition = ZeroBasedListPosition
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    <Serializable()>
    Public Class ProfileConfigAvailableDataTable
      Inherits CmdTypedTable(Of ProfileConfigAvailableRow)

      Public Sub New()
        MyBase.New("ProfileConfigAvailable")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' Only the shared five columns: available objects carry no position, because they are not
        ' part of the captured list.
        AddCaptureObjectColumns(Function(n, t) Me.AddColumn(n, t))
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As ProfileConfigAvailableRow
        Return New ProfileConfigAvailableRow(aBuilder)
      End Function

      ''' <summary>
      ''' Same filling as AddProfileConfigInMeterRow, minus the position. The table has no key, so
      ''' adding an object twice gives two rows.
      ''' </summary>
      Public Function AddProfileConfigAvailableRow(ByVal CaptureObjectName As String, ByVal ClassID As Integer, ByVal LogicalName As String, ByVal AttributeIndex As Integer, ByVal DataIndex As Integer) As ProfileConfigAvailableRow
        Dim lRow As ProfileConfigAvailableRow = Me.NewTypedRow()
        lRow.CaptureObjectName = CaptureObjectName
        lRow.ClassID = ClassID
        lRow.LogicalName = LogicalName
        lRow.AttributeIndex = AttributeIndex
        lRow.DataIndex = DataIndex
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    <Serializable()>
    Public Class CapturePeriodTableDataTable
      Inherits CmdTypedTable(Of CapturePeriodTableRow)

      Public Sub New()
        MyBase.New("CapturePeriodTable")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' CapturePeriod is a Long with 0L passed as its default, so a row added without setting it
        ' holds 0.
        Me.AddColumn("CapturePeriod", GetType(Long), 0L)
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As CapturePeriodTableRow
        Return New CapturePeriodTableRow(aBuilder)
      End Function

      ''' <summary>
      ''' Each call adds a further row. Nothing here keeps the table to a single row, so a caller
      ''' that adds a second period leaves two rows side by side.
      ''' </summary>
      Public Function AddCapturePeriodTableRow(ByVal CapturePeriod As Long) As CapturePeriodTableRow
        Dim lRow As CapturePeriodTableRow = Me.NewTypedRow()
        lRow.CapturePeriod = CapturePeriod
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    ''' <summary>A capture object: the fields both object tables share.</summary>
    Public MustInherit Class CaptureObjectRow
      Inherits CmdTypedRow

      ''' <summary>
      ''' The class is MustInherit and the constructor is protected, so rows exist only as
      ''' ProfileConfigInMeterRow or ProfileConfigAvailableRow, built through each table's
      ''' CreateRow.
      ''' </summary>
      Protected Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      ''' <summary>
      ''' Every accessor here reads and writes by column name. These names must match the ones in
      ''' AddCaptureObjectColumns, because both tables' rows use these same accessors.
      ''' </summary>
      Public Property CaptureObjectName() As String
        Get
          Return Me.GetColumnValue(Of String)("CaptureObjectName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("CaptureObjectName", value)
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

      Public Property LogicalName() As String
        Get
          Return Me.GetColumnValue(Of String)("LogicalName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("LogicalName", value)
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

      Public Property DataIndex() As Integer
        Get
          Return Me.GetColumnValue(Of Integer)("DataIndex")
        End Get
        Set(ByVal value As Integer)
          Me.SetColumnValue("DataIndex", value)
        End Set
      End Property

    End Class

    Public Class ProfileConfigInMeterRow
      Inherits CaptureObjectRow

      ''' <summary>
      ''' The constructor is Friend, so code outside this assembly gets rows only through
      ''' NewTypedRow or the Add methods, which go through CreateRow.
      ''' </summary>
      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      ''' <summary>
      ''' The value is whatever the caller stored; nothing here renumbers rows when one is removed.
      ''' </summary>
      Public Property ZeroBasedListPosition() As Integer
        Get
          Return Me.GetColumnValue(Of Integer)("ZeroBasedListPosition")
        End Get
        Set(ByVal value As Integer)
          Me.SetColumnValue("ZeroBasedListPosition", value)
        End Set
      End Property

    End Class

    Public Class ProfileConfigAvailableRow
      Inherits CaptureObjectRow

      ''' <summary>
      ''' This row type adds nothing to CaptureObjectRow. It exists so
      ''' ProfileConfigAvailableDataTable has its own typed row.
      ''' </summary>
      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

    End Class

    Public Class CapturePeriodTableRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      ''' <summary>
      ''' The value is in seconds, as a Long with the column default 0L.
      ''' </summary>
      Public Property CapturePeriod() As Long
        Get
          Return Me.GetColumnValue(Of Long)("CapturePeriod")
        End Get
        Set(ByVal value As Long)
          Me.SetColumnValue("CapturePeriod", value)
        End Set
      End Property

    End Class

  End Class

End Namespace
