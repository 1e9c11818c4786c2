' Tables and rows of CommandTreeDataSetV1 (the part of the generated typed data set code that
' CommandTreeDataSetV1.Designer.vb lacks), followed by the members the program adds to them.
Option Strict Off
Option Explicit On

Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

Partial Public Class CommandTreeDataSetV1

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub TreeItemsRowChangeEventHandler(ByVal sender As Object, ByVal e As TreeItemsRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub CommandsRowChangeEventHandler(ByVal sender As Object, ByVal e As CommandsRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub UserGroupsRowChangeEventHandler(ByVal sender As Object, ByVal e As UserGroupsRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub UserGroupCommandsRowChangeEventHandler(ByVal sender As Object, ByVal e As UserGroupCommandsRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub DeviceSerieCommandsRowChangeEventHandler(ByVal sender As Object, ByVal e As DeviceSerieCommandsRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub SerializationInfosRowChangeEventHandler(ByVal sender As Object, ByVal e As SerializationInfosRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub CommandProtocolsRowChangeEventHandler(ByVal sender As Object, ByVal e As CommandProtocolsRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub CommandTypesRowChangeEventHandler(ByVal sender As Object, ByVal e As CommandTypesRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub DeviceSeriesRowChangeEventHandler(ByVal sender As Object, ByVal e As DeviceSeriesRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub FirmwarePrefixesRowChangeEventHandler(ByVal sender As Object, ByVal e As FirmwarePrefixesRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub DeviceSerieProtocolSupportTypesRowChangeEventHandler(ByVal sender As Object, ByVal e As DeviceSerieProtocolSupportTypesRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub CommandModelTypesRowChangeEventHandler(ByVal sender As Object, ByVal e As CommandModelTypesRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub DeviceSerieUserGroupRestrictionsRowChangeEventHandler(ByVal sender As Object, ByVal e As DeviceSerieUserGroupRestrictionsRowChangeEvent)

  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Delegate Sub UserGroupDeviceSerieRestrictionsRowChangeEventHandler(ByVal sender As Object, ByVal e As UserGroupDeviceSerieRestrictionsRowChangeEvent)

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  Partial Public Class TreeItemsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "TreeItems"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnID
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ParentColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnParent
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property IconIDColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnIconID
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TextColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnText
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CommentColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnComment
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As TreeItemsRow
      Get
        Return CType(Me.Rows(index), TreeItemsRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddTreeItemsRow(ByVal row As TreeItemsRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddTreeItemsRow(ByVal ID As String, ByVal parentTreeItemsRowByTreeItems_TreeItems As TreeItemsRow, ByVal IconID As Integer, ByVal Text As String, ByVal Comment As String) As TreeItemsRow
      Dim rowTreeItemsRow As TreeItemsRow = CType(Me.NewRow, TreeItemsRow)
      Dim columnValuesArray() As Object = New Object() {ID, Nothing, IconID, Text, Comment}
      If (Not (parentTreeItemsRowByTreeItems_TreeItems) Is Nothing) Then
        columnValuesArray(1) = parentTreeItemsRowByTreeItems_TreeItems(0)
      End If
      rowTreeItemsRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowTreeItemsRow)
      Return rowTreeItemsRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByID(ByVal ID As String) As TreeItemsRow
      Return CType(Me.Rows.Find(New Object() {ID}), TreeItemsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As TreeItemsDataTable = CType(MyBase.Clone, TreeItemsDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New TreeItemsDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnID = MyBase.Columns("ID")
      Me.columnParent = MyBase.Columns("Parent")
      Me.columnIconID = MyBase.Columns("IconID")
      Me.columnText = MyBase.Columns("Text")
      Me.columnComment = MyBase.Columns("Comment")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnID = New Global.System.Data.DataColumn("ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnID)
      Me.columnParent = New Global.System.Data.DataColumn("Parent", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnParent)
      Me.columnIconID = New Global.System.Data.DataColumn("IconID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnIconID)
      Me.columnText = New Global.System.Data.DataColumn("Text", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnText)
      Me.columnComment = New Global.System.Data.DataColumn("Comment", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnComment)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, True))
      Me.columnID.AllowDBNull = False
      Me.columnIconID.AllowDBNull = False
      Me.columnIconID.DefaultValue = CType(0, Integer)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewTreeItemsRow() As TreeItemsRow
      Return CType(Me.NewRow, TreeItemsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New TreeItemsRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(TreeItemsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.TreeItemsRowChangedEvent) Is Nothing) Then
        RaiseEvent TreeItemsRowChanged(Me, New TreeItemsRowChangeEvent(CType(e.Row, TreeItemsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.TreeItemsRowChangingEvent) Is Nothing) Then
        RaiseEvent TreeItemsRowChanging(Me, New TreeItemsRowChangeEvent(CType(e.Row, TreeItemsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.TreeItemsRowDeletedEvent) Is Nothing) Then
        RaiseEvent TreeItemsRowDeleted(Me, New TreeItemsRowChangeEvent(CType(e.Row, TreeItemsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.TreeItemsRowDeletingEvent) Is Nothing) Then
        RaiseEvent TreeItemsRowDeleting(Me, New TreeItemsRowChangeEvent(CType(e.Row, TreeItemsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveTreeItemsRow(ByVal row As TreeItemsRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "TreeItemsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class CommandsDataTable
    Inherits Global.System.Data.TypedTableBase(Of CommandsRow)

    Private columnID As Global.System.Data.DataColumn

    Private columnTreeItem As Global.System.Data.DataColumn

    Private columnName As Global.System.Data.DataColumn

    Private columnProtocol As Global.System.Data.DataColumn

    Private columnModelType As Global.System.Data.DataColumn

    Private columnType As Global.System.Data.DataColumn

    Public Event CommandsRowChanging As CommandsRowChangeEventHandler

    Public Event CommandsRowChanged As CommandsRowChangeEventHandler

    Public Event CommandsRowDeleting As CommandsRowChangeEventHandler

    Public Event CommandsRowDeleted As CommandsRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "Commands"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnID
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TreeItemColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnTreeItem
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnName
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ProtocolColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnProtocol
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ModelTypeColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnModelType
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnType
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As CommandsRow
      Get
        Return CType(Me.Rows(index), CommandsRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddCommandsRow(ByVal row As CommandsRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddCommandsRow(ByVal ID As String, ByVal parentTreeItemsRowByFK_TreeItems_Commands As TreeItemsRow, ByVal Name As String, ByVal parentCommandProtocolsRowByFK_CommandProtocols_Commands As CommandProtocolsRow, ByVal parentCommandModelTypesRowByFK_CommandModelTypes_Commands As CommandModelTypesRow, ByVal parentCommandTypesRowByFK_CommandTypes_Commands As CommandTypesRow) As CommandsRow
      Dim rowCommandsRow As CommandsRow = CType(Me.NewRow, CommandsRow)
      Dim columnValuesArray() As Object = New Object() {ID, Nothing, Name, Nothing, Nothing, Nothing}
      If (Not (parentTreeItemsRowByFK_TreeItems_Commands) Is Nothing) Then
        columnValuesArray(1) = parentTreeItemsRowByFK_TreeItems_Commands(0)
      End If
      If (Not (parentCommandProtocolsRowByFK_CommandProtocols_Commands) Is Nothing) Then
        columnValuesArray(3) = parentCommandProtocolsRowByFK_CommandProtocols_Commands(0)
      End If
      If (Not (parentCommandModelTypesRowByFK_CommandModelTypes_Commands) Is Nothing) Then
        columnValuesArray(4) = parentCommandModelTypesRowByFK_CommandModelTypes_Commands(0)
      End If
      If (Not (parentCommandTypesRowByFK_CommandTypes_Commands) Is Nothing) Then
        columnValuesArray(5) = parentCommandTypesRowByFK_CommandTypes_Commands(0)
      End If
      rowCommandsRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowCommandsRow)
      Return rowCommandsRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByID(ByVal ID As String) As CommandsRow
      Return CType(Me.Rows.Find(New Object() {ID}), CommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As CommandsDataTable = CType(MyBase.Clone, CommandsDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New CommandsDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnID = MyBase.Columns("ID")
      Me.columnTreeItem = MyBase.Columns("TreeItem")
      Me.columnName = MyBase.Columns("Name")
      Me.columnProtocol = MyBase.Columns("Protocol")
      Me.columnModelType = MyBase.Columns("ModelType")
      Me.columnType = MyBase.Columns("Type")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnID = New Global.System.Data.DataColumn("ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnID)
      Me.columnTreeItem = New Global.System.Data.DataColumn("TreeItem", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnTreeItem)
      Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnName)
      Me.columnProtocol = New Global.System.Data.DataColumn("Protocol", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnProtocol)
      Me.columnModelType = New Global.System.Data.DataColumn("ModelType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnModelType)
      Me.columnType = New Global.System.Data.DataColumn("Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnType)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, True))
      Me.columnID.AllowDBNull = False
      Me.columnTreeItem.AllowDBNull = False
      Me.columnName.AllowDBNull = False
      Me.columnType.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewCommandsRow() As CommandsRow
      Return CType(Me.NewRow, CommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New CommandsRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(CommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.CommandsRowChangedEvent) Is Nothing) Then
        RaiseEvent CommandsRowChanged(Me, New CommandsRowChangeEvent(CType(e.Row, CommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.CommandsRowChangingEvent) Is Nothing) Then
        RaiseEvent CommandsRowChanging(Me, New CommandsRowChangeEvent(CType(e.Row, CommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.CommandsRowDeletedEvent) Is Nothing) Then
        RaiseEvent CommandsRowDeleted(Me, New CommandsRowChangeEvent(CType(e.Row, CommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.CommandsRowDeletingEvent) Is Nothing) Then
        RaiseEvent CommandsRowDeleting(Me, New CommandsRowChangeEvent(CType(e.Row, CommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveCommandsRow(ByVal row As CommandsRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "CommandsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class UserGroupsDataTable
    Inherits Global.System.Data.TypedTableBase(Of UserGroupsRow)

    Private columnName As Global.System.Data.DataColumn

    Private columnParent As Global.System.Data.DataColumn

    Public Event UserGroupsRowChanging As UserGroupsRowChangeEventHandler

    Public Event UserGroupsRowChanged As UserGroupsRowChangeEventHandler

    Public Event UserGroupsRowDeleting As UserGroupsRowChangeEventHandler

    Public Event UserGroupsRowDeleted As UserGroupsRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "UserGroups"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnName
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ParentColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnParent
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As UserGroupsRow
      Get
        Return CType(Me.Rows(index), UserGroupsRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddUserGroupsRow(ByVal row As UserGroupsRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddUserGroupsRow(ByVal Name As String, ByVal parentUserGroupsRowByUserGroups_UserGroups As UserGroupsRow) As UserGroupsRow
      Dim rowUserGroupsRow As UserGroupsRow = CType(Me.NewRow, UserGroupsRow)
      Dim columnValuesArray() As Object = New Object() {Name, Nothing}
      If (Not (parentUserGroupsRowByUserGroups_UserGroups) Is Nothing) Then
        columnValuesArray(1) = parentUserGroupsRowByUserGroups_UserGroups(0)
      End If
      rowUserGroupsRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowUserGroupsRow)
      Return rowUserGroupsRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByName(ByVal Name As String) As UserGroupsRow
      Return CType(Me.Rows.Find(New Object() {Name}), UserGroupsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As UserGroupsDataTable = CType(MyBase.Clone, UserGroupsDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New UserGroupsDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnName = MyBase.Columns("Name")
      Me.columnParent = MyBase.Columns("Parent")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnName)
      Me.columnParent = New Global.System.Data.DataColumn("Parent", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnParent)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnName}, True))
      Me.columnName.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewUserGroupsRow() As UserGroupsRow
      Return CType(Me.NewRow, UserGroupsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New UserGroupsRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(UserGroupsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.UserGroupsRowChangedEvent) Is Nothing) Then
        RaiseEvent UserGroupsRowChanged(Me, New UserGroupsRowChangeEvent(CType(e.Row, UserGroupsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.UserGroupsRowChangingEvent) Is Nothing) Then
        RaiseEvent UserGroupsRowChanging(Me, New UserGroupsRowChangeEvent(CType(e.Row, UserGroupsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.UserGroupsRowDeletedEvent) Is Nothing) Then
        RaiseEvent UserGroupsRowDeleted(Me, New UserGroupsRowChangeEvent(CType(e.Row, UserGroupsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.UserGroupsRowDeletingEvent) Is Nothing) Then
        RaiseEvent UserGroupsRowDeleting(Me, New UserGroupsRowChangeEvent(CType(e.Row, UserGroupsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveUserGroupsRow(ByVal row As UserGroupsRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "UserGroupsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class UserGroupCommandsDataTable
    Inherits Global.System.Data.TypedTableBase(Of UserGroupCommandsRow)

    Private columnID As Global.System.Data.DataColumn

    Private columnCommand As Global.System.Data.DataColumn

    Private columnUserGroup As Global.System.Data.DataColumn

    Public Event UserGroupCommandsRowChanging As UserGroupCommandsRowChangeEventHandler

    Public Event UserGroupCommandsRowChanged As UserGroupCommandsRowChangeEventHandler

    Public Event UserGroupCommandsRowDeleting As UserGroupCommandsRowChangeEventHandler

    Public Event UserGroupCommandsRowDeleted As UserGroupCommandsRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "UserGroupCommands"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnID
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CommandColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnCommand
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property UserGroupColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnUserGroup
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As UserGroupCommandsRow
      Get
        Return CType(Me.Rows(index), UserGroupCommandsRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddUserGroupCommandsRow(ByVal row As UserGroupCommandsRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddUserGroupCommandsRow(ByVal ID As String, ByVal parentUserGroupsRowByFK_UserGroups_UserGroupCommands As UserGroupsRow, ByVal parentCommandsRowByFK_Commands_UserGroupCommands As CommandsRow) As UserGroupCommandsRow
      Dim rowUserGroupCommandsRow As UserGroupCommandsRow = CType(Me.NewRow, UserGroupCommandsRow)
      Dim columnValuesArray() As Object = New Object() {ID, Nothing, Nothing}
      If (Not (parentUserGroupsRowByFK_UserGroups_UserGroupCommands) Is Nothing) Then
        columnValuesArray(1) = parentUserGroupsRowByFK_UserGroups_UserGroupCommands(0)
      End If
      If (Not (parentCommandsRowByFK_Commands_UserGroupCommands) Is Nothing) Then
        columnValuesArray(2) = parentCommandsRowByFK_Commands_UserGroupCommands(0)
      End If
      rowUserGroupCommandsRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowUserGroupCommandsRow)
      Return rowUserGroupCommandsRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByID(ByVal ID As String) As UserGroupCommandsRow
      Return CType(Me.Rows.Find(New Object() {ID}), UserGroupCommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As UserGroupCommandsDataTable = CType(MyBase.Clone, UserGroupCommandsDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New UserGroupCommandsDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnID = MyBase.Columns("ID")
      Me.columnCommand = MyBase.Columns("Command")
      Me.columnUserGroup = MyBase.Columns("UserGroup")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnID = New Global.System.Data.DataColumn("ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnID)
      Me.columnUserGroup = New Global.System.Data.DataColumn("UserGroup", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnUserGroup)
      Me.columnCommand = New Global.System.Data.DataColumn("Command", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnCommand)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, True))
      Me.columnID.AllowDBNull = False
      Me.columnCommand.AllowDBNull = False
      Me.columnUserGroup.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewUserGroupCommandsRow() As UserGroupCommandsRow
      Return CType(Me.NewRow, UserGroupCommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New UserGroupCommandsRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(UserGroupCommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.UserGroupCommandsRowChangedEvent) Is Nothing) Then
        RaiseEvent UserGroupCommandsRowChanged(Me, New UserGroupCommandsRowChangeEvent(CType(e.Row, UserGroupCommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.UserGroupCommandsRowChangingEvent) Is Nothing) Then
        RaiseEvent UserGroupCommandsRowChanging(Me, New UserGroupCommandsRowChangeEvent(CType(e.Row, UserGroupCommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.UserGroupCommandsRowDeletedEvent) Is Nothing) Then
        RaiseEvent UserGroupCommandsRowDeleted(Me, New UserGroupCommandsRowChangeEvent(CType(e.Row, UserGroupCommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.UserGroupCommandsRowDeletingEvent) Is Nothing) Then
        RaiseEvent UserGroupCommandsRowDeleting(Me, New UserGroupCommandsRowChangeEvent(CType(e.Row, UserGroupCommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveUserGroupCommandsRow(ByVal row As UserGroupCommandsRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "UserGroupCommandsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class DeviceSerieCommandsDataTable
    Inherits Global.System.Data.TypedTableBase(Of DeviceSerieCommandsRow)

    Private columnID As Global.System.Data.DataColumn

    Private columnCommand As Global.System.Data.DataColumn

    Private columnDeviceSerie As Global.System.Data.DataColumn

    Public Event DeviceSerieCommandsRowChanging As DeviceSerieCommandsRowChangeEventHandler

    Public Event DeviceSerieCommandsRowChanged As DeviceSerieCommandsRowChangeEventHandler

    Public Event DeviceSerieCommandsRowDeleting As DeviceSerieCommandsRowChangeEventHandler

    Public Event DeviceSerieCommandsRowDeleted As DeviceSerieCommandsRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "DeviceSerieCommands"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnID
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CommandColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnCommand
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property DeviceSerieColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnDeviceSerie
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As DeviceSerieCommandsRow
      Get
        Return CType(Me.Rows(index), DeviceSerieCommandsRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddDeviceSerieCommandsRow(ByVal row As DeviceSerieCommandsRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddDeviceSerieCommandsRow(ByVal ID As String, ByVal parentDeviceSeriesRowByFK_DeviceSeries_DeviceSerieCommands As DeviceSeriesRow, ByVal parentCommandsRowByFK_Commands_DeviceSerieCommands As CommandsRow) As DeviceSerieCommandsRow
      Dim rowDeviceSerieCommandsRow As DeviceSerieCommandsRow = CType(Me.NewRow, DeviceSerieCommandsRow)
      Dim columnValuesArray() As Object = New Object() {ID, Nothing, Nothing}
      If (Not (parentDeviceSeriesRowByFK_DeviceSeries_DeviceSerieCommands) Is Nothing) Then
        columnValuesArray(1) = parentDeviceSeriesRowByFK_DeviceSeries_DeviceSerieCommands(0)
      End If
      If (Not (parentCommandsRowByFK_Commands_DeviceSerieCommands) Is Nothing) Then
        columnValuesArray(2) = parentCommandsRowByFK_Commands_DeviceSerieCommands(0)
      End If
      rowDeviceSerieCommandsRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowDeviceSerieCommandsRow)
      Return rowDeviceSerieCommandsRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByID(ByVal ID As String) As DeviceSerieCommandsRow
      Return CType(Me.Rows.Find(New Object() {ID}), DeviceSerieCommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As DeviceSerieCommandsDataTable = CType(MyBase.Clone, DeviceSerieCommandsDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New DeviceSerieCommandsDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnID = MyBase.Columns("ID")
      Me.columnCommand = MyBase.Columns("Command")
      Me.columnDeviceSerie = MyBase.Columns("DeviceSerie")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnID = New Global.System.Data.DataColumn("ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnID)
      Me.columnDeviceSerie = New Global.System.Data.DataColumn("DeviceSerie", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnDeviceSerie)
      Me.columnCommand = New Global.System.Data.DataColumn("Command", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnCommand)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, True))
      Me.columnID.AllowDBNull = False
      Me.columnCommand.AllowDBNull = False
      Me.columnDeviceSerie.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewDeviceSerieCommandsRow() As DeviceSerieCommandsRow
      Return CType(Me.NewRow, DeviceSerieCommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New DeviceSerieCommandsRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(DeviceSerieCommandsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.DeviceSerieCommandsRowChangedEvent) Is Nothing) Then
        RaiseEvent DeviceSerieCommandsRowChanged(Me, New DeviceSerieCommandsRowChangeEvent(CType(e.Row, DeviceSerieCommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.DeviceSerieCommandsRowChangingEvent) Is Nothing) Then
        RaiseEvent DeviceSerieCommandsRowChanging(Me, New DeviceSerieCommandsRowChangeEvent(CType(e.Row, DeviceSerieCommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.DeviceSerieCommandsRowDeletedEvent) Is Nothing) Then
        RaiseEvent DeviceSerieCommandsRowDeleted(Me, New DeviceSerieCommandsRowChangeEvent(CType(e.Row, DeviceSerieCommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.DeviceSerieCommandsRowDeletingEvent) Is Nothing) Then
        RaiseEvent DeviceSerieCommandsRowDeleting(Me, New DeviceSerieCommandsRowChangeEvent(CType(e.Row, DeviceSerieCommandsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveDeviceSerieCommandsRow(ByVal row As DeviceSerieCommandsRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "DeviceSerieCommandsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class SerializationInfosDataTable
    Inherits Global.System.Data.TypedTableBase(Of SerializationInfosRow)

    Private columnDataSchemaVersion As Global.System.Data.DataColumn

    Public Event SerializationInfosRowChanging As SerializationInfosRowChangeEventHandler

    Public Event SerializationInfosRowChanged As SerializationInfosRowChangeEventHandler

    Public Event SerializationInfosRowDeleting As SerializationInfosRowChangeEventHandler

    Public Event SerializationInfosRowDeleted As SerializationInfosRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "SerializationInfos"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property DataSchemaVersionColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnDataSchemaVersion
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As SerializationInfosRow
      Get
        Return CType(Me.Rows(index), SerializationInfosRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddSerializationInfosRow(ByVal row As SerializationInfosRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddSerializationInfosRow(ByVal DataSchemaVersion As Integer) As SerializationInfosRow
      Dim rowSerializationInfosRow As SerializationInfosRow = CType(Me.NewRow, SerializationInfosRow)
      Dim columnValuesArray() As Object = New Object() {DataSchemaVersion}
      rowSerializationInfosRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowSerializationInfosRow)
      Return rowSerializationInfosRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As SerializationInfosDataTable = CType(MyBase.Clone, SerializationInfosDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New SerializationInfosDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnDataSchemaVersion = MyBase.Columns("DataSchemaVersion")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnDataSchemaVersion = New Global.System.Data.DataColumn("DataSchemaVersion", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnDataSchemaVersion)
      Me.columnDataSchemaVersion.AllowDBNull = False
      Me.columnDataSchemaVersion.DefaultValue = CType(1, Integer)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewSerializationInfosRow() As SerializationInfosRow
      Return CType(Me.NewRow, SerializationInfosRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New SerializationInfosRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(SerializationInfosRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.SerializationInfosRowChangedEvent) Is Nothing) Then
        RaiseEvent SerializationInfosRowChanged(Me, New SerializationInfosRowChangeEvent(CType(e.Row, SerializationInfosRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.SerializationInfosRowChangingEvent) Is Nothing) Then
        RaiseEvent SerializationInfosRowChanging(Me, New SerializationInfosRowChangeEvent(CType(e.Row, SerializationInfosRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.SerializationInfosRowDeletedEvent) Is Nothing) Then
        RaiseEvent SerializationInfosRowDeleted(Me, New SerializationInfosRowChangeEvent(CType(e.Row, SerializationInfosRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.SerializationInfosRowDeletingEvent) Is Nothing) Then
        RaiseEvent SerializationInfosRowDeleting(Me, New SerializationInfosRowChangeEvent(CType(e.Row, SerializationInfosRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveSerializationInfosRow(ByVal row As SerializationInfosRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "SerializationInfosDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class CommandProtocolsDataTable
    Inherits Global.System.Data.TypedTableBase(Of CommandProtocolsRow)

    Private columnName As Global.System.Data.DataColumn

    Private columnText As Global.System.Data.DataColumn

    Public Event CommandProtocolsRowChanging As CommandProtocolsRowChangeEventHandler

    Public Event CommandProtocolsRowChanged As CommandProtocolsRowChangeEventHandler

    Public Event CommandProtocolsRowDeleting As CommandProtocolsRowChangeEventHandler

    Public Event CommandProtocolsRowDeleted As CommandProtocolsRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "CommandProtocols"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnName
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TextColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnText
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As CommandProtocolsRow
      Get
        Return CType(Me.Rows(index), CommandProtocolsRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddCommandProtocolsRow(ByVal row As CommandProtocolsRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddCommandProtocolsRow(ByVal Name As String, ByVal Text As String) As CommandProtocolsRow
      Dim rowCommandProtocolsRow As CommandProtocolsRow = CType(Me.NewRow, CommandProtocolsRow)
      Dim columnValuesArray() As Object = New Object() {Name, Text}
      rowCommandProtocolsRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowCommandProtocolsRow)
      Return rowCommandProtocolsRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByName(ByVal Name As String) As CommandProtocolsRow
      Return CType(Me.Rows.Find(New Object() {Name}), CommandProtocolsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As CommandProtocolsDataTable = CType(MyBase.Clone, CommandProtocolsDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New CommandProtocolsDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnName = MyBase.Columns("Name")
      Me.columnText = MyBase.Columns("Text")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnName)
      Me.columnText = New Global.System.Data.DataColumn("Text", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnText)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnName}, True))
      Me.columnName.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewCommandProtocolsRow() As CommandProtocolsRow
      Return CType(Me.NewRow, CommandProtocolsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New CommandProtocolsRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(CommandProtocolsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.CommandProtocolsRowChangedEvent) Is Nothing) Then
        RaiseEvent CommandProtocolsRowChanged(Me, New CommandProtocolsRowChangeEvent(CType(e.Row, CommandProtocolsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.CommandProtocolsRowChangingEvent) Is Nothing) Then
        RaiseEvent CommandProtocolsRowChanging(Me, New CommandProtocolsRowChangeEvent(CType(e.Row, CommandProtocolsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.CommandProtocolsRowDeletedEvent) Is Nothing) Then
        RaiseEvent CommandProtocolsRowDeleted(Me, New CommandProtocolsRowChangeEvent(CType(e.Row, CommandProtocolsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.CommandProtocolsRowDeletingEvent) Is Nothing) Then
        RaiseEvent CommandProtocolsRowDeleting(Me, New CommandProtocolsRowChangeEvent(CType(e.Row, CommandProtocolsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveCommandProtocolsRow(ByVal row As CommandProtocolsRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "CommandProtocolsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class CommandTypesDataTable
    Inherits Global.System.Data.TypedTableBase(Of CommandTypesRow)

    Private columnName As Global.System.Data.DataColumn

    Private columnText As Global.System.Data.DataColumn

    Public Event CommandTypesRowChanging As CommandTypesRowChangeEventHandler

    Public Event CommandTypesRowChanged As CommandTypesRowChangeEventHandler

    Public Event CommandTypesRowDeleting As CommandTypesRowChangeEventHandler

    Public Event CommandTypesRowDeleted As CommandTypesRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "CommandTypes"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnName
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TextColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnText
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As CommandTypesRow
      Get
        Return CType(Me.Rows(index), CommandTypesRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddCommandTypesRow(ByVal row As CommandTypesRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddCommandTypesRow(ByVal Name As String, ByVal Text As String) As CommandTypesRow
      Dim rowCommandTypesRow As CommandTypesRow = CType(Me.NewRow, CommandTypesRow)
      Dim columnValuesArray() As Object = New Object() {Name, Text}
      rowCommandTypesRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowCommandTypesRow)
      Return rowCommandTypesRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByName(ByVal Name As String) As CommandTypesRow
      Return CType(Me.Rows.Find(New Object() {Name}), CommandTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As CommandTypesDataTable = CType(MyBase.Clone, CommandTypesDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New CommandTypesDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnName = MyBase.Columns("Name")
      Me.columnText = MyBase.Columns("Text")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnName)
      Me.columnText = New Global.System.Data.DataColumn("Text", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnText)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnName}, True))
      Me.columnName.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewCommandTypesRow() As CommandTypesRow
      Return CType(Me.NewRow, CommandTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New CommandTypesRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(CommandTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.CommandTypesRowChangedEvent) Is Nothing) Then
        RaiseEvent CommandTypesRowChanged(Me, New CommandTypesRowChangeEvent(CType(e.Row, CommandTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.CommandTypesRowChangingEvent) Is Nothing) Then
        RaiseEvent CommandTypesRowChanging(Me, New CommandTypesRowChangeEvent(CType(e.Row, CommandTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.CommandTypesRowDeletedEvent) Is Nothing) Then
        RaiseEvent CommandTypesRowDeleted(Me, New CommandTypesRowChangeEvent(CType(e.Row, CommandTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.CommandTypesRowDeletingEvent) Is Nothing) Then
        RaiseEvent CommandTypesRowDeleting(Me, New CommandTypesRowChangeEvent(CType(e.Row, CommandTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveCommandTypesRow(ByVal row As CommandTypesRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "CommandTypesDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class DeviceSeriesDataTable
    Inherits Global.System.Data.TypedTableBase(Of DeviceSeriesRow)

    Private columnName As Global.System.Data.DataColumn

    Private columnText As Global.System.Data.DataColumn

    Private columnProtocolSupportType As Global.System.Data.DataColumn

    Public Event DeviceSeriesRowChanging As DeviceSeriesRowChangeEventHandler

    Public Event DeviceSeriesRowChanged As DeviceSeriesRowChangeEventHandler

    Public Event DeviceSeriesRowDeleting As DeviceSeriesRowChangeEventHandler

    Public Event DeviceSeriesRowDeleted As DeviceSeriesRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "DeviceSeries"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnName
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TextColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnText
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ProtocolSupportTypeColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnProtocolSupportType
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As DeviceSeriesRow
      Get
        Return CType(Me.Rows(index), DeviceSeriesRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddDeviceSeriesRow(ByVal row As DeviceSeriesRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddDeviceSeriesRow(ByVal Name As String, ByVal Text As String, ByVal parentDeviceSerieProtocolSupportTypesRowByFK_DeviceSerieProtocolSupportTypes_DeviceSeries As DeviceSerieProtocolSupportTypesRow) As DeviceSeriesRow
      Dim rowDeviceSeriesRow As DeviceSeriesRow = CType(Me.NewRow, DeviceSeriesRow)
      Dim columnValuesArray() As Object = New Object() {Name, Text, Nothing}
      If (Not (parentDeviceSerieProtocolSupportTypesRowByFK_DeviceSerieProtocolSupportTypes_DeviceSeries) Is Nothing) Then
        columnValuesArray(2) = parentDeviceSerieProtocolSupportTypesRowByFK_DeviceSerieProtocolSupportTypes_DeviceSeries(0)
      End If
      rowDeviceSeriesRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowDeviceSeriesRow)
      Return rowDeviceSeriesRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByName(ByVal Name As String) As DeviceSeriesRow
      Return CType(Me.Rows.Find(New Object() {Name}), DeviceSeriesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As DeviceSeriesDataTable = CType(MyBase.Clone, DeviceSeriesDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New DeviceSeriesDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnName = MyBase.Columns("Name")
      Me.columnText = MyBase.Columns("Text")
      Me.columnProtocolSupportType = MyBase.Columns("ProtocolSupportType")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnName)
      Me.columnText = New Global.System.Data.DataColumn("Text", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnText)
      Me.columnProtocolSupportType = New Global.System.Data.DataColumn("ProtocolSupportType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnProtocolSupportType)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnName}, True))
      Me.columnName.AllowDBNull = False
      Me.columnProtocolSupportType.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewDeviceSeriesRow() As DeviceSeriesRow
      Return CType(Me.NewRow, DeviceSeriesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New DeviceSeriesRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(DeviceSeriesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.DeviceSeriesRowChangedEvent) Is Nothing) Then
        RaiseEvent DeviceSeriesRowChanged(Me, New DeviceSeriesRowChangeEvent(CType(e.Row, DeviceSeriesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.DeviceSeriesRowChangingEvent) Is Nothing) Then
        RaiseEvent DeviceSeriesRowChanging(Me, New DeviceSeriesRowChangeEvent(CType(e.Row, DeviceSeriesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.DeviceSeriesRowDeletedEvent) Is Nothing) Then
        RaiseEvent DeviceSeriesRowDeleted(Me, New DeviceSeriesRowChangeEvent(CType(e.Row, DeviceSeriesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.DeviceSeriesRowDeletingEvent) Is Nothing) Then
        RaiseEvent DeviceSeriesRowDeleting(Me, New DeviceSeriesRowChangeEvent(CType(e.Row, DeviceSeriesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveDeviceSeriesRow(ByVal row As DeviceSeriesRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "DeviceSeriesDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class FirmwarePrefixesDataTable
    Inherits Global.System.Data.TypedTableBase(Of FirmwarePrefixesRow)

    Private columnPrefix As Global.System.Data.DataColumn

    Private columnDeviceSerie As Global.System.Data.DataColumn

    Public Event FirmwarePrefixesRowChanging As FirmwarePrefixesRowChangeEventHandler

    Public Event FirmwarePrefixesRowChanged As FirmwarePrefixesRowChangeEventHandler

    Public Event FirmwarePrefixesRowDeleting As FirmwarePrefixesRowChangeEventHandler

    Public Event FirmwarePrefixesRowDeleted As FirmwarePrefixesRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "FirmwarePrefixes"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property PrefixColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnPrefix
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property DeviceSerieColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnDeviceSerie
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As FirmwarePrefixesRow
      Get
        Return CType(Me.Rows(index), FirmwarePrefixesRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddFirmwarePrefixesRow(ByVal row As FirmwarePrefixesRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddFirmwarePrefixesRow(ByVal Prefix As String, ByVal parentDeviceSeriesRowByFK_DeviceSeries_FirmwarePrefixes As DeviceSeriesRow) As FirmwarePrefixesRow
      Dim rowFirmwarePrefixesRow As FirmwarePrefixesRow = CType(Me.NewRow, FirmwarePrefixesRow)
      Dim columnValuesArray() As Object = New Object() {Prefix, Nothing}
      If (Not (parentDeviceSeriesRowByFK_DeviceSeries_FirmwarePrefixes) Is Nothing) Then
        columnValuesArray(1) = parentDeviceSeriesRowByFK_DeviceSeries_FirmwarePrefixes(0)
      End If
      rowFirmwarePrefixesRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowFirmwarePrefixesRow)
      Return rowFirmwarePrefixesRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByPrefix(ByVal Prefix As String) As FirmwarePrefixesRow
      Return CType(Me.Rows.Find(New Object() {Prefix}), FirmwarePrefixesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As FirmwarePrefixesDataTable = CType(MyBase.Clone, FirmwarePrefixesDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New FirmwarePrefixesDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnPrefix = MyBase.Columns("Prefix")
      Me.columnDeviceSerie = MyBase.Columns("DeviceSerie")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnPrefix = New Global.System.Data.DataColumn("Prefix", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnPrefix)
      Me.columnDeviceSerie = New Global.System.Data.DataColumn("DeviceSerie", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnDeviceSerie)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnPrefix}, True))
      Me.columnPrefix.AllowDBNull = False
      Me.columnDeviceSerie.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewFirmwarePrefixesRow() As FirmwarePrefixesRow
      Return CType(Me.NewRow, FirmwarePrefixesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New FirmwarePrefixesRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(FirmwarePrefixesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.FirmwarePrefixesRowChangedEvent) Is Nothing) Then
        RaiseEvent FirmwarePrefixesRowChanged(Me, New FirmwarePrefixesRowChangeEvent(CType(e.Row, FirmwarePrefixesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.FirmwarePrefixesRowChangingEvent) Is Nothing) Then
        RaiseEvent FirmwarePrefixesRowChanging(Me, New FirmwarePrefixesRowChangeEvent(CType(e.Row, FirmwarePrefixesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.FirmwarePrefixesRowDeletedEvent) Is Nothing) Then
        RaiseEvent FirmwarePrefixesRowDeleted(Me, New FirmwarePrefixesRowChangeEvent(CType(e.Row, FirmwarePrefixesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.FirmwarePrefixesRowDeletingEvent) Is Nothing) Then
        RaiseEvent FirmwarePrefixesRowDeleting(Me, New FirmwarePrefixesRowChangeEvent(CType(e.Row, FirmwarePrefixesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveFirmwarePrefixesRow(ByVal row As FirmwarePrefixesRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "FirmwarePrefixesDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class DeviceSerieProtocolSupportTypesDataTable
    Inherits Global.System.Data.TypedTableBase(Of DeviceSerieProtocolSupportTypesRow)

    Private columnName As Global.System.Data.DataColumn

    Public Event DeviceSerieProtocolSupportTypesRowChanging As DeviceSerieProtocolSupportTypesRowChangeEventHandler

    Public Event DeviceSerieProtocolSupportTypesRowChanged As DeviceSerieProtocolSupportTypesRowChangeEventHandler

    Public Event DeviceSerieProtocolSupportTypesRowDeleting As DeviceSerieProtocolSupportTypesRowChangeEventHandler

    Public Event DeviceSerieProtocolSupportTypesRowDeleted As DeviceSerieProtocolSupportTypesRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "DeviceSerieProtocolSupportTypes"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnName
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As DeviceSerieProtocolSupportTypesRow
      Get
        Return CType(Me.Rows(index), DeviceSerieProtocolSupportTypesRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddDeviceSerieProtocolSupportTypesRow(ByVal row As DeviceSerieProtocolSupportTypesRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddDeviceSerieProtocolSupportTypesRow(ByVal Name As String) As DeviceSerieProtocolSupportTypesRow
      Dim rowDeviceSerieProtocolSupportTypesRow As DeviceSerieProtocolSupportTypesRow = CType(Me.NewRow, DeviceSerieProtocolSupportTypesRow)
      Dim columnValuesArray() As Object = New Object() {Name}
      rowDeviceSerieProtocolSupportTypesRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowDeviceSerieProtocolSupportTypesRow)
      Return rowDeviceSerieProtocolSupportTypesRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByName(ByVal Name As String) As DeviceSerieProtocolSupportTypesRow
      Return CType(Me.Rows.Find(New Object() {Name}), DeviceSerieProtocolSupportTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As DeviceSerieProtocolSupportTypesDataTable = CType(MyBase.Clone, DeviceSerieProtocolSupportTypesDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New DeviceSerieProtocolSupportTypesDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnName = MyBase.Columns("Name")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnName)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnName}, True))
      Me.columnName.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewDeviceSerieProtocolSupportTypesRow() As DeviceSerieProtocolSupportTypesRow
      Return CType(Me.NewRow, DeviceSerieProtocolSupportTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New DeviceSerieProtocolSupportTypesRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(DeviceSerieProtocolSupportTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.DeviceSerieProtocolSupportTypesRowChangedEvent) Is Nothing) Then
        RaiseEvent DeviceSerieProtocolSupportTypesRowChanged(Me, New DeviceSerieProtocolSupportTypesRowChangeEvent(CType(e.Row, DeviceSerieProtocolSupportTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.DeviceSerieProtocolSupportTypesRowChangingEvent) Is Nothing) Then
        RaiseEvent DeviceSerieProtocolSupportTypesRowChanging(Me, New DeviceSerieProtocolSupportTypesRowChangeEvent(CType(e.Row, DeviceSerieProtocolSupportTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.DeviceSerieProtocolSupportTypesRowDeletedEvent) Is Nothing) Then
        RaiseEvent DeviceSerieProtocolSupportTypesRowDeleted(Me, New DeviceSerieProtocolSupportTypesRowChangeEvent(CType(e.Row, DeviceSerieProtocolSupportTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.DeviceSerieProtocolSupportTypesRowDeletingEvent) Is Nothing) Then
        RaiseEvent DeviceSerieProtocolSupportTypesRowDeleting(Me, New DeviceSerieProtocolSupportTypesRowChangeEvent(CType(e.Row, DeviceSerieProtocolSupportTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveDeviceSerieProtocolSupportTypesRow(ByVal row As DeviceSerieProtocolSupportTypesRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "DeviceSerieProtocolSupportTypesDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class CommandModelTypesDataTable
    Inherits Global.System.Data.TypedTableBase(Of CommandModelTypesRow)

    Private columnName As Global.System.Data.DataColumn

    Private columnText As Global.System.Data.DataColumn

    Public Event CommandModelTypesRowChanging As CommandModelTypesRowChangeEventHandler

    Public Event CommandModelTypesRowChanged As CommandModelTypesRowChangeEventHandler

    Public Event CommandModelTypesRowDeleting As CommandModelTypesRowChangeEventHandler

    Public Event CommandModelTypesRowDeleted As CommandModelTypesRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "CommandModelTypes"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property NameColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnName
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TextColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnText
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As CommandModelTypesRow
      Get
        Return CType(Me.Rows(index), CommandModelTypesRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddCommandModelTypesRow(ByVal row As CommandModelTypesRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddCommandModelTypesRow(ByVal Name As String, ByVal Text As String) As CommandModelTypesRow
      Dim rowCommandModelTypesRow As CommandModelTypesRow = CType(Me.NewRow, CommandModelTypesRow)
      Dim columnValuesArray() As Object = New Object() {Name, Text}
      rowCommandModelTypesRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowCommandModelTypesRow)
      Return rowCommandModelTypesRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByName(ByVal Name As String) As CommandModelTypesRow
      Return CType(Me.Rows.Find(New Object() {Name}), CommandModelTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As CommandModelTypesDataTable = CType(MyBase.Clone, CommandModelTypesDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New CommandModelTypesDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnName = MyBase.Columns("Name")
      Me.columnText = MyBase.Columns("Text")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnName)
      Me.columnText = New Global.System.Data.DataColumn("Text", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnText)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnName}, True))
      Me.columnName.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewCommandModelTypesRow() As CommandModelTypesRow
      Return CType(Me.NewRow, CommandModelTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New CommandModelTypesRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(CommandModelTypesRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.CommandModelTypesRowChangedEvent) Is Nothing) Then
        RaiseEvent CommandModelTypesRowChanged(Me, New CommandModelTypesRowChangeEvent(CType(e.Row, CommandModelTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.CommandModelTypesRowChangingEvent) Is Nothing) Then
        RaiseEvent CommandModelTypesRowChanging(Me, New CommandModelTypesRowChangeEvent(CType(e.Row, CommandModelTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.CommandModelTypesRowDeletedEvent) Is Nothing) Then
        RaiseEvent CommandModelTypesRowDeleted(Me, New CommandModelTypesRowChangeEvent(CType(e.Row, CommandModelTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.CommandModelTypesRowDeletingEvent) Is Nothing) Then
        RaiseEvent CommandModelTypesRowDeleting(Me, New CommandModelTypesRowChangeEvent(CType(e.Row, CommandModelTypesRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveCommandModelTypesRow(ByVal row As CommandModelTypesRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "CommandModelTypesDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class DeviceSerieUserGroupRestrictionsDataTable
    Inherits Global.System.Data.TypedTableBase(Of DeviceSerieUserGroupRestrictionsRow)

    Private columnDeviceSerie As Global.System.Data.DataColumn

    Private columnUserGroup As Global.System.Data.DataColumn

    Public Event DeviceSerieUserGroupRestrictionsRowChanging As DeviceSerieUserGroupRestrictionsRowChangeEventHandler

    Public Event DeviceSerieUserGroupRestrictionsRowChanged As DeviceSerieUserGroupRestrictionsRowChangeEventHandler

    Public Event DeviceSerieUserGroupRestrictionsRowDeleting As DeviceSerieUserGroupRestrictionsRowChangeEventHandler

    Public Event DeviceSerieUserGroupRestrictionsRowDeleted As DeviceSerieUserGroupRestrictionsRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "DeviceSerieUserGroupRestrictions"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property DeviceSerieColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnDeviceSerie
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property UserGroupColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnUserGroup
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As DeviceSerieUserGroupRestrictionsRow
      Get
        Return CType(Me.Rows(index), DeviceSerieUserGroupRestrictionsRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddDeviceSerieUserGroupRestrictionsRow(ByVal row As DeviceSerieUserGroupRestrictionsRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddDeviceSerieUserGroupRestrictionsRow(ByVal parentDeviceSeriesRowByFK_DeviceSeries_DeviceSerieUserGroupRestrictions As DeviceSeriesRow, ByVal parentUserGroupsRowByFK_UserGroups_DeviceSerieUserGroupRestrictions As UserGroupsRow) As DeviceSerieUserGroupRestrictionsRow
      Dim rowDeviceSerieUserGroupRestrictionsRow As DeviceSerieUserGroupRestrictionsRow = CType(Me.NewRow, DeviceSerieUserGroupRestrictionsRow)
      Dim columnValuesArray() As Object = New Object() {Nothing, Nothing}
      If (Not (parentDeviceSeriesRowByFK_DeviceSeries_DeviceSerieUserGroupRestrictions) Is Nothing) Then
        columnValuesArray(0) = parentDeviceSeriesRowByFK_DeviceSeries_DeviceSerieUserGroupRestrictions(0)
      End If
      If (Not (parentUserGroupsRowByFK_UserGroups_DeviceSerieUserGroupRestrictions) Is Nothing) Then
        columnValuesArray(1) = parentUserGroupsRowByFK_UserGroups_DeviceSerieUserGroupRestrictions(0)
      End If
      rowDeviceSerieUserGroupRestrictionsRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowDeviceSerieUserGroupRestrictionsRow)
      Return rowDeviceSerieUserGroupRestrictionsRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByDeviceSerieUserGroup(ByVal DeviceSerie As String, ByVal UserGroup As String) As DeviceSerieUserGroupRestrictionsRow
      Return CType(Me.Rows.Find(New Object() {DeviceSerie, UserGroup}), DeviceSerieUserGroupRestrictionsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As DeviceSerieUserGroupRestrictionsDataTable = CType(MyBase.Clone, DeviceSerieUserGroupRestrictionsDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New DeviceSerieUserGroupRestrictionsDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnDeviceSerie = MyBase.Columns("DeviceSerie")
      Me.columnUserGroup = MyBase.Columns("UserGroup")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnDeviceSerie = New Global.System.Data.DataColumn("DeviceSerie", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnDeviceSerie)
      Me.columnUserGroup = New Global.System.Data.DataColumn("UserGroup", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnUserGroup)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnDeviceSerie, Me.columnUserGroup}, True))
      Me.columnDeviceSerie.AllowDBNull = False
      Me.columnUserGroup.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewDeviceSerieUserGroupRestrictionsRow() As DeviceSerieUserGroupRestrictionsRow
      Return CType(Me.NewRow, DeviceSerieUserGroupRestrictionsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New DeviceSerieUserGroupRestrictionsRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(DeviceSerieUserGroupRestrictionsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.DeviceSerieUserGroupRestrictionsRowChangedEvent) Is Nothing) Then
        RaiseEvent DeviceSerieUserGroupRestrictionsRowChanged(Me, New DeviceSerieUserGroupRestrictionsRowChangeEvent(CType(e.Row, DeviceSerieUserGroupRestrictionsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.DeviceSerieUserGroupRestrictionsRowChangingEvent) Is Nothing) Then
        RaiseEvent DeviceSerieUserGroupRestrictionsRowChanging(Me, New DeviceSerieUserGroupRestrictionsRowChangeEvent(CType(e.Row, DeviceSerieUserGroupRestrictionsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.DeviceSerieUserGroupRestrictionsRowDeletedEvent) Is Nothing) Then
        RaiseEvent DeviceSerieUserGroupRestrictionsRowDeleted(Me, New DeviceSerieUserGroupRestrictionsRowChangeEvent(CType(e.Row, DeviceSerieUserGroupRestrictionsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.DeviceSerieUserGroupRestrictionsRowDeletingEvent) Is Nothing) Then
        RaiseEvent DeviceSerieUserGroupRestrictionsRowDeleting(Me, New DeviceSerieUserGroupRestrictionsRowChangeEvent(CType(e.Row, DeviceSerieUserGroupRestrictionsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveDeviceSerieUserGroupRestrictionsRow(ByVal row As DeviceSerieUserGroupRestrictionsRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "DeviceSerieUserGroupRestrictionsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents the strongly named DataTable class.
  '''</summary>
  <Global.System.Serializable(), _
   Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
  Partial Public Class UserGroupDeviceSerieRestrictionsDataTable
    Inherits Global.System.Data.TypedTableBase(Of UserGroupDeviceSerieRestrictionsRow)

    Private columnUserGroup As Global.System.Data.DataColumn

    Private columnDeviceSerie As Global.System.Data.DataColumn

    Public Event UserGroupDeviceSerieRestrictionsRowChanging As UserGroupDeviceSerieRestrictionsRowChangeEventHandler

    Public Event UserGroupDeviceSerieRestrictionsRowChanged As UserGroupDeviceSerieRestrictionsRowChangeEventHandler

    Public Event UserGroupDeviceSerieRestrictionsRowDeleting As UserGroupDeviceSerieRestrictionsRowChangeEventHandler

    Public Event UserGroupDeviceSerieRestrictionsRowDeleted As UserGroupDeviceSerieRestrictionsRowChangeEventHandler

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New()
      MyBase.New()
      Me.TableName = "UserGroupDeviceSerieRestrictions"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal table As Global.System.Data.DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property UserGroupColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnUserGroup
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property DeviceSerieColumn() As Global.System.Data.DataColumn
      Get
        Return Me.columnDeviceSerie
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
     Global.System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Default ReadOnly Property Item(ByVal index As Integer) As UserGroupDeviceSerieRestrictionsRow
      Get
        Return CType(Me.Rows(index), UserGroupDeviceSerieRestrictionsRow)
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Sub AddUserGroupDeviceSerieRestrictionsRow(ByVal row As UserGroupDeviceSerieRestrictionsRow)
      Me.Rows.Add(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overloads Function AddUserGroupDeviceSerieRestrictionsRow(ByVal parentUserGroupsRowByFK_UserGroups_UserGroupDeviceSerieRestrictions As UserGroupsRow, ByVal parentDeviceSeriesRowByFK_DeviceSeries_UserGroupDeviceSerieRestrictions As DeviceSeriesRow) As UserGroupDeviceSerieRestrictionsRow
      Dim rowUserGroupDeviceSerieRestrictionsRow As UserGroupDeviceSerieRestrictionsRow = CType(Me.NewRow, UserGroupDeviceSerieRestrictionsRow)
      Dim columnValuesArray() As Object = New Object() {Nothing, Nothing}
      If (Not (parentUserGroupsRowByFK_UserGroups_UserGroupDeviceSerieRestrictions) Is Nothing) Then
        columnValuesArray(0) = parentUserGroupsRowByFK_UserGroups_UserGroupDeviceSerieRestrictions(0)
      End If
      If (Not (parentDeviceSeriesRowByFK_DeviceSeries_UserGroupDeviceSerieRestrictions) Is Nothing) Then
        columnValuesArray(1) = parentDeviceSeriesRowByFK_DeviceSeries_UserGroupDeviceSerieRestrictions(0)
      End If
      rowUserGroupDeviceSerieRestrictionsRow.ItemArray = columnValuesArray
      Me.Rows.Add(rowUserGroupDeviceSerieRestrictionsRow)
      Return rowUserGroupDeviceSerieRestrictionsRow
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function FindByUserGroupDeviceSerie(ByVal UserGroup As String, ByVal DeviceSerie As String) As UserGroupDeviceSerieRestrictionsRow
      Return CType(Me.Rows.Find(New Object() {UserGroup, DeviceSerie}), UserGroupDeviceSerieRestrictionsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Overrides Function Clone() As Global.System.Data.DataTable
      Dim cln As UserGroupDeviceSerieRestrictionsDataTable = CType(MyBase.Clone, UserGroupDeviceSerieRestrictionsDataTable)
      cln.InitVars()
      Return cln
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
      Return New UserGroupDeviceSerieRestrictionsDataTable()
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub InitVars()
      Me.columnUserGroup = MyBase.Columns("UserGroup")
      Me.columnDeviceSerie = MyBase.Columns("DeviceSerie")
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
      Me.columnUserGroup = New Global.System.Data.DataColumn("UserGroup", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnUserGroup)
      Me.columnDeviceSerie = New Global.System.Data.DataColumn("DeviceSerie", GetType(String), Nothing, Global.System.Data.MappingType.Element)
      MyBase.Columns.Add(Me.columnDeviceSerie)
      Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnUserGroup, Me.columnDeviceSerie}, True))
      Me.columnUserGroup.AllowDBNull = False
      Me.columnDeviceSerie.AllowDBNull = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function NewUserGroupDeviceSerieRestrictionsRow() As UserGroupDeviceSerieRestrictionsRow
      Return CType(Me.NewRow, UserGroupDeviceSerieRestrictionsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
      Return New UserGroupDeviceSerieRestrictionsRow(builder)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Function GetRowType() As Global.System.Type
      Return GetType(UserGroupDeviceSerieRestrictionsRow)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.UserGroupDeviceSerieRestrictionsRowChangedEvent) Is Nothing) Then
        RaiseEvent UserGroupDeviceSerieRestrictionsRowChanged(Me, New UserGroupDeviceSerieRestrictionsRowChangeEvent(CType(e.Row, UserGroupDeviceSerieRestrictionsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.UserGroupDeviceSerieRestrictionsRowChangingEvent) Is Nothing) Then
        RaiseEvent UserGroupDeviceSerieRestrictionsRowChanging(Me, New UserGroupDeviceSerieRestrictionsRowChangeEvent(CType(e.Row, UserGroupDeviceSerieRestrictionsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.UserGroupDeviceSerieRestrictionsRowDeletedEvent) Is Nothing) Then
        RaiseEvent UserGroupDeviceSerieRestrictionsRowDeleted(Me, New UserGroupDeviceSerieRestrictionsRowChangeEvent(CType(e.Row, UserGroupDeviceSerieRestrictionsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
      MyBase.OnRowDeleting(e)
      If (Not (Me.UserGroupDeviceSerieRestrictionsRowDeletingEvent) Is Nothing) Then
        RaiseEvent UserGroupDeviceSerieRestrictionsRowDeleting(Me, New UserGroupDeviceSerieRestrictionsRowChangeEvent(CType(e.Row, UserGroupDeviceSerieRestrictionsRow), e.Action))
      End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub RemoveUserGroupDeviceSerieRestrictionsRow(ByVal row As UserGroupDeviceSerieRestrictionsRow)
      Me.Rows.Remove(row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
      Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
      Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
      Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
      Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any1.Namespace = "http://www.w3.org/2001/XMLSchema"
      any1.MinOccurs = New Decimal(0)
      any1.MaxOccurs = Decimal.MaxValue
      any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any1)
      Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
      any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
      any2.MinOccurs = New Decimal(1)
      any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
      sequence.Items.Add(any2)
      Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute1.Name = "namespace"
      attribute1.FixedValue = ds.Namespace
      type.Attributes.Add(attribute1)
      Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
      attribute2.Name = "tableTypeName"
      attribute2.FixedValue = "UserGroupDeviceSerieRestrictionsDataTable"
      type.Attributes.Add(attribute2)
      type.Particle = sequence
      Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
      If xs.Contains(dsSchema.TargetNamespace) Then
        Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Try
          Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
          dsSchema.Write(s1)
          Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
          Do While schemas.MoveNext
            schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
            s2.SetLength(0)
            schema.Write(s2)
            If (s1.Length = s2.Length) Then
              s1.Position = 0
              s2.Position = 0

              Do While ((s1.Position <> s1.Length) _
                          AndAlso (s1.ReadByte = s2.ReadByte))


              Loop
              If (s1.Position = s1.Length) Then
                Return type
              End If
            End If

          Loop
        Finally
          If (Not (s1) Is Nothing) Then
            s1.Close()
          End If
          If (Not (s2) Is Nothing) Then
            s2.Close()
          End If
        End Try
      End If
      xs.Add(dsSchema)
      Return type
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class TreeItemsRow
    Inherits Global.System.Data.DataRow

    Private tableTreeItems As TreeItemsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableTreeItems = CType(Me.Table, TreeItemsDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property ID() As String
      Get
        Return CType(Me(Me.tableTreeItems.IDColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableTreeItems.IDColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Parent() As String
      Get
        If Me.IsParentNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableTreeItems.ParentColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableTreeItems.ParentColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property IconID() As Integer
      Get
        Return CType(Me(Me.tableTreeItems.IconIDColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.tableTreeItems.IconIDColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Text() As String
      Get
        If Me.IsTextNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableTreeItems.TextColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableTreeItems.TextColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Comment() As String
      Get
        If Me.IsCommentNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableTreeItems.CommentColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableTreeItems.CommentColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property TreeItemsRowParent() As TreeItemsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("TreeItems_TreeItems")), TreeItemsRow)
      End Get
      Set(ByVal value As TreeItemsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("TreeItems_TreeItems"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsParentNull() As Boolean
      Return Me.IsNull(Me.tableTreeItems.ParentColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetParentNull()
      Me(Me.tableTreeItems.ParentColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsTextNull() As Boolean
      Return Me.IsNull(Me.tableTreeItems.TextColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetTextNull()
      Me(Me.tableTreeItems.TextColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsCommentNull() As Boolean
      Return Me.IsNull(Me.tableTreeItems.CommentColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetCommentNull()
      Me(Me.tableTreeItems.CommentColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetCommandsRows() As CommandsRow()
      If (Me.Table.ChildRelations("FK_TreeItems_Commands") Is Nothing) Then
        Return New CommandsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_TreeItems_Commands")), CommandsRow())
      End If
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetTreeItemsRows() As TreeItemsRow()
      If (Me.Table.ChildRelations("TreeItems_TreeItems") Is Nothing) Then
        Return New TreeItemsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("TreeItems_TreeItems")), TreeItemsRow())
      End If
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class CommandsRow
    Inherits Global.System.Data.DataRow

    Private tableCommands As CommandsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableCommands = CType(Me.Table, CommandsDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property ID() As String
      Get
        Return CType(Me(Me.tableCommands.IDColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommands.IDColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property TreeItem() As String
      Get
        Return CType(Me(Me.tableCommands.TreeItemColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommands.TreeItemColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Name() As String
      Get
        Return CType(Me(Me.tableCommands.NameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommands.NameColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Protocol() As String
      Get
        If Me.IsProtocolNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableCommands.ProtocolColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommands.ProtocolColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property ModelType() As String
      Get
        If Me.IsModelTypeNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableCommands.ModelTypeColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommands.ModelTypeColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Type() As String
      Get
        Return CType(Me(Me.tableCommands.TypeColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommands.TypeColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property TreeItemsRow() As TreeItemsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_TreeItems_Commands")), TreeItemsRow)
      End Get
      Set(ByVal value As TreeItemsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_TreeItems_Commands"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property CommandModelTypesRow() As CommandModelTypesRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_CommandModelTypes_Commands")), CommandModelTypesRow)
      End Get
      Set(ByVal value As CommandModelTypesRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_CommandModelTypes_Commands"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property CommandProtocolsRow() As CommandProtocolsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_CommandProtocols_Commands")), CommandProtocolsRow)
      End Get
      Set(ByVal value As CommandProtocolsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_CommandProtocols_Commands"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property CommandTypesRow() As CommandTypesRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_CommandTypes_Commands")), CommandTypesRow)
      End Get
      Set(ByVal value As CommandTypesRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_CommandTypes_Commands"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsProtocolNull() As Boolean
      Return Me.IsNull(Me.tableCommands.ProtocolColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetProtocolNull()
      Me(Me.tableCommands.ProtocolColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsModelTypeNull() As Boolean
      Return Me.IsNull(Me.tableCommands.ModelTypeColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetModelTypeNull()
      Me(Me.tableCommands.ModelTypeColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetUserGroupCommandsRows() As UserGroupCommandsRow()
      If (Me.Table.ChildRelations("FK_Commands_UserGroupCommands") Is Nothing) Then
        Return New UserGroupCommandsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_Commands_UserGroupCommands")), UserGroupCommandsRow())
      End If
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetDeviceSerieCommandsRows() As DeviceSerieCommandsRow()
      If (Me.Table.ChildRelations("FK_Commands_DeviceSerieCommands") Is Nothing) Then
        Return New DeviceSerieCommandsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_Commands_DeviceSerieCommands")), DeviceSerieCommandsRow())
      End If
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class UserGroupsRow
    Inherits Global.System.Data.DataRow

    Private tableUserGroups As UserGroupsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableUserGroups = CType(Me.Table, UserGroupsDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Name() As String
      Get
        Return CType(Me(Me.tableUserGroups.NameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableUserGroups.NameColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Parent() As String
      Get
        If Me.IsParentNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableUserGroups.ParentColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableUserGroups.ParentColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property UserGroupsRowParent() As UserGroupsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("UserGroups_UserGroups")), UserGroupsRow)
      End Get
      Set(ByVal value As UserGroupsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("UserGroups_UserGroups"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsParentNull() As Boolean
      Return Me.IsNull(Me.tableUserGroups.ParentColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetParentNull()
      Me(Me.tableUserGroups.ParentColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetUserGroupCommandsRows() As UserGroupCommandsRow()
      If (Me.Table.ChildRelations("FK_UserGroups_UserGroupCommands") Is Nothing) Then
        Return New UserGroupCommandsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_UserGroups_UserGroupCommands")), UserGroupCommandsRow())
      End If
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetDeviceSerieUserGroupRestrictionsRows() As DeviceSerieUserGroupRestrictionsRow()
      If (Me.Table.ChildRelations("FK_UserGroups_DeviceSerieUserGroupRestrictions") Is Nothing) Then
        Return New DeviceSerieUserGroupRestrictionsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_UserGroups_DeviceSerieUserGroupRestrictions")), DeviceSerieUserGroupRestrictionsRow())
      End If
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetUserGroupDeviceSerieRestrictionsRows() As UserGroupDeviceSerieRestrictionsRow()
      If (Me.Table.ChildRelations("FK_UserGroups_UserGroupDeviceSerieRestrictions") Is Nothing) Then
        Return New UserGroupDeviceSerieRestrictionsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_UserGroups_UserGroupDeviceSerieRestrictions")), UserGroupDeviceSerieRestrictionsRow())
      End If
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetUserGroupsRows() As UserGroupsRow()
      If (Me.Table.ChildRelations("UserGroups_UserGroups") Is Nothing) Then
        Return New UserGroupsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("UserGroups_UserGroups")), UserGroupsRow())
      End If
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class UserGroupCommandsRow
    Inherits Global.System.Data.DataRow

    Private tableUserGroupCommands As UserGroupCommandsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableUserGroupCommands = CType(Me.Table, UserGroupCommandsDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property ID() As String
      Get
        Return CType(Me(Me.tableUserGroupCommands.IDColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableUserGroupCommands.IDColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Command() As String
      Get
        Return CType(Me(Me.tableUserGroupCommands.CommandColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableUserGroupCommands.CommandColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property UserGroup() As String
      Get
        Return CType(Me(Me.tableUserGroupCommands.UserGroupColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableUserGroupCommands.UserGroupColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property CommandsRow() As CommandsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_Commands_UserGroupCommands")), CommandsRow)
      End Get
      Set(ByVal value As CommandsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_Commands_UserGroupCommands"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property UserGroupsRow() As UserGroupsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_UserGroups_UserGroupCommands")), UserGroupsRow)
      End Get
      Set(ByVal value As UserGroupsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_UserGroups_UserGroupCommands"))
      End Set
    End Property

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class DeviceSerieCommandsRow
    Inherits Global.System.Data.DataRow

    Private tableDeviceSerieCommands As DeviceSerieCommandsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableDeviceSerieCommands = CType(Me.Table, DeviceSerieCommandsDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property ID() As String
      Get
        Return CType(Me(Me.tableDeviceSerieCommands.IDColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSerieCommands.IDColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Command() As String
      Get
        Return CType(Me(Me.tableDeviceSerieCommands.CommandColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSerieCommands.CommandColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSerie() As String
      Get
        Return CType(Me(Me.tableDeviceSerieCommands.DeviceSerieColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSerieCommands.DeviceSerieColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property CommandsRow() As CommandsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_Commands_DeviceSerieCommands")), CommandsRow)
      End Get
      Set(ByVal value As CommandsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_Commands_DeviceSerieCommands"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSeriesRow() As DeviceSeriesRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_DeviceSeries_DeviceSerieCommands")), DeviceSeriesRow)
      End Get
      Set(ByVal value As DeviceSeriesRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_DeviceSeries_DeviceSerieCommands"))
      End Set
    End Property

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class SerializationInfosRow
    Inherits Global.System.Data.DataRow

    Private tableSerializationInfos As SerializationInfosDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableSerializationInfos = CType(Me.Table, SerializationInfosDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DataSchemaVersion() As Integer
      Get
        Return CType(Me(Me.tableSerializationInfos.DataSchemaVersionColumn), Integer)
      End Get
      Set(ByVal value As Integer)
        Me(Me.tableSerializationInfos.DataSchemaVersionColumn) = value
      End Set
    End Property

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class CommandProtocolsRow
    Inherits Global.System.Data.DataRow

    Private tableCommandProtocols As CommandProtocolsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableCommandProtocols = CType(Me.Table, CommandProtocolsDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Name() As String
      Get
        Return CType(Me(Me.tableCommandProtocols.NameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommandProtocols.NameColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Text() As String
      Get
        If Me.IsTextNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableCommandProtocols.TextColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommandProtocols.TextColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsTextNull() As Boolean
      Return Me.IsNull(Me.tableCommandProtocols.TextColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetTextNull()
      Me(Me.tableCommandProtocols.TextColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetCommandsRows() As CommandsRow()
      If (Me.Table.ChildRelations("FK_CommandProtocols_Commands") Is Nothing) Then
        Return New CommandsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_CommandProtocols_Commands")), CommandsRow())
      End If
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class CommandTypesRow
    Inherits Global.System.Data.DataRow

    Private tableCommandTypes As CommandTypesDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableCommandTypes = CType(Me.Table, CommandTypesDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Name() As String
      Get
        Return CType(Me(Me.tableCommandTypes.NameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommandTypes.NameColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Text() As String
      Get
        If Me.IsTextNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableCommandTypes.TextColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommandTypes.TextColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsTextNull() As Boolean
      Return Me.IsNull(Me.tableCommandTypes.TextColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetTextNull()
      Me(Me.tableCommandTypes.TextColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetCommandsRows() As CommandsRow()
      If (Me.Table.ChildRelations("FK_CommandTypes_Commands") Is Nothing) Then
        Return New CommandsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_CommandTypes_Commands")), CommandsRow())
      End If
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class DeviceSeriesRow
    Inherits Global.System.Data.DataRow

    Private tableDeviceSeries As DeviceSeriesDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableDeviceSeries = CType(Me.Table, DeviceSeriesDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Name() As String
      Get
        Return CType(Me(Me.tableDeviceSeries.NameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSeries.NameColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Text() As String
      Get
        If Me.IsTextNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableDeviceSeries.TextColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSeries.TextColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property ProtocolSupportType() As String
      Get
        Return CType(Me(Me.tableDeviceSeries.ProtocolSupportTypeColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSeries.ProtocolSupportTypeColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSerieProtocolSupportTypesRow() As DeviceSerieProtocolSupportTypesRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_DeviceSerieProtocolSupportTypes_DeviceSeries")), DeviceSerieProtocolSupportTypesRow)
      End Get
      Set(ByVal value As DeviceSerieProtocolSupportTypesRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_DeviceSerieProtocolSupportTypes_DeviceSeries"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsTextNull() As Boolean
      Return Me.IsNull(Me.tableDeviceSeries.TextColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetTextNull()
      Me(Me.tableDeviceSeries.TextColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetDeviceSerieCommandsRows() As DeviceSerieCommandsRow()
      If (Me.Table.ChildRelations("FK_DeviceSeries_DeviceSerieCommands") Is Nothing) Then
        Return New DeviceSerieCommandsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_DeviceSeries_DeviceSerieCommands")), DeviceSerieCommandsRow())
      End If
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetFirmwarePrefixesRows() As FirmwarePrefixesRow()
      If (Me.Table.ChildRelations("FK_DeviceSeries_FirmwarePrefixes") Is Nothing) Then
        Return New FirmwarePrefixesRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_DeviceSeries_FirmwarePrefixes")), FirmwarePrefixesRow())
      End If
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetDeviceSerieUserGroupRestrictionsRows() As DeviceSerieUserGroupRestrictionsRow()
      If (Me.Table.ChildRelations("FK_DeviceSeries_DeviceSerieUserGroupRestrictions") Is Nothing) Then
        Return New DeviceSerieUserGroupRestrictionsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_DeviceSeries_DeviceSerieUserGroupRestrictions")), DeviceSerieUserGroupRestrictionsRow())
      End If
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetUserGroupDeviceSerieRestrictionsRows() As UserGroupDeviceSerieRestrictionsRow()
      If (Me.Table.ChildRelations("FK_DeviceSeries_UserGroupDeviceSerieRestrictions") Is Nothing) Then
        Return New UserGroupDeviceSerieRestrictionsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_DeviceSeries_UserGroupDeviceSerieRestrictions")), UserGroupDeviceSerieRestrictionsRow())
      End If
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class FirmwarePrefixesRow
    Inherits Global.System.Data.DataRow

    Private tableFirmwarePrefixes As FirmwarePrefixesDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableFirmwarePrefixes = CType(Me.Table, FirmwarePrefixesDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Prefix() As String
      Get
        Return CType(Me(Me.tableFirmwarePrefixes.PrefixColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableFirmwarePrefixes.PrefixColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSerie() As String
      Get
        Return CType(Me(Me.tableFirmwarePrefixes.DeviceSerieColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableFirmwarePrefixes.DeviceSerieColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSeriesRow() As DeviceSeriesRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_DeviceSeries_FirmwarePrefixes")), DeviceSeriesRow)
      End Get
      Set(ByVal value As DeviceSeriesRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_DeviceSeries_FirmwarePrefixes"))
      End Set
    End Property

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class DeviceSerieProtocolSupportTypesRow
    Inherits Global.System.Data.DataRow

    Private tableDeviceSerieProtocolSupportTypes As DeviceSerieProtocolSupportTypesDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableDeviceSerieProtocolSupportTypes = CType(Me.Table, DeviceSerieProtocolSupportTypesDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Name() As String
      Get
        Return CType(Me(Me.tableDeviceSerieProtocolSupportTypes.NameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSerieProtocolSupportTypes.NameColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetDeviceSeriesRows() As DeviceSeriesRow()
      If (Me.Table.ChildRelations("FK_DeviceSerieProtocolSupportTypes_DeviceSeries") Is Nothing) Then
        Return New DeviceSeriesRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_DeviceSerieProtocolSupportTypes_DeviceSeries")), DeviceSeriesRow())
      End If
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class CommandModelTypesRow
    Inherits Global.System.Data.DataRow

    Private tableCommandModelTypes As CommandModelTypesDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableCommandModelTypes = CType(Me.Table, CommandModelTypesDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Name() As String
      Get
        Return CType(Me(Me.tableCommandModelTypes.NameColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommandModelTypes.NameColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property Text() As String
      Get
        If Me.IsTextNull Then
          Return Nothing
        Else
          Return CType(Me(Me.tableCommandModelTypes.TextColumn), String)
        End If
      End Get
      Set(ByVal value As String)
        Me(Me.tableCommandModelTypes.TextColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function IsTextNull() As Boolean
      Return Me.IsNull(Me.tableCommandModelTypes.TextColumn)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub SetTextNull()
      Me(Me.tableCommandModelTypes.TextColumn) = Global.System.Convert.DBNull
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Function GetCommandsRows() As CommandsRow()
      If (Me.Table.ChildRelations("FK_CommandModelTypes_Commands") Is Nothing) Then
        Return New CommandsRow(-1) {}
      Else
        Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_CommandModelTypes_Commands")), CommandsRow())
      End If
    End Function

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class DeviceSerieUserGroupRestrictionsRow
    Inherits Global.System.Data.DataRow

    Private tableDeviceSerieUserGroupRestrictions As DeviceSerieUserGroupRestrictionsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableDeviceSerieUserGroupRestrictions = CType(Me.Table, DeviceSerieUserGroupRestrictionsDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSerie() As String
      Get
        Return CType(Me(Me.tableDeviceSerieUserGroupRestrictions.DeviceSerieColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSerieUserGroupRestrictions.DeviceSerieColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property UserGroup() As String
      Get
        Return CType(Me(Me.tableDeviceSerieUserGroupRestrictions.UserGroupColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableDeviceSerieUserGroupRestrictions.UserGroupColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property UserGroupsRow() As UserGroupsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_UserGroups_DeviceSerieUserGroupRestrictions")), UserGroupsRow)
      End Get
      Set(ByVal value As UserGroupsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_UserGroups_DeviceSerieUserGroupRestrictions"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSeriesRow() As DeviceSeriesRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_DeviceSeries_DeviceSerieUserGroupRestrictions")), DeviceSeriesRow)
      End Get
      Set(ByVal value As DeviceSeriesRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_DeviceSeries_DeviceSerieUserGroupRestrictions"))
      End Set
    End Property

  End Class

  '''<summary>
  '''Represents strongly named DataRow class.
  '''</summary>
  Partial Public Class UserGroupDeviceSerieRestrictionsRow
    Inherits Global.System.Data.DataRow

    Private tableUserGroupDeviceSerieRestrictions As UserGroupDeviceSerieRestrictionsDataTable

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
      MyBase.New(rb)
      Me.tableUserGroupDeviceSerieRestrictions = CType(Me.Table, UserGroupDeviceSerieRestrictionsDataTable)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property UserGroup() As String
      Get
        Return CType(Me(Me.tableUserGroupDeviceSerieRestrictions.UserGroupColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableUserGroupDeviceSerieRestrictions.UserGroupColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSerie() As String
      Get
        Return CType(Me(Me.tableUserGroupDeviceSerieRestrictions.DeviceSerieColumn), String)
      End Get
      Set(ByVal value As String)
        Me(Me.tableUserGroupDeviceSerieRestrictions.DeviceSerieColumn) = value
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property UserGroupsRow() As UserGroupsRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_UserGroups_UserGroupDeviceSerieRestrictions")), UserGroupsRow)
      End Get
      Set(ByVal value As UserGroupsRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_UserGroups_UserGroupDeviceSerieRestrictions"))
      End Set
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Property DeviceSeriesRow() As DeviceSeriesRow
      Get
        Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_DeviceSeries_UserGroupDeviceSerieRestrictions")), DeviceSeriesRow)
      End Get
      Set(ByVal value As DeviceSeriesRow)
        Me.SetParentRow(value, Me.Table.ParentRelations("FK_DeviceSeries_UserGroupDeviceSerieRestrictions"))
      End Set
    End Property

  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class TreeItemsRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As TreeItemsRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As TreeItemsRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As TreeItemsRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class CommandsRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As CommandsRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As CommandsRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As CommandsRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class UserGroupsRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As UserGroupsRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As UserGroupsRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As UserGroupsRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class UserGroupCommandsRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As UserGroupCommandsRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As UserGroupCommandsRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As UserGroupCommandsRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class DeviceSerieCommandsRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As DeviceSerieCommandsRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As DeviceSerieCommandsRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As DeviceSerieCommandsRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class SerializationInfosRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As SerializationInfosRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As SerializationInfosRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As SerializationInfosRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class CommandProtocolsRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As CommandProtocolsRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As CommandProtocolsRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As CommandProtocolsRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class CommandTypesRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As CommandTypesRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As CommandTypesRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As CommandTypesRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class DeviceSeriesRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As DeviceSeriesRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As DeviceSeriesRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As DeviceSeriesRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class FirmwarePrefixesRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As FirmwarePrefixesRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As FirmwarePrefixesRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As FirmwarePrefixesRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class DeviceSerieProtocolSupportTypesRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As DeviceSerieProtocolSupportTypesRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As DeviceSerieProtocolSupportTypesRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As DeviceSerieProtocolSupportTypesRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class CommandModelTypesRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As CommandModelTypesRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As CommandModelTypesRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As CommandModelTypesRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class DeviceSerieUserGroupRestrictionsRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As DeviceSerieUserGroupRestrictionsRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As DeviceSerieUserGroupRestrictionsRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As DeviceSerieUserGroupRestrictionsRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

  '''<summary>
  '''Row event argument class
  '''</summary>
  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Class UserGroupDeviceSerieRestrictionsRowChangeEvent
    Inherits Global.System.EventArgs

    Private eventRow As UserGroupDeviceSerieRestrictionsRow

    Private eventAction As Global.System.Data.DataRowAction

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Sub New(ByVal row As UserGroupDeviceSerieRestrictionsRow, ByVal action As Global.System.Data.DataRowAction)
      MyBase.New()
      Me.eventRow = row
      Me.eventAction = action
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Row() As UserGroupDeviceSerieRestrictionsRow
      Get
        Return Me.eventRow
      End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public ReadOnly Property Action() As Global.System.Data.DataRowAction
      Get
        Return Me.eventAction
      End Get
    End Property
  End Class

End Class

'
' The members the program adds to the generated tables and rows: the lookup tables that are not
' stored in the tree file and are filled in code, ownership by user groups and device series,
' and the firmware bookkeeping of the command tree editor.
'
Partial Public Class CommandTreeDataSetV1

  ''' <summary>
  ''' Whether a command works on every device model of its protocol (Generic) or only on some
  ''' (DeviceSpecific).
  ''' </summary>
  Public Enum CommandModelTypeNames
    Generic
    DeviceSpecific
  End Enum

  ''' <summary>
  ''' How a firmware supports a command. Undefined lies outside None..Conditionally, the range of
  ''' values that are stored.
  ''' </summary>
  Public Enum FirmwareSupportTypes
    Undefined = -1
    None = 0
    Always = 1
    Conditionally = 2
  End Enum

  ''' <summary>
  ''' Which commands a device series offers: by protocol (IEC, DLMS or both) and by model type
  ''' (generic, device-specific or both). The Generic communication-unit series (GSM, GPRS, DMB)
  ''' offer generic commands of any protocol.
  ''' </summary>
  Public Enum DeviceSerieProtocolSupportTypeNames
    None
    AllCommands
    AllGenericCommands
    AllDeviceSpecificCommands
    DlmsCommands
    GenericDlmsCommands
    DeviceSpecificDlmsCommands
    IecCommands
    GenericIecCommands
    DeviceSpecificIecCommands
    GenericGsm
    GenericGprs
    GenericDmb
  End Enum

  ''' <summary>
  ''' An empty or unknown name gives None; case is ignored.
  ''' </summary>
  Public Shared Function CDeviceSerieProtocolSupportTypeNames(ByVal aValue As String) As DeviceSerieProtocolSupportTypeNames
    Dim lValue As DeviceSerieProtocolSupportTypeNames = DeviceSerieProtocolSupportTypeNames.None
    If Not String.IsNullOrEmpty(aValue) AndAlso [Enum].TryParse(aValue, True, lValue) Then
      Return lValue
    End If
    Return DeviceSerieProtocolSupportTypeNames.None
  End Function

  ''' <summary>
  ''' The session protocol named by a command row; Nothing or an unknown name gives Nothing.
  ''' </summary>
  Friend Shared Function CSessionProtocolName(ByVal aValue As String, ByRef aProtocol As DeviceCommunicationDataSet.SessionProtocolNames) As Boolean
    If String.IsNullOrEmpty(aValue) Then Return False
    For Each lName As String In [Enum].GetNames(GetType(DeviceCommunicationDataSet.SessionProtocolNames))
      If String.Equals(lName, aValue, StringComparison.OrdinalIgnoreCase) Then
        aProtocol = CType([Enum].Parse(GetType(DeviceCommunicationDataSet.SessionProtocolNames), lName), DeviceCommunicationDataSet.SessionProtocolNames)
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' True for the IEC protocol names (IEC, IecProtocol ...), False for all others.
  ''' </summary>
  Friend Shared Function IsIecProtocolName(ByVal aName As String) As Boolean
    Return Not String.IsNullOrEmpty(aName) AndAlso aName.StartsWith("IEC", StringComparison.OrdinalIgnoreCase)
  End Function

  ''' <summary>
  ''' The device series the program knows: name, display text, supported commands and the model
  ''' ID prefixes of its firmwares. The tree file refers to these names.
  ''' </summary>
  Private Shared ReadOnly s_DeviceSeries As String()() = New String()() { _
    New String() {"DlmsMeters", "DLMS meters", DeviceSerieProtocolSupportTypeNames.DlmsCommands.ToString, "D1,D2,D3"}, _
    New String() {"IecMeters", "IEC meters", DeviceSerieProtocolSupportTypeNames.IecCommands.ToString, "I1,I2"}}

  ''' <summary>
  ''' Parents of the user groups: a group sees the commands of the groups below it. Groups not
  ''' listed here hang directly under the development group; names the licence enum lacks are
  ''' skipped.
  ''' </summary>
  Private Shared ReadOnly s_UserGroupParents As String()() = New String()() { _
    New String() {"HeadQuarter", "NORLANIADevelopment"}, _
    New String() {"Administrator", "HeadQuarter"}, _
    New String() {"Admin", "HeadQuarter"}, _
    New String() {"SalesSupport", "Administrator"}, _
    New String() {"Professional", "SalesSupport"}, _
    New String() {"Certification", "Professional"}, _
    New String() {"Engineering", "Professional"}, _
    New String() {"Installation", "Engineering"}, _
    New String() {"Standard", "Installation"}, _
    New String() {"FieldInspection", "Installation"}, _
    New String() {"Reader", "Standard"}, _
    New String() {"Consumer", "Reader"}, _
    New String() {"Demo", "Consumer"}, _
    New String() {"NoUserGroup", "Demo"}}

  Private Const USER_GROUP_ROOT As String = "NORLANIADevelopment"

  Partial Public Class TreeItemsDataTable

    ''' <summary>
    ''' The root item ("Root"); Nothing before a tree was loaded.
    ''' </summary>
    Public ReadOnly Property RootTreeItem() As TreeItemsRow
      Get
        Return Me.FindByID(CommandTreeDataSetV1.ROOT_TREE_ITEM_ID)
      End Get
    End Property

    ''' <summary>
    ''' Builds the index by text used by FindRowsByText; EndFindByText drops it.
    ''' </summary>
    Public Sub BeginFindByText()
      Me.m_TreeItemsByText = New NORLANIA.General.Common.IndexedDataView(Me, Me.TextColumn.ColumnName)
    End Sub

    Public Sub EndFindByText()
      If Not IsNothing(Me.m_TreeItemsByText) Then
        Me.m_TreeItemsByText.Dispose()
        Me.m_TreeItemsByText = Nothing
      End If
    End Sub

    ''' <summary>
    ''' The items whose text is aText, the one with the ID aTreeItemID first; Nothing when none
    ''' has that text. Needs BeginFindByText.
    ''' </summary>
    Public Function FindRowsByText(ByVal aText As String, ByVal aTreeItemID As String) As DataRowView()
      If IsNothing(Me.m_TreeItemsByText) Then
        Throw New InvalidOperationException("FindRowsByText needs BeginFindByText.")
      End If
      Dim lRows As DataRowView() = Me.m_TreeItemsByText.FindRows(aText)
      If lRows.Length = 0 Then
        Return Nothing
      End If
      Return lRows.OrderBy(Function(aRow) If(String.Equals(CStr(aRow(Me.IDColumn.ColumnName)), aTreeItemID), 0, 1)).ToArray()
    End Function

  End Class

  Partial Public Class TreeItemsRow

    ''' <summary>
    ''' The type of the item's first command; an item without commands is a folder.
    ''' </summary>
    Public ReadOnly Property TypeValue() As GuiCmdBase.CommandTypes
      Get
        Dim lCommands As CommandsRow() = Me.GetCommandsRows()
        If lCommands.Length = 0 Then
          Return GuiCmdBase.CommandTypes.Folder
        End If
        Return lCommands(0).TypeValue
      End Get
    End Property

  End Class

  Partial Public Class CommandsDataTable

    ''' <summary>
    ''' BeginLoadData of the table; with aAcceptPendingChanges the changes made before are
    ''' accepted first, so that afterwards only the loaded rows count as changed.
    ''' </summary>
    Public Overloads Sub BeginLoadData(ByVal aAcceptPendingChanges As Boolean)
      If aAcceptPendingChanges Then
        Me.AcceptChanges()
      End If
      Me.BeginLoadData()
    End Sub

    ''' <summary>
    ''' EndLoadData of the table; with aAcceptChanges the loaded rows are accepted (unchanged
    ''' afterwards), otherwise they keep their row state.
    ''' </summary>
    Public Overloads Sub EndLoadData(ByVal aAcceptChanges As Boolean)
      Me.EndLoadData()
      If aAcceptChanges Then
        Me.AcceptChanges()
      End If
    End Sub

    ' Firmwares (model IDs) of the editor's device function specification, each with the name of
    ' its device series. Not stored.
    Private m_ReleasedFirmwares As New Dictionary(Of String, String)
    Private m_UnreleasedFirmwares As New Dictionary(Of String, String)

    Public ReadOnly Property ReleasedFirmwares() As Dictionary(Of String, String)
      Get
        Return m_ReleasedFirmwares
      End Get
    End Property

    Public ReadOnly Property UnreleasedFirmwares() As Dictionary(Of String, String)
      Get
        Return m_UnreleasedFirmwares
      End Get
    End Property

    Public Sub AddReleasedFirmware(ByVal aFirmware As String, ByVal aDeviceSerieName As String)
      m_UnreleasedFirmwares.Remove(aFirmware)
      m_ReleasedFirmwares(aFirmware) = aDeviceSerieName
    End Sub

    Public Sub AddUnreleasedFirmware(ByVal aFirmware As String, ByVal aDeviceSerieName As String)
      If Not m_ReleasedFirmwares.ContainsKey(aFirmware) Then
        m_UnreleasedFirmwares(aFirmware) = aDeviceSerieName
      End If
    End Sub

    Public Function IsFirmwareReleased(ByVal aFirmware As String) As Boolean
      Return Not String.IsNullOrEmpty(aFirmware) AndAlso m_ReleasedFirmwares.ContainsKey(aFirmware)
    End Function

    Public Function IsFirmwareUnreleased(ByVal aFirmware As String) As Boolean
      Return Not String.IsNullOrEmpty(aFirmware) AndAlso m_UnreleasedFirmwares.ContainsKey(aFirmware)
    End Function

    ''' <summary>
    ''' The device series name of a released or unreleased firmware; Nothing for others.
    ''' </summary>
    Public Function GetFirmwareDeviceSerie(ByVal aFirmware As String) As String
      Dim lName As String = Nothing
      If Not String.IsNullOrEmpty(aFirmware) Then
        If Not m_ReleasedFirmwares.TryGetValue(aFirmware, lName) Then
          m_UnreleasedFirmwares.TryGetValue(aFirmware, lName)
        End If
      End If
      Return lName
    End Function

  End Class

  Partial Public Class CommandsRow

    ' Working values of the command tree editor, not stored.
    Private m_SupportedFirmwares As New Dictionary(Of String, FirmwareSupportTypes)
    Private m_IsNewDeviceModelSupported As Boolean = False

    Public Property TypeValue() As GuiCmdBase.CommandTypes
      Get
        Return GuiCmdBase.CCommandTypes(Me.Type)
      End Get
      Set(ByVal value As GuiCmdBase.CommandTypes)
        Me.Type = value.ToString()
      End Set
    End Property

    ''' <summary>
    ''' The command's session protocol. A command without protocol, or with one the program does
    ''' not know, reads as the default value of the enum.
    ''' </summary>
    Public Property ProtocolValue() As DeviceCommunicationDataSet.SessionProtocolNames
      Get
        Dim lProtocol As DeviceCommunicationDataSet.SessionProtocolNames = Nothing
        CommandTreeDataSetV1.CSessionProtocolName(Me.Protocol, lProtocol)
        Return lProtocol
      End Get
      Set(ByVal value As DeviceCommunicationDataSet.SessionProtocolNames)
        Me.Protocol = value.ToString()
      End Set
    End Property

    Public Property ModelTypeValue() As CommandModelTypeNames
      Get
        Return CommandTreeDataSetV1.CCommandModelTypeNames(Me.ModelType)
      End Get
      Set(ByVal value As CommandModelTypeNames)
        Me.ModelType = value.ToString()
      End Set
    End Property

    Public ReadOnly Property SupportedFirmwares() As Dictionary(Of String, FirmwareSupportTypes)
      Get
        Return m_SupportedFirmwares
      End Get
    End Property

    Public Property IsNewDeviceModelSupported() As Boolean
      Get
        Return m_IsNewDeviceModelSupported
      End Get
      Set(ByVal value As Boolean)
        m_IsNewDeviceModelSupported = value
      End Set
    End Property

    ''' <summary>
    ''' The user group links of the command.
    ''' </summary>
    Public ReadOnly Property ChildUserGroupCommands() As UserGroupCommandsRow()
      Get
        Return Me.GetUserGroupCommandsRows()
      End Get
    End Property

    ''' <summary>
    ''' Records how a firmware supports the command; a later call for the same firmware replaces
    ''' the earlier value.
    ''' </summary>
    Public Sub AddFirmwareSupport(ByVal aFirmware As String, ByVal aSupport As FirmwareSupportTypes)
      m_SupportedFirmwares(aFirmware) = aSupport
    End Sub

    ''' <summary>
    ''' How a firmware supports the command; None for a firmware without record.
    ''' </summary>
    Public Function GetFirmwareSupport(ByVal aFirmware As String) As FirmwareSupportTypes
      Dim lSupport As FirmwareSupportTypes = FirmwareSupportTypes.None
      If Not String.IsNullOrEmpty(aFirmware) AndAlso m_SupportedFirmwares.TryGetValue(aFirmware, lSupport) Then
        Return lSupport
      End If
      Return FirmwareSupportTypes.None
    End Function

    ''' <summary>
    ''' True when the command belongs to the device series (a DeviceSerieCommands link and a
    ''' protocol and model type the series supports) and to the user group (a UserGroupCommands
    ''' link to the group or to a group below it).
    ''' </summary>
    Public Function GetIsOwnedBy(ByVal aUserGroup As LicenseClass.UserGroups, ByVal aDeviceSerie As DeviceSeriesRow) As Boolean
      If IsNothing(aDeviceSerie) Then Return False

      Dim lInSerie As Boolean = False
      For Each lLink As DeviceSerieCommandsRow In Me.GetDeviceSerieCommandsRows()
        If String.Equals(lLink.DeviceSerie, aDeviceSerie.Name) Then
          lInSerie = True
          Exit For
        End If
      Next
      If Not lInSerie OrElse Not aDeviceSerie.Supports(Me.Protocol, Me.ModelTypeValue) Then
        Return False
      End If

      Dim lUserGroupName As String = aUserGroup.ToString()
      For Each lLink As UserGroupCommandsRow In Me.GetUserGroupCommandsRows()
        Dim lLinkedGroup As UserGroupsRow = lLink.UserGroupsRow
        If Not IsNothing(lLinkedGroup) AndAlso lLinkedGroup.IsOrIsBelow(lUserGroupName) Then
          Return True
        End If
      Next
      Return False
    End Function

  End Class

  Partial Public Class UserGroupsDataTable

    ''' <summary>
    ''' Fills the table with the user groups of the licence, once.
    ''' </summary>
    Public Sub Initialize()
      If 0 < Me.Rows.Count Then Return
      Dim lNames As String() = [Enum].GetNames(GetType(LicenseClass.UserGroups))
      Dim lParents As New Dictionary(Of String, String)
      For Each lPair As String() In s_UserGroupParents
        lParents(lPair(0)) = lPair(1)
      Next
      ' Parents first, so that every row finds its parent row.
      Dim lAdded As New HashSet(Of String)
      Dim lAdd As Action(Of String) = Nothing
      lAdd = Sub(aName As String)
               If lAdded.Contains(aName) Then Return
               Dim lParent As String = Nothing
               If Not String.Equals(aName, USER_GROUP_ROOT) AndAlso lNames.Contains(USER_GROUP_ROOT) Then
                 lParent = USER_GROUP_ROOT
                 If lParents.ContainsKey(aName) AndAlso lNames.Contains(lParents(aName)) Then
                   lParent = lParents(aName)
                 End If
                 lAdd(lParent)
               End If
               lAdded.Add(aName)
               Dim lRow As UserGroupsRow = Me.NewUserGroupsRow()
               lRow.Name = aName
               If IsNothing(lParent) Then
                 lRow.SetParentNull()
               Else
                 lRow.Parent = lParent
               End If
               Me.AddUserGroupsRow(lRow)
             End Sub
      For Each lName As String In lNames
        lAdd(lName)
      Next
    End Sub

  End Class

  Partial Public Class UserGroupsRow

    Public ReadOnly Property NameValue() As LicenseClass.UserGroups
      Get
        Return CType([Enum].Parse(GetType(LicenseClass.UserGroups), Me.Name), LicenseClass.UserGroups)
      End Get
    End Property

    ''' <summary>
    ''' True when this group is aUserGroupName or lies below it.
    ''' </summary>
    Public Function IsOrIsBelow(ByVal aUserGroupName As String) As Boolean
      Dim lRow As UserGroupsRow = Me
      Dim lSteps As Integer = 0
      Do While Not IsNothing(lRow) AndAlso lSteps <= Me.Table.Rows.Count
        If String.Equals(lRow.Name, aUserGroupName) Then Return True
        lRow = lRow.UserGroupsRowParent
        lSteps += 1
      Loop
      Return False
    End Function

    ''' <summary>
    ''' True unless the group is restricted to other device series
    ''' (UserGroupDeviceSerieRestrictions).
    ''' </summary>
    Public Function GetIsOwnedBy(ByVal aDeviceSerie As DeviceSeriesRow) As Boolean
      If IsNothing(aDeviceSerie) Then Return False
      Dim lRestrictions As UserGroupDeviceSerieRestrictionsRow() = Me.GetUserGroupDeviceSerieRestrictionsRows()
      If lRestrictions.Length = 0 Then Return True
      Return lRestrictions.Any(Function(aRow) String.Equals(aRow.DeviceSerie, aDeviceSerie.Name))
    End Function

  End Class

  Partial Public Class UserGroupCommandsRow

    Public ReadOnly Property UserGroupValue() As LicenseClass.UserGroups
      Get
        Return CType([Enum].Parse(GetType(LicenseClass.UserGroups), Me.UserGroup), LicenseClass.UserGroups)
      End Get
    End Property

  End Class

  Partial Public Class DeviceSeriesDataTable

    ''' <summary>
    ''' Fills the lookup tables that the tree file refers to but does not hold (command types,
    ''' protocols, model types, user groups, protocol support types, device series and firmware
    ''' prefixes). Tables that already hold rows are left as they are.
    ''' </summary>
    Public Sub Initialize()
      Dim lDataSet As CommandTreeDataSetV1 = CType(Me.DataSet, CommandTreeDataSetV1)
      If IsNothing(lDataSet) Then Return

      If lDataSet.CommandTypes.Count = 0 Then
        For Each lName As String In [Enum].GetNames(GetType(GuiCmdBase.CommandTypes))
          lDataSet.CommandTypes.AddCommandTypesRow(lName, lName)
          If lName = GuiCmdBase.CommandTypes.Text.ToString() Then Exit For
        Next
      End If
      If lDataSet.CommandProtocols.Count = 0 Then
        For Each lName As String In [Enum].GetNames(GetType(DeviceCommunicationDataSet.SessionProtocolNames))
          If IsNothing(lDataSet.CommandProtocols.FindByName(lName)) Then
            lDataSet.CommandProtocols.AddCommandProtocolsRow(lName, lName)
          End If
        Next
      End If
      If lDataSet.CommandModelTypes.Count = 0 Then
        For Each lName As String In [Enum].GetNames(GetType(CommandModelTypeNames))
          lDataSet.CommandModelTypes.AddCommandModelTypesRow(lName, lName)
        Next
      End If
      lDataSet.UserGroups.Initialize()
      If lDataSet.DeviceSerieProtocolSupportTypes.Count = 0 Then
        For Each lName As String In [Enum].GetNames(GetType(DeviceSerieProtocolSupportTypeNames))
          lDataSet.DeviceSerieProtocolSupportTypes.AddDeviceSerieProtocolSupportTypesRow(lName)
        Next
      End If
      If Me.Count = 0 Then
        For Each lSerie As String() In s_DeviceSeries
          Dim lRow As DeviceSeriesRow = Me.AddDeviceSeriesRow(lSerie(0), lSerie(1), lDataSet.DeviceSerieProtocolSupportTypes.FindByName(lSerie(2)))
          For Each lPrefix As String In lSerie(3).Split(","c)
            If IsNothing(lDataSet.FirmwarePrefixes.FindByPrefix(lPrefix)) Then
              lDataSet.FirmwarePrefixes.AddFirmwarePrefixesRow(lPrefix, lRow)
            End If
          Next
        Next
      End If
    End Sub

  End Class

  Partial Public Class DeviceSeriesRow

    Public ReadOnly Property ProtocolSupportTypeValue() As DeviceSerieProtocolSupportTypeNames
      Get
        Return CommandTreeDataSetV1.CDeviceSerieProtocolSupportTypeNames(Me.ProtocolSupportType)
      End Get
    End Property

    ''' <summary>
    ''' True unless the series is restricted to other user groups
    ''' (DeviceSerieUserGroupRestrictions); a restriction to a group also admits the groups above
    ''' it.
    ''' </summary>
    Public Function GetIsOwnedBy(ByVal aUserGroup As LicenseClass.UserGroups) As Boolean
      Dim lRestrictions As DeviceSerieUserGroupRestrictionsRow() = Me.GetDeviceSerieUserGroupRestrictionsRows()
      If lRestrictions.Length = 0 Then Return True
      Dim lUserGroupName As String = aUserGroup.ToString()
      For Each lRestriction As DeviceSerieUserGroupRestrictionsRow In lRestrictions
        If Not IsNothing(lRestriction.UserGroupsRow) AndAlso lRestriction.UserGroupsRow.IsOrIsBelow(lUserGroupName) Then
          Return True
        End If
      Next
      Return False
    End Function

    ''' <summary>
    ''' True when the series offers commands of the protocol (whatever their model type).
    ''' </summary>
    Public Function Supports(ByVal aProtocol As DeviceCommunicationDataSet.SessionProtocolNames) As Boolean
      Return Me.SupportsProtocol(aProtocol.ToString())
    End Function

    ''' <summary>
    ''' True when the series offers commands of the protocol name (Nothing: any) and model type.
    ''' </summary>
    Public Function Supports(ByVal aProtocolName As String, ByVal aModelType As CommandModelTypeNames) As Boolean
      If Not String.IsNullOrEmpty(aProtocolName) AndAlso Not Me.SupportsProtocol(aProtocolName) Then
        Return False
      End If
      Select Case Me.ProtocolSupportTypeValue
        Case DeviceSerieProtocolSupportTypeNames.AllGenericCommands, _
             DeviceSerieProtocolSupportTypeNames.GenericDlmsCommands, _
             DeviceSerieProtocolSupportTypeNames.GenericIecCommands, _
             DeviceSerieProtocolSupportTypeNames.GenericGsm, _
             DeviceSerieProtocolSupportTypeNames.GenericGprs, _
             DeviceSerieProtocolSupportTypeNames.GenericDmb
          Return aModelType = CommandModelTypeNames.Generic
        Case DeviceSerieProtocolSupportTypeNames.AllDeviceSpecificCommands, _
             DeviceSerieProtocolSupportTypeNames.DeviceSpecificDlmsCommands, _
             DeviceSerieProtocolSupportTypeNames.DeviceSpecificIecCommands
          Return aModelType = CommandModelTypeNames.DeviceSpecific
        Case Else
          Return True
      End Select
    End Function

    Private Function SupportsProtocol(ByVal aProtocolName As String) As Boolean
      Select Case Me.ProtocolSupportTypeValue
        Case DeviceSerieProtocolSupportTypeNames.IecCommands, _
             DeviceSerieProtocolSupportTypeNames.GenericIecCommands, _
             DeviceSerieProtocolSupportTypeNames.DeviceSpecificIecCommands
          Return CommandTreeDataSetV1.IsIecProtocolName(aProtocolName)
        Case DeviceSerieProtocolSupportTypeNames.DlmsCommands, _
             DeviceSerieProtocolSupportTypeNames.GenericDlmsCommands, _
             DeviceSerieProtocolSupportTypeNames.DeviceSpecificDlmsCommands
          Return Not CommandTreeDataSetV1.IsIecProtocolName(aProtocolName)
        Case Else
          Return True
      End Select
    End Function

  End Class

  Partial Public Class FirmwarePrefixesDataTable

    ''' <summary>
    ''' The device series of a firmware (model ID): the one with the longest prefix that starts
    ''' the firmware, case ignored; Nothing when no prefix fits.
    ''' </summary>
    Public Function GetDeviceSerie(ByVal aFirmware As String) As DeviceSeriesRow
      Dim lBest As FirmwarePrefixesRow = Nothing
      If Not String.IsNullOrEmpty(aFirmware) Then
        For Each lRow As FirmwarePrefixesRow In Me
          If aFirmware.StartsWith(lRow.Prefix, StringComparison.OrdinalIgnoreCase) AndAlso _
             (IsNothing(lBest) OrElse lBest.Prefix.Length < lRow.Prefix.Length) Then
            lBest = lRow
          End If
        Next
      End If
      If IsNothing(lBest) Then Return Nothing
      Return lBest.DeviceSeriesRow
    End Function

  End Class

End Class
