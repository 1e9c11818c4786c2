Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Display-list data: AllObjects holds the objects a device can show (LogicalName,
  ''' VirtualName, IDString, Description, DisplayDuration).
  ''' </summary>
  <Serializable(), DesignerCategory("code"), ToolboxItem(True), XmlRoot("CmdDisplayListDataSet")>
  Public Class CmdDisplayListDataSet
    Inherits DataSet

    ''' <summary>
    ''' Creates the AllObjects table while the data set is being built, between BeginInit and
    ''' EndInit, so the table exists as soon as the constructor returns and before any caller reads
    ''' the AllObjects property.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.DataSetName = "CmdDisplayListDataSet"
      Me.BeginInit()
      Me.Tables.Add(New AllObjectsDataTable())
      Me.EndInit()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property AllObjects() As AllObjectsDataTable
      Get
        ' Finds the table by name, not by position, so "AllObjects" here must match the string the
        ' table passes to its base constructor. If the names differ, the DataTableCollection
        ' indexer returns Nothing, and CType passes that Nothing on to the caller.
        Return CType(Me.Tables("AllObjects"), AllObjectsDataTable)
      End Get
    End Property

    <Serializable()>
    Public Class AllObjectsDataTable
      Inherits CmdTypedTable(Of AllObjectsRow)

      Public Sub New()
        MyBase.New("AllObjects")
      End Sub

      ''' <summary>
      ''' LogicalName cannot be null and is the primary key, so each LogicalName occurs at most once
      ''' in the table. Rows.Add throws for a second row with the same name, or for a row whose
      ''' LogicalName was left null. The other four columns are plain strings that get String.Empty
      ''' as the third argument; DisplayDuration is also held as text rather than as a number.
      ''' </summary>
      Protected Overrides Sub CreateColumns()
        Dim lLogicalName As DataColumn = Me.AddColumn("LogicalName", GetType(String))
        lLogicalName.AllowDBNull = False
        Me.AddColumn("VirtualName", GetType(String), String.Empty)
        Me.AddColumn("IDString", GetType(String), String.Empty)
        Me.AddColumn("Description", GetType(String), String.Empty)
        Me.AddColumn("DisplayDuration", GetType(String), String.Empty)
        Me.PrimaryKey = New DataColumn() {lLogicalName}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As AllObjectsRow
        Return New AllObjectsRow(aBuilder)
      End Function

      Public Function FindByLogicalName(ByVal LogicalName As String) As AllObjectsRow
        ' Matches against the primary key set in CreateColumns, so a change to that key changes
        ' what this lookup finds.
        Return Me.FindRowByKey(LogicalName)
      End Function

      ''' <summary>
      ''' Sets all five fields on the detached row before Rows.Add, so the key and null checks run
      ''' once, against a complete row. If Add throws, the table is unchanged and the new row stays
      ''' detached.
      ''' </summary>
      Public Function AddAllObjectsRow(ByVal LogicalName As String, ByVal VirtualName As String, ByVal IDString As String, ByVal Description As String, ByVal DisplayDuration As String) As AllObjectsRow
        Dim lRow As AllObjectsRow = Me.NewTypedRow()
        lRow.LogicalName = LogicalName
        lRow.VirtualName = VirtualName
        lRow.IDString = IDString
        lRow.Description = Description
        lRow.DisplayDuration = DisplayDuration
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    ''' <summary>
    ''' Each property reads or writes the column of the same name by string, so renaming a column in
    ''' CreateColumns means renaming it here too.
    ''' </summary>
    Public Class AllObjectsRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property LogicalName() As String
        Get
          Return Me.GetColumnValue(Of String)("LogicalName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("LogicalName", value)
        End Set
      End Property

      Public Property VirtualName() As String
        Get
          Return Me.GetColumnValue(Of String)("VirtualName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("VirtualName", value)
        End Set
      End Property

      Public Property IDString() As String
        Get
          Return Me.GetColumnValue(Of String)("IDString")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("IDString", value)
        End Set
      End Property

      Public Property Description() As String
        Get
          Return Me.GetColumnValue(Of String)("Description")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Description", value)
        End Set
      End Property

      Public Property DisplayDuration() As String
        Get
          Return Me.GetColumnValue(Of String)("DisplayDuration")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("DisplayDuration", value)
        End Set
      End Property

    End Class

  End Class

End Namespace
