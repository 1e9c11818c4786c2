Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Tariff-table data of the block-tariff commands. TariffTable rows 0 and 1 are the current
  ''' and the future tariff; each names its eight rate rows of BlockPriceTable through the
  ''' relations "FK_BlockPriceTable_TariffTable1".."8" and its block thresholds through
  ''' "FK_BlockThresholdTable_TariffTable1". PeriodTable rows 0 and 1 are the block and the
  ''' billing period. Prices and the standing charge are stored in thousandths.
  ''' </summary>
  <Serializable(), DesignerCategory("code"), ToolboxItem(True), XmlRoot("CmdTariffTableDataSet")>
  Public Class CmdTariffTableDataSet
    Inherits DataSet

    ''' <summary>
    ''' Every loop in this class reads these constants. NUM_OF_RATES sets the TariffTable columns
    ''' BlockPrice1ID..BlockPrice8ID and the eight price relations. NUM_OF_BLOCKS sets the price
    ''' columns BlockPrice1..BlockPrice8 and, minus one, the seven threshold columns.
    ''' NUM_OF_THRESHOLDS = 1 yields the single column BlockThreshold1ID and one threshold relation.
    ''' Changing a constant reshapes columns, relations and CreateEmptyStructure together.
    ''' </summary>
    Public Const NUM_OF_RATES As Integer = 8
    Public Const NUM_OF_BLOCKS As Integer = 8
    Public Const NUM_OF_THRESHOLDS As Integer = 1
    ''' <summary>
    ''' A relation name is this prefix plus a one-based index; for example, rate 3 becomes
    ''' "FK_BlockPriceTable_TariffTable3". GetBlockPriceRow and GetBlockThresholdRow build their
    ''' names the same way.
    ''' </summary>
    Public Const RELATION_PRICE As String = "FK_BlockPriceTable_TariffTable"
    Public Const RELATION_THRESHOLD As String = "FK_BlockThresholdTable_TariffTable"

    Public Sub New()
      MyBase.New()
      Me.DataSetName = "CmdTariffTableDataSet"
      Me.BeginInit()
      ' All four tables are added before any relation, because a DataRelation can only be added to
      ' Relations when both of its tables belong to this DataSet.
      Me.Tables.Add(New BlockPriceTableDataTable())
      Me.Tables.Add(New BlockThresholdTableDataTable())
      Me.Tables.Add(New TariffTableDataTable())
      Me.Tables.Add(New PeriodTableDataTable())
      For lRate As Integer = 1 To NUM_OF_RATES
        ' The parent is BlockPriceTable.ID and the child is the tariff's BlockPriceNID column.
        ' Passing True creates constraints: IDs must be unique in the price table, and a tariff
        ' row whose non-null BlockPriceNID matches no price ID is rejected when added. Under the
        ' default cascade rule, deleting a price row also deletes the tariff rows that point to
        ' it.
        Me.Relations.Add(New DataRelation(RELATION_PRICE & CStr(lRate), Me.BlockPriceTable.Columns("ID"), Me.TariffTable.Columns("BlockPrice" & CStr(lRate) & "ID"), True))
      Next
      For lIndex As Integer = 1 To NUM_OF_THRESHOLDS
        ' The threshold relations work the same way: BlockThresholdTable.ID is the parent and
        ' BlockThresholdNID is the child column, with the same constraints and cascade.
        Me.Relations.Add(New DataRelation(RELATION_THRESHOLD & CStr(lIndex), Me.BlockThresholdTable.Columns("ID"), Me.TariffTable.Columns("BlockThreshold" & CStr(lIndex) & "ID"), True))
      Next
      Me.EndInit()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property TariffTable() As TariffTableDataTable
      Get
        Return CType(Me.Tables("TariffTable"), TariffTableDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property BlockPriceTable() As BlockPriceTableDataTable
      Get
        Return CType(Me.Tables("BlockPriceTable"), BlockPriceTableDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property BlockThresholdTable() As BlockThresholdTableDataTable
      Get
        Return CType(Me.Tables("BlockThresholdTable"), BlockThresholdTableDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property PeriodTable() As PeriodTableDataTable
      Get
        Return CType(Me.Tables("PeriodTable"), PeriodTableDataTable)
      End Get
    End Property

    ''' <summary>
    ''' Clears the set and builds the complete structure with zero values: two tariffs (current,
    ''' future), their 2 x 8 rate rows and 2 threshold rows, and two periods (block, billing).
    ''' </summary>
    Public Sub CreateEmptyStructure()
      ' Clear removes rows only; tables, columns and relations stay. Within each tariff, the price
      ' and threshold rows are added to their tables before the tariff row that refers to them, so
      ' the foreign-key check finds its parents.
      Me.Clear()
      ' Price and threshold IDs run on across both tariffs. Tariff 1 gets price IDs 1..8 and
      ' threshold 1; tariff 2 gets price IDs 9..16 and threshold 2.
      Dim lPriceId As UInteger = 1
      Dim lThresholdId As UInteger = 1
      ' Tariff IDs are 1 and 2. In row order, the first tariff row (current) has ID 1 and the
      ' second (future) has ID 2.
      For lTariff As UInteger = 1 To 2UI
        Dim lTariffRow As TariffTableRow = Me.TariffTable.NewTypedRow()
        lTariffRow.ID = lTariff
        lTariffRow.TariffName = String.Empty
        lTariffRow.StandingCharge = 0UI
        ' DateTime.MinValue marks an unset date here instead of DBNull, so typed reads of the
        ' column get a value.
        lTariffRow.ActivationDate = DateTime.MinValue
        For lRate As Integer = 1 To NUM_OF_RATES
          Dim lPriceRow As BlockPriceTableRow = Me.BlockPriceTable.NewTypedRow()
          lPriceRow.ID = lPriceId
          For lBlock As Integer = 1 To NUM_OF_BLOCKS
            ' Block prices are set by column name because BlockPriceTableRow has no typed
            ' block-price properties; lBlock 5 addresses "BlockPrice5".
            lPriceRow("BlockPrice" & CStr(lBlock)) = 0UI
          Next
          lPriceRow.UseThreshold = False
          Me.BlockPriceTable.Rows.Add(lPriceRow)
          ' The link is written into the tariff row before that row is in its table. The
          ' constraint checks it only when the tariff row is added below.
          lTariffRow("BlockPrice" & CStr(lRate) & "ID") = lPriceId
          lPriceId += 1UI
        Next
        For lIndex As Integer = 1 To NUM_OF_THRESHOLDS
          Dim lThresholdRow As BlockThresholdTableRow = Me.BlockThresholdTable.NewTypedRow()
          lThresholdRow.ID = lThresholdId
          ' This runs one step short of the block count and builds names "Block1to2" through
          ' "Block7to8".
          For lBlock As Integer = 1 To NUM_OF_BLOCKS - 1
            lThresholdRow("Block" & CStr(lBlock) & "to" & CStr(lBlock + 1)) = 0UI
          Next
          Me.BlockThresholdTable.Rows.Add(lThresholdRow)
          lTariffRow("BlockThreshold" & CStr(lIndex) & "ID") = lThresholdId
          lThresholdId += 1UI
        Next
        ' The tariff row is added last, after all nine of its parent rows exist.
        Me.TariffTable.Rows.Add(lTariffRow)
      Next
      ' PeriodTable takes part in no relation. Its IDs 1 and 2 are the block and the billing
      ' period in row order.
      For lPeriod As UInteger = 1 To 2UI
        Dim lPeriodRow As PeriodTableRow = Me.PeriodTable.NewTypedRow()
        lPeriodRow.ID = lPeriod
        lPeriodRow.StartDate = DateTime.MinValue
        lPeriodRow.Duration = 0US
        lPeriodRow.CurrentStartDate = DateTime.MinValue
        lPeriodRow.CurrentEndDate = DateTime.MinValue
        Me.PeriodTable.Rows.Add(lPeriodRow)
      Next
    End Sub

#Region "TariffTable"

    <Serializable()>
    Public Class TariffTableDataTable
      Inherits CmdTypedTable(Of TariffTableRow)

      Public Sub New()
        MyBase.New("TariffTable")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' ID is non-null and the primary key. A second row with an existing ID is rejected when
        ' added, and FindByID looks rows up by this key.
        Dim lId As DataColumn = Me.AddColumn("ID", GetType(UInteger))
        lId.AllowDBNull = False
        Me.AddColumn("TariffName", GetType(String), String.Empty)
        Me.AddColumn("StandingCharge", GetType(UInteger), 0UI)
        Me.AddColumn("ActivationDate", GetType(DateTime))
        For lRate As Integer = 1 To NUM_OF_RATES
          ' The link columns have no default. A tariff row added without them holds DBNull, which
          ' the foreign key accepts, and GetBlockPriceRow then finds no parent.
          Me.AddColumn("BlockPrice" & CStr(lRate) & "ID", GetType(UInteger))
        Next
        For lIndex As Integer = 1 To NUM_OF_THRESHOLDS
          Me.AddColumn("BlockThreshold" & CStr(lIndex) & "ID", GetType(UInteger))
        Next
        Me.PrimaryKey = New DataColumn() {lId}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As TariffTableRow
        Return New TariffTableRow(aBuilder)
      End Function

      Public Function FindByID(ByVal ID As UInteger) As TariffTableRow
        Return Me.FindRowByKey(ID)
      End Function

    End Class

    Public Class TariffTableRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property ID() As UInteger
        Get
          Return Me.GetColumnValue(Of UInteger)("ID")
        End Get
        Set(ByVal value As UInteger)
          Me.SetColumnValue("ID", value)
        End Set
      End Property

      Public Property TariffName() As String
        Get
          Return Me.GetColumnValue(Of String)("TariffName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("TariffName", value)
        End Set
      End Property

      ''' <summary>In thousandths of the currency unit.</summary>
      Public Property StandingCharge() As UInteger
        Get
          Return Me.GetColumnValue(Of UInteger)("StandingCharge")
        End Get
        Set(ByVal value As UInteger)
          Me.SetColumnValue("StandingCharge", value)
        End Set
      End Property

      Public Property ActivationDate() As DateTime
        Get
          Return Me.GetColumnValue(Of DateTime)("ActivationDate")
        End Get
        Set(ByVal value As DateTime)
          Me.SetColumnValue("ActivationDate", value)
        End Set
      End Property

      ''' <summary>The rate row aRate (1..8) of this tariff.</summary>
      Public Function GetBlockPriceRow(ByVal aRate As Integer) As BlockPriceTableRow
        ' The tariff is the child in each relation, so its price row is reached through
        ' GetParentRow. aRate picks the relation by name; for example, with aRate 2 on tariff 2
        ' after CreateEmptyStructure, BlockPrice2ID is 10 and the row with ID 10 is returned.
        Return CType(Me.GetParentRow(RELATION_PRICE & CStr(aRate)), BlockPriceTableRow)
      End Function

      Public Function GetBlockThresholdRow(Optional ByVal anIndex As Integer = 1) As BlockThresholdTableRow
        ' The default 1 names the only threshold relation while NUM_OF_THRESHOLDS is 1.
        Return CType(Me.GetParentRow(RELATION_THRESHOLD & CStr(anIndex)), BlockThresholdTableRow)
      End Function

    End Class

#End Region

#Region "BlockPriceTable"

    <Serializable()>
    Public Class BlockPriceTableDataTable
      Inherits CmdTypedTable(Of BlockPriceTableRow)

      Public Sub New()
        MyBase.New("BlockPriceTable")
      End Sub

      Protected Overrides Sub CreateColumns()
        Dim lId As DataColumn = Me.AddColumn("ID", GetType(UInteger))
        lId.AllowDBNull = False
        For lBlock As Integer = 1 To NUM_OF_BLOCKS
          ' Block prices are UInteger with default 0, so a new price row starts at 0 for all eight
          ' blocks.
          Me.AddColumn("BlockPrice" & CStr(lBlock), GetType(UInteger), 0UI)
        Next
        ' UseThreshold defaults to False, so a price row added without it still reads as a
        ' Boolean.
        Me.AddColumn("UseThreshold", GetType(Boolean), False)
        Me.PrimaryKey = New DataColumn() {lId}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As BlockPriceTableRow
        Return New BlockPriceTableRow(aBuilder)
      End Function

      Public Function FindByID(ByVal ID As UInteger) As BlockPriceTableRow
        Return Me.FindRowByKey(ID)
      End Function

    End Class

    ''' <summary>One rate: prices of blocks 1..8 (columns BlockPrice1..BlockPrice8) in thousandths.</summary>
    Public Class BlockPriceTableRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property ID() As UInteger
        Get
          Return Me.GetColumnValue(Of UInteger)("ID")
        End Get
        Set(ByVal value As UInteger)
          Me.SetColumnValue("ID", value)
        End Set
      End Property

      Public Property UseThreshold() As Boolean
        Get
          Return Me.GetColumnValue(Of Boolean)("UseThreshold")
        End Get
        Set(ByVal value As Boolean)
          Me.SetColumnValue("UseThreshold", value)
        End Set
      End Property

    End Class

