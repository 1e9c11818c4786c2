' Holds a command tree, the lookup tables it refers to (protocols, types, model types, device
' series, user groups) and the link and restriction tables between them in one typed DataSet,
' whose keys and nested relations are all built in InitClass. Data is loaded with ReadFromXmlFile
' and saved with WriteToXmlFile, which goes through the WriteXml overload below. That overload
' strips the lookup tables and, unless WriteTreeItemTextEnabled is set, plain tree item texts from
' a copy before writing. The file name is built from the schema version default of the
' SerializationInfos table, once, when the Initialized event fires. ContainsCommandBy reads the
' live UserGroups and DeviceSerieCommands rows, which the saved file leaves out.
Option Infer On

Imports System.ComponentModel
Imports NORLANIA.dMAP110.Common

Partial Public Class CommandTreeDataSetV1
    Inherits Global.System.Data.DataSet
    Implements NORLANIA.MAP.Common.IMAPDataSet

    ''' <summary>
    ''' Builds the whole schema in a fixed order: dataset settings, then every table, then the
    ''' foreign key constraints, then the relations. Constraints and relations take column objects
    ''' from the table fields, so those fields must be filled before they are used.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub InitClass()
        Me.DataSetName = "CommandTreeDataSetV1"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/CommandTreeDataSetV1.xsd"
        ' A fixed en-US locale makes sorting, comparing and formatting inside the tables ignore
        ' the culture of the machine.
        Me.Locale = New Global.System.Globalization.CultureInfo("en-US")
        ' With this set, every constraint added below is checked on each row edit, not only when
        ' constraints are switched on later.
        Me.EnforceConstraints = True
        ' IncludeSchema makes serialization of the dataset carry its full schema along with the
        ' data.
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' Each table is added to the base Tables collection right after it is made, so the typed
        ' field and the collection entry refer to the same object.
        Me.tableTreeItems = New TreeItemsDataTable()
        MyBase.Tables.Add(Me.tableTreeItems)
        Me.tableCommands = New CommandsDataTable()
        MyBase.Tables.Add(Me.tableCommands)
        Me.tableUserGroups = New UserGroupsDataTable()
        MyBase.Tables.Add(Me.tableUserGroups)
        Me.tableUserGroupCommands = New UserGroupCommandsDataTable()
        MyBase.Tables.Add(Me.tableUserGroupCommands)
        Me.tableDeviceSerieCommands = New DeviceSerieCommandsDataTable()
        MyBase.Tables.Add(Me.tableDeviceSerieCommands)
        Me.tableSerializationInfos = New SerializationInfosDataTable()
        MyBase.Tables.Add(Me.tableSerializationInfos)
        Me.tableCommandProtocols = New CommandProtocolsDataTable()
        MyBase.Tables.Add(Me.tableCommandProtocols)
        Me.tableCommandTypes = New CommandTypesDataTable()
        MyBase.Tables.Add(Me.tableCommandTypes)
        Me.tableDeviceSeries = New DeviceSeriesDataTable()
        MyBase.Tables.Add(Me.tableDeviceSeries)
        Me.tableFirmwarePrefixes = New FirmwarePrefixesDataTable()
        MyBase.Tables.Add(Me.tableFirmwarePrefixes)
        Me.tableDeviceSerieProtocolSupportTypes = New DeviceSerieProtocolSupportTypesDataTable()
        MyBase.Tables.Add(Me.tableDeviceSerieProtocolSupportTypes)
        Me.tableCommandModelTypes = New CommandModelTypesDataTable()
        MyBase.Tables.Add(Me.tableCommandModelTypes)
        Me.tableDeviceSerieUserGroupRestrictions = New DeviceSerieUserGroupRestrictionsDataTable()
        MyBase.Tables.Add(Me.tableDeviceSerieUserGroupRestrictions)
        Me.tableUserGroupDeviceSerieRestrictions = New UserGroupDeviceSerieRestrictionsDataTable()
        MyBase.Tables.Add(Me.tableUserGroupDeviceSerieRestrictions)
        ' One variable is reused for every constraint; each constraint is added to its child table
        ' before its rules are set.
        Dim fkc As Global.System.Data.ForeignKeyConstraint
        ' Deleting a TreeItems row removes its Commands rows. For example, deleting the tree item
        ' with ID 5 removes every command whose TreeItem is 5, and those deletions cascade again
        ' into UserGroupCommands and DeviceSerieCommands through the constraints further down.
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_TreeItems_Commands", New Global.System.Data.DataColumn() {Me.tableTreeItems.IDColumn}, New Global.System.Data.DataColumn() {Me.tableCommands.TreeItemColumn})
        Me.tableCommands.Constraints.Add(fkc)
        ' AcceptRejectRule None means AcceptChanges or RejectChanges on a parent row does not
        ' carry over to its child rows.
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        ' Lookup constraints use DeleteRule None, so deleting a model type still used by a command
        ' raises a constraint error while EnforceConstraints is on. UpdateRule Cascade means
        ' renaming it, say from A to B, rewrites ModelType on every command that held A.
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_CommandModelTypes_Commands", New Global.System.Data.DataColumn() {Me.tableCommandModelTypes.NameColumn}, New Global.System.Data.DataColumn() {Me.tableCommands.ModelTypeColumn})
        Me.tableCommands.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_CommandProtocols_Commands", New Global.System.Data.DataColumn() {Me.tableCommandProtocols.NameColumn}, New Global.System.Data.DataColumn() {Me.tableCommands.ProtocolColumn})
        Me.tableCommands.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_CommandTypes_Commands", New Global.System.Data.DataColumn() {Me.tableCommandTypes.NameColumn}, New Global.System.Data.DataColumn() {Me.tableCommands.TypeColumn})
        Me.tableCommands.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        ' Removing a command also removes its user group links here and its device serie links in
        ' the next constraint, so no orphaned link rows stay behind.
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Commands_UserGroupCommands", New Global.System.Data.DataColumn() {Me.tableCommands.IDColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroupCommands.CommandColumn})
        Me.tableUserGroupCommands.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        ' User groups are keyed by Name, not by an ID, so a group rename cascades into every link
        ' row that names it.
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_UserGroups_UserGroupCommands", New Global.System.Data.DataColumn() {Me.tableUserGroups.NameColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroupCommands.UserGroupColumn})
        Me.tableUserGroupCommands.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Commands_DeviceSerieCommands", New Global.System.Data.DataColumn() {Me.tableCommands.IDColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSerieCommands.CommandColumn})
        Me.tableDeviceSerieCommands.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_DeviceSeries_DeviceSerieCommands", New Global.System.Data.DataColumn() {Me.tableDeviceSeries.NameColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSerieCommands.DeviceSerieColumn})
        Me.tableDeviceSerieCommands.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        ' Here DeviceSeries is the child: each device serie must name an existing protocol support
        ' type.
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_DeviceSerieProtocolSupportTypes_DeviceSeries", New Global.System.Data.DataColumn() {Me.tableDeviceSerieProtocolSupportTypes.NameColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSeries.ProtocolSupportTypeColumn})
        Me.tableDeviceSeries.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        ' Firmware prefixes belong to a device serie by name; a device serie that still has
        ' prefixes cannot be deleted while constraints are enforced.
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_DeviceSeries_FirmwarePrefixes", New Global.System.Data.DataColumn() {Me.tableDeviceSeries.NameColumn}, New Global.System.Data.DataColumn() {Me.tableFirmwarePrefixes.DeviceSerieColumn})
        Me.tableFirmwarePrefixes.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        ' The two restriction tables each pair a user group with a device serie. Both ends are
        ' checked by name, with the same no-delete and cascade-rename rules.
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_UserGroups_DeviceSerieUserGroupRestrictions", New Global.System.Data.DataColumn() {Me.tableUserGroups.NameColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSerieUserGroupRestrictions.UserGroupColumn})
        Me.tableDeviceSerieUserGroupRestrictions.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_DeviceSeries_DeviceSerieUserGroupRestrictions", New Global.System.Data.DataColumn() {Me.tableDeviceSeries.NameColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSerieUserGroupRestrictions.DeviceSerieColumn})
        Me.tableDeviceSerieUserGroupRestrictions.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_UserGroups_UserGroupDeviceSerieRestrictions", New Global.System.Data.DataColumn() {Me.tableUserGroups.NameColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroupDeviceSerieRestrictions.UserGroupColumn})
        Me.tableUserGroupDeviceSerieRestrictions.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_DeviceSeries_UserGroupDeviceSerieRestrictions", New Global.System.Data.DataColumn() {Me.tableDeviceSeries.NameColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroupDeviceSerieRestrictions.DeviceSerieColumn})
        Me.tableUserGroupDeviceSerieRestrictions.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.None
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        ' Relations pass False because the matching constraints already exist above. Nested makes
        ' WriteXml put each command element inside its tree item element.
        Me.relationFK_TreeItems_Commands = New Global.System.Data.DataRelation("FK_TreeItems_Commands", New Global.System.Data.DataColumn() {Me.tableTreeItems.IDColumn}, New Global.System.Data.DataColumn() {Me.tableCommands.TreeItemColumn}, False)
        Me.relationFK_TreeItems_Commands.Nested = True
        Me.Relations.Add(Me.relationFK_TreeItems_Commands)
        Me.relationFK_CommandModelTypes_Commands = New Global.System.Data.DataRelation("FK_CommandModelTypes_Commands", New Global.System.Data.DataColumn() {Me.tableCommandModelTypes.NameColumn}, New Global.System.Data.DataColumn() {Me.tableCommands.ModelTypeColumn}, False)
        Me.Relations.Add(Me.relationFK_CommandModelTypes_Commands)
        Me.relationFK_CommandProtocols_Commands = New Global.System.Data.DataRelation("FK_CommandProtocols_Commands", New Global.System.Data.DataColumn() {Me.tableCommandProtocols.NameColumn}, New Global.System.Data.DataColumn() {Me.tableCommands.ProtocolColumn}, False)
        Me.Relations.Add(Me.relationFK_CommandProtocols_Commands)
        Me.relationFK_CommandTypes_Commands = New Global.System.Data.DataRelation("FK_CommandTypes_Commands", New Global.System.Data.DataColumn() {Me.tableCommandTypes.NameColumn}, New Global.System.Data.DataColumn() {Me.tableCommands.TypeColumn}, False)
        Me.Relations.Add(Me.relationFK_CommandTypes_Commands)
        Me.relationFK_Commands_UserGroupCommands = New Global.System.Data.DataRelation("FK_Commands_UserGroupCommands", New Global.System.Data.DataColumn() {Me.tableCommands.IDColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroupCommands.CommandColumn}, False)
        Me.Relations.Add(Me.relationFK_Commands_UserGroupCommands)
        Me.relationFK_UserGroups_UserGroupCommands = New Global.System.Data.DataRelation("FK_UserGroups_UserGroupCommands", New Global.System.Data.DataColumn() {Me.tableUserGroups.NameColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroupCommands.UserGroupColumn}, False)
        Me.Relations.Add(Me.relationFK_UserGroups_UserGroupCommands)
        Me.relationFK_Commands_DeviceSerieCommands = New Global.System.Data.DataRelation("FK_Commands_DeviceSerieCommands", New Global.System.Data.DataColumn() {Me.tableCommands.IDColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSerieCommands.CommandColumn}, False)
        Me.Relations.Add(Me.relationFK_Commands_DeviceSerieCommands)
        Me.relationFK_DeviceSeries_DeviceSerieCommands = New Global.System.Data.DataRelation("FK_DeviceSeries_DeviceSerieCommands", New Global.System.Data.DataColumn() {Me.tableDeviceSeries.NameColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSerieCommands.DeviceSerieColumn}, False)
        Me.Relations.Add(Me.relationFK_DeviceSeries_DeviceSerieCommands)
        Me.relationFK_DeviceSerieProtocolSupportTypes_DeviceSeries = New Global.System.Data.DataRelation("FK_DeviceSerieProtocolSupportTypes_DeviceSeries", New Global.System.Data.DataColumn() {Me.tableDeviceSerieProtocolSupportTypes.NameColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSeries.ProtocolSupportTypeColumn}, False)
        Me.Relations.Add(Me.relationFK_DeviceSerieProtocolSupportTypes_DeviceSeries)
        Me.relationFK_DeviceSeries_FirmwarePrefixes = New Global.System.Data.DataRelation("FK_DeviceSeries_FirmwarePrefixes", New Global.System.Data.DataColumn() {Me.tableDeviceSeries.NameColumn}, New Global.System.Data.DataColumn() {Me.tableFirmwarePrefixes.DeviceSerieColumn}, False)
        ' Nesting places firmware prefix elements inside their device serie element in the XML.
        Me.relationFK_DeviceSeries_FirmwarePrefixes.Nested = True
        Me.Relations.Add(Me.relationFK_DeviceSeries_FirmwarePrefixes)
        Me.relationFK_UserGroups_DeviceSerieUserGroupRestrictions = New Global.System.Data.DataRelation("FK_UserGroups_DeviceSerieUserGroupRestrictions", New Global.System.Data.DataColumn() {Me.tableUserGroups.NameColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSerieUserGroupRestrictions.UserGroupColumn}, False)
        Me.Relations.Add(Me.relationFK_UserGroups_DeviceSerieUserGroupRestrictions)
        Me.relationFK_DeviceSeries_DeviceSerieUserGroupRestrictions = New Global.System.Data.DataRelation("FK_DeviceSeries_DeviceSerieUserGroupRestrictions", New Global.System.Data.DataColumn() {Me.tableDeviceSeries.NameColumn}, New Global.System.Data.DataColumn() {Me.tableDeviceSerieUserGroupRestrictions.DeviceSerieColumn}, False)
        Me.Relations.Add(Me.relationFK_DeviceSeries_DeviceSerieUserGroupRestrictions)
        Me.relationFK_UserGroups_UserGroupDeviceSerieRestrictions = New Global.System.Data.DataRelation("FK_UserGroups_UserGroupDeviceSerieRestrictions", New Global.System.Data.DataColumn() {Me.tableUserGroups.NameColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroupDeviceSerieRestrictions.UserGroupColumn}, False)
        Me.Relations.Add(Me.relationFK_UserGroups_UserGroupDeviceSerieRestrictions)
        Me.relationFK_DeviceSeries_UserGroupDeviceSerieRestrictions = New Global.System.Data.DataRelation("FK_DeviceSeries_UserGroupDeviceSerieRestrictions", New Global.System.Data.DataColumn() {Me.tableDeviceSeries.NameColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroupDeviceSerieRestrictions.DeviceSerieColumn}, False)
        Me.Relations.Add(Me.relationFK_DeviceSeries_UserGroupDeviceSerieRestrictions)
        ' The TreeItems self relation links Parent to ID so tree items nest inside their parent in
        ' XML. No constraint is made for it, so a Parent value with no matching ID is not
        ' rejected.
        Me.relationTreeItems_TreeItems = New Global.System.Data.DataRelation("TreeItems_TreeItems", New Global.System.Data.DataColumn() {Me.tableTreeItems.IDColumn}, New Global.System.Data.DataColumn() {Me.tableTreeItems.ParentColumn}, False)
        Me.relationTreeItems_TreeItems.Nested = True
        Me.Relations.Add(Me.relationTreeItems_TreeItems)
        ' UserGroups form their own hierarchy through Parent and Name, nested in XML the same way
        ' as tree items and likewise without a constraint.
        Me.relationUserGroups_UserGroups = New Global.System.Data.DataRelation("UserGroups_UserGroups", New Global.System.Data.DataColumn() {Me.tableUserGroups.NameColumn}, New Global.System.Data.DataColumn() {Me.tableUserGroups.ParentColumn}, False)
        Me.relationUserGroups_UserGroups.Nested = True
        Me.Relations.Add(Me.relationUserGroups_UserGroups)
    End Sub

    ''' <summary>
    ''' Under the component-model ShouldSerialize pattern, returning False tells designers not to
    ''' persist the matching table property. Each ShouldSerialize function below does the same for
    ''' its table.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeTreeItems() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeCommands() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeUserGroups() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeUserGroupCommands() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeDeviceSerieCommands() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeSerializationInfos() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeCommandProtocols() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeCommandTypes() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeDeviceSeries() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeFirmwarePrefixes() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeDeviceSerieProtocolSupportTypes() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeCommandModelTypes() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeDeviceSerieUserGroupRestrictions() As Boolean
        Return False
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Function ShouldSerializeUserGroupDeviceSerieRestrictions() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reacts only to removals from a schema collection and calls InitVars then. Additions and
    ''' refreshes are ignored.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Serves as the XML schema provider for this dataset type and returns a type that accepts any
    ''' element in the dataset namespace. It adds the dataset schema to xs unless xs already holds a
    ''' byte-for-byte identical schema under the same target namespace.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' A fresh instance is made only to read its namespace and serializable schema. The
        ' caller's data plays no part.
        Dim ds As CommandTreeDataSetV1 = New CommandTreeDataSetV1()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Candidates are only the schemas already registered under the same target namespace. If
        ' there are none, the code falls through to the add below.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    ' s2 is cleared before each candidate is written, so lengths and bytes are
                    ' compared against that one schema only.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' A length mismatch skips the candidate without reading bytes. For example,
                    ' 800 bytes against 812 bytes can never be a match.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Reads both streams in step until the end of s1 or the first pair of
                        ' bytes that differ.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' The comparison counts as a match only when s1 was read to its end. In
                        ' that case the existing schema is kept and nothing is added.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' Both streams are closed even when writing or comparing throws, including on the
                ' early return inside the loop.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when no identical schema was found.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Gets its value in the Initialized handler, from the schema version, and also serves as
    ''' DefaultPersistenceName.
    ''' </summary>
    Public ReadOnly Property LOCAL_FILE_NAME() As String
        Get
            Return m_LOCAL_FILE_NAME
        End Get
    End Property

    ''' <summary>
    ''' When False, WriteXml blanks each tree item text that does not start with a percent sign in
    ''' the written copy. The rows in memory are not changed.
    ''' </summary>
    Public Property WriteTreeItemTextEnabled() As Boolean
        Get
            Return m_WriteTreeItemTextEnabled
        End Get
        Set(ByVal value As Boolean)
            m_WriteTreeItemTextEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the version from the default value of the DataSchemaVersion column on a throwaway
    ''' SerializationInfos table and caches it in a static local shared by all callers.
    ''' </summary>
    Public Shared ReadOnly Property DataSchemaVersion() As Integer
        Get
            ' -1 marks the cache as empty. A real default of -1 would therefore be read again on
            ' every call.
            Static DSVersion As Integer = -1
            If DSVersion = -1 Then
                Using ds As New SerializationInfosDataTable
                    DSVersion = CInt(ds.DataSchemaVersionColumn.DefaultValue)
                End Using
            End If
            Return DSVersion
        End Get
    End Property

    ''' <summary>
    ''' Explicit interface implementation that just forwards to the shared property, so the version
    ''' is the same for every instance.
    ''' </summary>
    Private ReadOnly Property IMAPDataSet_DataSchemaVersion() As Integer Implements NORLANIA.MAP.Common.IMAPDataSet.DataSchemaVersion
        Get
            Return DataSchemaVersion
        End Get
    End Property

    Public ReadOnly Property DefaultPersistenceLocation() As String Implements NORLANIA.MAP.Common.IMAPDataSet.DefaultPersistenceLocation
        Get
            Return General.Common.AppDataPath.LocalToProgramFiles
        End Get
    End Property

    ''' <summary>
    ''' The persistence name is the versioned file name, so a schema version change also changes
    ''' which file is used.
    ''' </summary>
    Public ReadOnly Property DefaultPersistenceName() As String Implements NORLANIA.MAP.Common.IMAPDataSet.DefaultPersistenceName
        Get
            Return LOCAL_FILE_NAME
        End Get
    End Property

    ''' <summary>
    ''' working variable, the content is not persisted
    ''' </summary>
    Public ReadOnly Property InternalCommands() As Dictionary(Of String, CommandsRow)
        Get
            Return m_InternalCommands
        End Get
    End Property

    ''' <summary>
    ''' IgnoreSchema reads the data into the schema built in InitClass and skips any inline schema
    ''' in the file. Data that does not fit that schema is discarded.
    ''' </summary>
    Public Sub ReadFromXmlFile(ByVal aFileName As String)
        Me.ReadXml(aFileName, XmlReadMode.IgnoreSchema)
    End Sub

    ''' <summary>
    ''' Binds to the WriteXml overload in this class, so the lookup tables and tree item texts are
    ''' stripped before writing.
    ''' </summary>
    Public Sub WriteToXmlFile(ByVal aFileName As String)
        Me.WriteXml(aFileName, XmlWriteMode.IgnoreSchema)
    End Sub

    ''' <summary>
    ''' Turns a stored model type name into the enum and falls back to Generic. For example,
    ''' Nothing, an empty string or a name that is not an enum member all give Generic.
    ''' </summary>
    Public Shared Function CCommandModelTypeNames(ByVal aValue As String) As CommandModelTypeNames
        If String.IsNullOrEmpty(aValue) Then
            Return CommandModelTypeNames.Generic
        ElseIf [Enum].IsDefined(GetType(CommandModelTypeNames), aValue) Then
            Return [Enum].Parse(GetType(CommandModelTypeNames), aValue)
        Else
            Return CommandModelTypeNames.Generic
        End If
    End Function

    ''' <summary>
    ''' Clears row errors table by table, using GetErrors so only rows that have errors are visited.
    ''' </summary>
    Public Sub ClearErrors()
        For Each aTable As DataTable In Me.Tables
            Dim aRows() As DataRow = aTable.GetErrors
            For i As Integer = 0 To aRows.Length - 1
                aRows(i).ClearErrors()
            Next
        Next

        ' The rows kept in InternalCommands are cleared as well, whether or not GetErrors on the
        ' tables returned them.
        For Each aCommandsRow In Me.InternalCommands.Values
            aCommandsRow.ClearErrors()
        Next
    End Sub

    ''' <summary>
    ''' The m_Initialized flag keeps the file name setup and DeviceSeries.Initialize to one run per
    ''' instance, even if Initialized is raised again.
    ''' </summary>
    Private Sub CommandTreeDataSetV1_Initialized( _
                        ByVal sender As Object, ByVal e As System.EventArgs) _
                                        Handles Me.Initialized
        If Not m_Initialized Then
            ' The file name carries the schema version. For example, a DataSchemaVersion default
            ' of 3 gives CommandTreeV3.xml.
            m_LOCAL_FILE_NAME = "CommandTreeV" & CStr(SerializationInfos.DataSchemaVersionColumn.DefaultValue) & ".xml"
            DeviceSeries.Initialize()
            m_Initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Overloads hides the base WriteXml with the same parameters, so calls through this type save
    ''' a trimmed copy instead of the live data.
    ''' </summary>
    Public Overloads Sub WriteXml(ByVal aFileName As String, ByVal aMode As XmlWriteMode)
        ' Copy duplicates the schema and data, so clearing and blanking below never touch the live
        ' rows. The Using block disposes the copy after writing.
        Using aClone As CommandTreeDataSetV1 = CType(Me.Copy, CommandTreeDataSetV1)
            ' Constraint checks are turned off on the copy, so emptying parent tables whose names
            ' are still used by kept child rows, such as UserGroupCommands, raises no constraint
            ' errors.
            aClone.EnforceConstraints = False
            ' Things that not be stored
            aClone.CommandProtocols.Clear()
            aClone.CommandTypes.Clear()

            ' User groups, device series, firmware prefixes and model types are emptied too. The
            ' file then holds mainly the tree, the commands and their link rows.
            aClone.UserGroups.Clear()
            aClone.DeviceSerieProtocolSupportTypes.Clear()
            aClone.DeviceSeries.Clear()
            aClone.FirmwarePrefixes.Clear()
            aClone.CommandModelTypes.Clear()

            If Not WriteTreeItemTextEnabled Then
                For Each aTreeItemRow In aClone.TreeItems
                    ' Texts starting with a percent sign are kept and empty texts are left alone.
                    ' For example, %Start is written as it is, while Start is written as no value.
                    If Not String.IsNullOrEmpty(aTreeItemRow.Text) AndAlso Not aTreeItemRow.Text.StartsWith("%") Then
                        aTreeItemRow.Text = Nothing
                    End If
                Next
            End If

            ' Casting to DataSet calls the base WriteXml, not this overload again, which would
            ' otherwise copy and recurse without end.
            CType(aClone, DataSet).WriteXml(aFileName, aMode)
        End Using
    End Sub

    ''' <summary>
    ''' Decides True or False for a user group and device serie. Two groups always get False, two
    ''' others depend only on the device serie, and the rest look through the group's command links.
    ''' </summary>
    Public Function ContainsCommandBy(ByVal aUserGroup As MAP.Licensing.LicenseClass.UserGroups, ByVal aDeviceSerie As DeviceSeriesRow) As Boolean
        Dim aRet As Boolean = False

        Select Case aUserGroup
            ' Internal and ExpertBasic return False before any table is looked at.
            Case MAP.Licensing.LicenseClass.UserGroups.Internal, MAP.Licensing.LicenseClass.UserGroups.ExpertBasic
                aRet = False
                Return aRet 'overrides all
            ' For these groups the result is True when the device serie has at least one
            ' DeviceSerieCommands row. For example, 3 rows give True and 0 rows give False,
            ' whatever UserGroupCommands holds.
            Case MAP.Licensing.LicenseClass.UserGroups.AssignedEnergyAdvanced, MAP.Licensing.LicenseClass.UserGroups.AssignedEnergyBasic
                aRet = 0 < aDeviceSerie.GetDeviceSerieCommandsRows.Length 'overrides UserGroupCommands
                Return aRet 'overrides UserGroupCommands
        End Select

        ' The enum name of the group must match a Name in the live UserGroups table, because
        ' FindByName looks it up by that string.
        For Each aUserGroupCommandsRow As UserGroupCommandsRow In UserGroups.FindByName(aUserGroup.ToString).GetUserGroupCommandsRows
            ' Stops at the first linked command whose GetIsOwnedBy returns True for this group and
            ' device serie. If none does, the result stays False.
            If Not aRet AndAlso aUserGroupCommandsRow.CommandsRow.GetIsOwnedBy(aUserGroup, aDeviceSerie) Then
                aRet = True
                Exit For
            End If
        Next

        Return aRet
    End Function

    <Global.System.Serializable(), _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
    Partial Public Class TreeItemsDataTable
        Inherits Global.System.Data.TypedTableBase(Of TreeItemsRow)

        ''' <summary>
        ''' ID is the key column that Commands.TreeItem and TreeItems.Parent point to, per the
        ''' relations built in InitClass.
        ''' </summary>
        Private columnID As Global.System.Data.DataColumn

        Private columnParent As Global.System.Data.DataColumn

        Private columnIconID As Global.System.Data.DataColumn

        ''' <summary>
        ''' Text is the column that the dataset WriteXml blanks in its saved copy when
        ''' WriteTreeItemTextEnabled is False.
        ''' </summary>
        Private columnText As Global.System.Data.DataColumn

        Private columnComment As Global.System.Data.DataColumn

        Public Event TreeItemsRowChanging As TreeItemsRowChangeEventHandler

        Public Event TreeItemsRowChanged As TreeItemsRowChangeEventHandler

        Public Event TreeItemsRowDeleting As TreeItemsRowChangeEventHandler

        Public Event TreeItemsRowDeleted As TreeItemsRowChangeEventHandler

        Private m_TreeItemsByText As NORLANIA.General.Common.IndexedDataView

    End Class

End Class
