'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.ComponentModel.ToolboxItem(True),
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),
 Global.System.Xml.Serialization.XmlRootAttribute("CommandTreeDataSetV1"),
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>
Partial Public Class CommandTreeDataSetV1
  Inherits Global.System.Data.DataSet
  Implements NORLANIA.MAP.Common.IMAPDataSet

  Public Const ROOT_TREE_ITEM_ID As String = "Root"
  Public Const ROWERROR_WARNING_PREFIX As String = "[WARNING] "

  Private tableTreeItems As TreeItemsDataTable
  Private tableCommands As CommandsDataTable
  Private tableUserGroups As UserGroupsDataTable
  Private tableUserGroupCommands As UserGroupCommandsDataTable
  Private tableDeviceSerieCommands As DeviceSerieCommandsDataTable
  Private tableSerializationInfos As SerializationInfosDataTable
  Private tableCommandProtocols As CommandProtocolsDataTable
  Private tableCommandTypes As CommandTypesDataTable
  Private tableDeviceSeries As DeviceSeriesDataTable
  Private tableFirmwarePrefixes As FirmwarePrefixesDataTable
  Private tableDeviceSerieProtocolSupportTypes As DeviceSerieProtocolSupportTypesDataTable
  Private tableCommandModelTypes As CommandModelTypesDataTable
  Private tableDeviceSerieUserGroupRestrictions As DeviceSerieUserGroupRestrictionsDataTable
  Private tableUserGroupDeviceSerieRestrictions As UserGroupDeviceSerieRestrictionsDataTable

  Private relationFK_TreeItems_Commands As Global.System.Data.DataRelation
  Private relationFK_CommandModelTypes_Commands As Global.System.Data.DataRelation
  Private relationFK_CommandProtocols_Commands As Global.System.Data.DataRelation
  Private relationFK_CommandTypes_Commands As Global.System.Data.DataRelation
  Private relationFK_Commands_UserGroupCommands As Global.System.Data.DataRelation
  Private relationFK_UserGroups_UserGroupCommands As Global.System.Data.DataRelation
  Private relationFK_Commands_DeviceSerieCommands As Global.System.Data.DataRelation
  Private relationFK_DeviceSeries_DeviceSerieCommands As Global.System.Data.DataRelation
  Private relationFK_DeviceSerieProtocolSupportTypes_DeviceSeries As Global.System.Data.DataRelation
  Private relationFK_DeviceSeries_FirmwarePrefixes As Global.System.Data.DataRelation
  Private relationFK_UserGroups_DeviceSerieUserGroupRestrictions As Global.System.Data.DataRelation
  Private relationFK_DeviceSeries_DeviceSerieUserGroupRestrictions As Global.System.Data.DataRelation
  Private relationFK_UserGroups_UserGroupDeviceSerieRestrictions As Global.System.Data.DataRelation
  Private relationFK_DeviceSeries_UserGroupDeviceSerieRestrictions As Global.System.Data.DataRelation
  Private relationTreeItems_TreeItems As Global.System.Data.DataRelation
  Private relationUserGroups_UserGroups As Global.System.Data.DataRelation
  Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

  Private m_LOCAL_FILE_NAME As String = Nothing
  Private m_WriteTreeItemTextEnabled As Boolean = False
  Private m_InternalCommands As Dictionary(Of String, CommandsRow) = New Dictionary(Of String, CommandsRow)()
  Private m_Initialized As Boolean = False

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Sub New()
    MyBase.New()
    Me.BeginInit()
    Me.InitClass()
    Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
    AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
    Me.EndInit()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context, False)
    If (Me.IsBinarySerialized(info, context) = True) Then
      Me.InitVars(False)
      Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
      AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
      AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
      Return
    End If
    Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
    If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
      Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
      ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
      If (Not (ds.Tables("TreeItems")) Is Nothing) Then
        MyBase.Tables.Add(New TreeItemsDataTable(ds.Tables("TreeItems")))
      End If
      If (Not (ds.Tables("Commands")) Is Nothing) Then
        MyBase.Tables.Add(New CommandsDataTable(ds.Tables("Commands")))
      End If
      If (Not (ds.Tables("UserGroups")) Is Nothing) Then
        MyBase.Tables.Add(New UserGroupsDataTable(ds.Tables("UserGroups")))
      End If
      If (Not (ds.Tables("UserGroupCommands")) Is Nothing) Then
        MyBase.Tables.Add(New UserGroupCommandsDataTable(ds.Tables("UserGroupCommands")))
      End If
      If (Not (ds.Tables("DeviceSerieCommands")) Is Nothing) Then
        MyBase.Tables.Add(New DeviceSerieCommandsDataTable(ds.Tables("DeviceSerieCommands")))
      End If
      If (Not (ds.Tables("SerializationInfos")) Is Nothing) Then
        MyBase.Tables.Add(New SerializationInfosDataTable(ds.Tables("SerializationInfos")))
      End If
      If (Not (ds.Tables("CommandProtocols")) Is Nothing) Then
        MyBase.Tables.Add(New CommandProtocolsDataTable(ds.Tables("CommandProtocols")))
      End If
      If (Not (ds.Tables("CommandTypes")) Is Nothing) Then
        MyBase.Tables.Add(New CommandTypesDataTable(ds.Tables("CommandTypes")))
      End If
      If (Not (ds.Tables("DeviceSeries")) Is Nothing) Then
        MyBase.Tables.Add(New DeviceSeriesDataTable(ds.Tables("DeviceSeries")))
      End If
      If (Not (ds.Tables("FirmwarePrefixes")) Is Nothing) Then
        MyBase.Tables.Add(New FirmwarePrefixesDataTable(ds.Tables("FirmwarePrefixes")))
      End If
      If (Not (ds.Tables("DeviceSerieProtocolSupportTypes")) Is Nothing) Then
        MyBase.Tables.Add(New DeviceSerieProtocolSupportTypesDataTable(ds.Tables("DeviceSerieProtocolSupportTypes")))
      End If
      If (Not (ds.Tables("CommandModelTypes")) Is Nothing) Then
        MyBase.Tables.Add(New CommandModelTypesDataTable(ds.Tables("CommandModelTypes")))
      End If
      If (Not (ds.Tables("DeviceSerieUserGroupRestrictions")) Is Nothing) Then
        MyBase.Tables.Add(New DeviceSerieUserGroupRestrictionsDataTable(ds.Tables("DeviceSerieUserGroupRestrictions")))
      End If
      If (Not (ds.Tables("UserGroupDeviceSerieRestrictions")) Is Nothing) Then
        MyBase.Tables.Add(New UserGroupDeviceSerieRestrictionsDataTable(ds.Tables("UserGroupDeviceSerieRestrictions")))
      End If
      Me.DataSetName = ds.DataSetName
      Me.Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Me.Locale = ds.Locale
      Me.CaseSensitive = ds.CaseSensitive
      Me.EnforceConstraints = ds.EnforceConstraints
      Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
      Me.InitVars()
    Else
      Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
    End If
    Me.GetSerializationData(info, context)
    Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
    AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
    AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property TreeItems() As TreeItemsDataTable
    Get
      Return Me.tableTreeItems
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property Commands() As CommandsDataTable
    Get
      Return Me.tableCommands
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property UserGroups() As UserGroupsDataTable
    Get
      Return Me.tableUserGroups
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property UserGroupCommands() As UserGroupCommandsDataTable
    Get
      Return Me.tableUserGroupCommands
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property DeviceSerieCommands() As DeviceSerieCommandsDataTable
    Get
      Return Me.tableDeviceSerieCommands
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property SerializationInfos() As SerializationInfosDataTable
    Get
      Return Me.tableSerializationInfos
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property CommandProtocols() As CommandProtocolsDataTable
    Get
      Return Me.tableCommandProtocols
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property CommandTypes() As CommandTypesDataTable
    Get
      Return Me.tableCommandTypes
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property DeviceSeries() As DeviceSeriesDataTable
    Get
      Return Me.tableDeviceSeries
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property FirmwarePrefixes() As FirmwarePrefixesDataTable
    Get
      Return Me.tableFirmwarePrefixes
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property DeviceSerieProtocolSupportTypes() As DeviceSerieProtocolSupportTypesDataTable
    Get
      Return Me.tableDeviceSerieProtocolSupportTypes
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property CommandModelTypes() As CommandModelTypesDataTable
    Get
      Return Me.tableCommandModelTypes
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property DeviceSerieUserGroupRestrictions() As DeviceSerieUserGroupRestrictionsDataTable
    Get
      Return Me.tableDeviceSerieUserGroupRestrictions
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.Browsable(False), _
   Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
  Public ReadOnly Property UserGroupDeviceSerieRestrictions() As UserGroupDeviceSerieRestrictionsDataTable
    Get
      Return Me.tableUserGroupDeviceSerieRestrictions
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.BrowsableAttribute(True), _
   Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
  Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
    Get
      Return Me._schemaSerializationMode
    End Get
    Set(ByVal value As Global.System.Data.SchemaSerializationMode)
      Me._schemaSerializationMode = value
    End Set
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
    Get
      Return MyBase.Tables
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0"), _
   Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
    Get
      Return MyBase.Relations
    End Get
  End Property

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Protected Overrides Sub InitializeDerivedDataSet()
    Me.BeginInit()
    Me.InitClass()
    Me.EndInit()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Public Overrides Function Clone() As Global.System.Data.DataSet
    Dim cln As CommandTreeDataSetV1 = CType(MyBase.Clone, CommandTreeDataSetV1)
    cln.InitVars()
    cln.SchemaSerializationMode = Me.SchemaSerializationMode
    Return cln
  End Function

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Protected Overrides Function ShouldSerializeTables() As Boolean
    Return False
  End Function

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Protected Overrides Function ShouldSerializeRelations() As Boolean
    Return False
  End Function

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
    If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
      Me.Reset()
      Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
      ds.ReadXml(reader)
      If (Not (ds.Tables("TreeItems")) Is Nothing) Then
        MyBase.Tables.Add(New TreeItemsDataTable(ds.Tables("TreeItems")))
      End If
      If (Not (ds.Tables("Commands")) Is Nothing) Then
        MyBase.Tables.Add(New CommandsDataTable(ds.Tables("Commands")))
      End If
      If (Not (ds.Tables("UserGroups")) Is Nothing) Then
        MyBase.Tables.Add(New UserGroupsDataTable(ds.Tables("UserGroups")))
      End If
      If (Not (ds.Tables("UserGroupCommands")) Is Nothing) Then
        MyBase.Tables.Add(New UserGroupCommandsDataTable(ds.Tables("UserGroupCommands")))
      End If
      If (Not (ds.Tables("DeviceSerieCommands")) Is Nothing) Then
        MyBase.Tables.Add(New DeviceSerieCommandsDataTable(ds.Tables("DeviceSerieCommands")))
      End If
      If (Not (ds.Tables("SerializationInfos")) Is Nothing) Then
        MyBase.Tables.Add(New SerializationInfosDataTable(ds.Tables("SerializationInfos")))
      End If
      If (Not (ds.Tables("CommandProtocols")) Is Nothing) Then
        MyBase.Tables.Add(New CommandProtocolsDataTable(ds.Tables("CommandProtocols")))
      End If
      If (Not (ds.Tables("CommandTypes")) Is Nothing) Then
        MyBase.Tables.Add(New CommandTypesDataTable(ds.Tables("CommandTypes")))
      End If
      If (Not (ds.Tables("DeviceSeries")) Is Nothing) Then
        MyBase.Tables.Add(New DeviceSeriesDataTable(ds.Tables("DeviceSeries")))
      End If
      If (Not (ds.Tables("FirmwarePrefixes")) Is Nothing) Then
        MyBase.Tables.Add(New FirmwarePrefixesDataTable(ds.Tables("FirmwarePrefixes")))
      End If
      If (Not (ds.Tables("DeviceSerieProtocolSupportTypes")) Is Nothing) Then
        MyBase.Tables.Add(New DeviceSerieProtocolSupportTypesDataTable(ds.Tables("DeviceSerieProtocolSupportTypes")))
      End If
      If (Not (ds.Tables("CommandModelTypes")) Is Nothing) Then
        MyBase.Tables.Add(New CommandModelTypesDataTable(ds.Tables("CommandModelTypes")))
      End If
      If (Not (ds.Tables("DeviceSerieUserGroupRestrictions")) Is Nothing) Then
        MyBase.Tables.Add(New DeviceSerieUserGroupRestrictionsDataTable(ds.Tables("DeviceSerieUserGroupRestrictions")))
      End If
      If (Not (ds.Tables("UserGroupDeviceSerieRestrictions")) Is Nothing) Then
        MyBase.Tables.Add(New UserGroupDeviceSerieRestrictionsDataTable(ds.Tables("UserGroupDeviceSerieRestrictions")))
      End If
      Me.DataSetName = ds.DataSetName
      Me.Prefix = ds.Prefix
      Me.Namespace = ds.Namespace
      Me.Locale = ds.Locale
      Me.CaseSensitive = ds.CaseSensitive
      Me.EnforceConstraints = ds.EnforceConstraints
      Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
      Me.InitVars()
    Else
      Me.ReadXml(reader)
      Me.InitVars()
    End If
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
    Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
    Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
    stream.Position = 0
    Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
  End Function

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Friend Overloads Sub InitVars()
    Me.InitVars(True)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
   Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
  Friend Overloads Sub InitVars(ByVal initTable As Boolean)
    Me.tableTreeItems = CType(MyBase.Tables("TreeItems"), TreeItemsDataTable)
    If (initTable = True) Then
      If (Not (Me.tableTreeItems) Is Nothing) Then
        Me.tableTreeItems.InitVars()
      End If
    End If
    Me.tableCommands = CType(MyBase.Tables("Commands"), CommandsDataTable)
    If (initTable = True) Then
      If (Not (Me.tableCommands) Is Nothing) Then
        Me.tableCommands.InitVars()
      End If
    End If
    Me.tableUserGroups = CType(MyBase.Tables("UserGroups"), UserGroupsDataTable)
    If (initTable = True) Then
      If (Not (Me.tableUserGroups) Is Nothing) Then
        Me.tableUserGroups.InitVars()
      End If
    End If
    Me.tableUserGroupCommands = CType(MyBase.Tables("UserGroupCommands"), UserGroupCommandsDataTable)
    If (initTable = True) Then
      If (Not (Me.tableUserGroupCommands) Is Nothing) Then
        Me.tableUserGroupCommands.InitVars()
      End If
    End If
    Me.tableDeviceSerieCommands = CType(MyBase.Tables("DeviceSerieCommands"), DeviceSerieCommandsDataTable)
    If (initTable = True) Then
      If (Not (Me.tableDeviceSerieCommands) Is Nothing) Then
        Me.tableDeviceSerieCommands.InitVars()
      End If
    End If
    Me.tableSerializationInfos = CType(MyBase.Tables("SerializationInfos"), SerializationInfosDataTable)
    If (initTable = True) Then
      If (Not (Me.tableSerializationInfos) Is Nothing) Then
        Me.tableSerializationInfos.InitVars()
      End If
    End If
    Me.tableCommandProtocols = CType(MyBase.Tables("CommandProtocols"), CommandProtocolsDataTable)
    If (initTable = True) Then
      If (Not (Me.tableCommandProtocols) Is Nothing) Then
        Me.tableCommandProtocols.InitVars()
      End If
    End If
    Me.tableCommandTypes = CType(MyBase.Tables("CommandTypes"), CommandTypesDataTable)
    If (initTable = True) Then
      If (Not (Me.tableCommandTypes) Is Nothing) Then
        Me.tableCommandTypes.InitVars()
      End If
    End If
    Me.tableDeviceSeries = CType(MyBase.Tables("DeviceSeries"), DeviceSeriesDataTable)
    If (initTable = True) Then
      If (Not (Me.tableDeviceSeries) Is Nothing) Then
        Me.tableDeviceSeries.InitVars()
      End If
    End If
    Me.tableFirmwarePrefixes = CType(MyBase.Tables("FirmwarePrefixes"), FirmwarePrefixesDataTable)
    If (initTable = True) Then
      If (Not (Me.tableFirmwarePrefixes) Is Nothing) Then
        Me.tableFirmwarePrefixes.InitVars()
      End If
    End If
    Me.tableDeviceSerieProtocolSupportTypes = CType(MyBase.Tables("DeviceSerieProtocolSupportTypes"), DeviceSerieProtocolSupportTypesDataTable)
    If (initTable = True) Then
      If (Not (Me.tableDeviceSerieProtocolSupportTypes) Is Nothing) Then
        Me.tableDeviceSerieProtocolSupportTypes.InitVars()
      End If
    End If
    Me.tableCommandModelTypes = CType(MyBase.Tables("CommandModelTypes"), CommandModelTypesDataTable)
    If (initTable = True) Then
      If (Not (Me.tableCommandModelTypes) Is Nothing) Then
        Me.tableCommandModelTypes.InitVars()
      End If
    End If
    Me.tableDeviceSerieUserGroupRestrictions = CType(MyBase.Tables("DeviceSerieUserGroupRestrictions"), DeviceSerieUserGroupRestrictionsDataTable)
    If (initTable = True) Then
      If (Not (Me.tableDeviceSerieUserGroupRestrictions) Is Nothing) Then
        Me.tableDeviceSerieUserGroupRestrictions.InitVars()
      End If
    End If
    Me.tableUserGroupDeviceSerieRestrictions = CType(MyBase.Tables("UserGroupDeviceSerieRestrictions"), UserGroupDeviceSerieRestrictionsDataTable)
    If (initTable = True) Then
      If (Not (Me.tableUserGroupDeviceSerieRestrictions) Is Nothing) Then
        Me.tableUserGroupDeviceSerieRestrictions.InitVars()
      End If
    End If
    Me.relationFK_TreeItems_Commands = Me.Relations("FK_TreeItems_Commands")
    Me.relationFK_CommandModelTypes_Commands = Me.Relations("FK_CommandModelTypes_Commands")
    Me.relationFK_CommandProtocols_Commands = Me.Relations("FK_CommandProtocols_Commands")
    Me.relationFK_CommandTypes_Commands = Me.Relations("FK_CommandTypes_Commands")
    Me.relationFK_Commands_UserGroupCommands = Me.Relations("FK_Commands_UserGroupCommands")
    Me.relationFK_UserGroups_UserGroupCommands = Me.Relations("FK_UserGroups_UserGroupCommands")
    Me.relationFK_Commands_DeviceSerieCommands = Me.Relations("FK_Commands_DeviceSerieCommands")
    Me.relationFK_DeviceSeries_DeviceSerieCommands = Me.Relations("FK_DeviceSeries_DeviceSerieCommands")
    Me.relationFK_DeviceSerieProtocolSupportTypes_DeviceSeries = Me.Relations("FK_DeviceSerieProtocolSupportTypes_DeviceSeries")
    Me.relationFK_DeviceSeries_FirmwarePrefixes = Me.Relations("FK_DeviceSeries_FirmwarePrefixes")
    Me.relationFK_UserGroups_DeviceSerieUserGroupRestrictions = Me.Relations("FK_UserGroups_DeviceSerieUserGroupRestrictions")
    Me.relationFK_DeviceSeries_DeviceSerieUserGroupRestrictions = Me.Relations("FK_DeviceSeries_DeviceSerieUserGroupRestrictions")
    Me.relationFK_UserGroups_UserGroupDeviceSerieRestrictions = Me.Relations("FK_UserGroups_UserGroupDeviceSerieRestrictions")
    Me.relationFK_DeviceSeries_UserGroupDeviceSerieRestrictions = Me.Relations("FK_DeviceSeries_UserGroupDeviceSerieRestrictions")
    Me.relationTreeItems_TreeItems = Me.Relations("TreeItems_TreeItems")
    Me.relationUserGroups_UserGroups = Me.Relations("UserGroups_UserGroups")
  End Sub

End Class