#End Region

#Region "BlockThresholdTable"

    <Serializable()>
    Public Class BlockThresholdTableDataTable
      Inherits CmdTypedTable(Of BlockThresholdTableRow)

      Public Sub New()
        MyBase.New("BlockThresholdTable")
      End Sub

      Protected Overrides Sub CreateColumns()
        Dim lId As DataColumn = Me.AddColumn("ID", GetType(UInteger))
        lId.AllowDBNull = False
        For lBlock As Integer = 1 To NUM_OF_BLOCKS - 1
          ' There are NUM_OF_BLOCKS - 1 columns, one per boundary; lBlock 7 adds "Block7to8".
          Me.AddColumn("Block" & CStr(lBlock) & "to" & CStr(lBlock + 1), GetType(UInteger), 0UI)
        Next
        Me.PrimaryKey = New DataColumn() {lId}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As BlockThresholdTableRow
        Return New BlockThresholdTableRow(aBuilder)
      End Function

      Public Function FindByID(ByVal ID As UInteger) As BlockThresholdTableRow
        Return Me.FindRowByKey(ID)
      End Function

    End Class

    ''' <summary>The seven thresholds between the eight blocks (columns Block1to2..Block7to8).</summary>
    Public Class BlockThresholdTableRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property ID() As UInteger
        Get
          Return Me.GetColumnValue(Of UInteger)("ID")
        End Get
        Set(ByVal value As UInteger)
          Me.SetColumnValue("ID", value)
        End Set
      End Property

    End Class

#End Region

#Region "PeriodTable"

    <Serializable()>
    Public Class PeriodTableDataTable
      Inherits CmdTypedTable(Of PeriodTableRow)

      Public Sub New()
        MyBase.New("PeriodTable")
      End Sub

      Protected Overrides Sub CreateColumns()
        Dim lId As DataColumn = Me.AddColumn("ID", GetType(UInteger))
        lId.AllowDBNull = False
        ' The date columns have no default and stay DBNull unless set. CreateEmptyStructure fills
        ' them with DateTime.MinValue.
        Me.AddColumn("StartDate", GetType(DateTime))
        ' Duration is a UShort, so it holds 0..65535 with default 0.
        Me.AddColumn("Duration", GetType(UShort), 0US)
        Me.AddColumn("CurrentStartDate", GetType(DateTime))
        Me.AddColumn("CurrentEndDate", GetType(DateTime))
        Me.PrimaryKey = New DataColumn() {lId}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As PeriodTableRow
        Return New PeriodTableRow(aBuilder)
      End Function

      Public Function FindByID(ByVal ID As UInteger) As PeriodTableRow
        Return Me.FindRowByKey(ID)
      End Function

    End Class

    ''' <summary>A period; Duration holds the count in bits 0..14 and the unit in bit 15.</summary>
    Public Class PeriodTableRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property ID() As UInteger
        Get
          Return Me.GetColumnValue(Of UInteger)("ID")
        End Get
        Set(ByVal value As UInteger)
          Me.SetColumnValue("ID", value)
        End Set
      End Property

      Public Property StartDate() As DateTime
        Get
          Return Me.GetColumnValue(Of DateTime)("StartDate")
        End Get
        Set(ByVal value As DateTime)
          Me.SetColumnValue("StartDate", value)
        End Set
      End Property

      ''' <summary>
      ''' The value is read and written as the whole UShort; splitting it into count and unit is
      ''' left to callers.
      ''' </summary>
      Public Property Duration() As UShort
        Get
          Return Me.GetColumnValue(Of UShort)("Duration")
        End Get
        Set(ByVal value As UShort)
          Me.SetColumnValue("Duration", value)
        End Set
      End Property

      Public Property CurrentStartDate() As DateTime
        Get
          Return Me.GetColumnValue(Of DateTime)("CurrentStartDate")
        End Get
        Set(ByVal value As DateTime)
          Me.SetColumnValue("CurrentStartDate", value)
        End Set
      End Property

      Public Property CurrentEndDate() As DateTime
        Get
          Return Me.GetColumnValue(Of DateTime)("CurrentEndDate")
        End Get
        Set(ByVal value As DateTime)
          Me.SetColumnValue("CurrentEndDate", value)
        End Set
      End Property

    End Class

#End Region

  End Class

End Namespace
