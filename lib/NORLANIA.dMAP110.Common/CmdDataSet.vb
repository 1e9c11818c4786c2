Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of a command that travels between the program and the business layer
  ''' (ExecuteCmd). Tables:
  ''' Commands (one row: CommandFullName, CommandName, CommandType = a CmdTypes name,
  ''' CommandParameter), its children DeviceInfos (the device that answered) and Parameters
  ''' (Label, StringValue; parent may be Nothing), and the free tables Errors (ErrorType,
  ''' ErrorParameter, ErrorText) and ModelMapping (LogicalID, ModelID, AccessRight, Value).
  ''' Derived CmdHeader...DataSet classes add their own tables and properties.
  ''' </summary>
  <Serializable(), DesignerCategory("code"), ToolboxItem(True), XmlRoot("CmdDataSet")>
  Public Class CmdDataSet
    Inherits DataSet

    ''' <summary>
    ''' Relation names are used twice: InitTables registers the relations under them, and the row
    ''' helpers look the relations up by name. Both ends must use the same string, so these
    ''' constants are the one place to change it.
    ''' </summary>
    Public Const RELATION_COMMANDS_DEVICEINFOS As String = "FK_Commands_DeviceInfos"
    Public Const RELATION_COMMANDS_PARAMETERS As String = "FK_Commands_Parameters"

    ''' <summary>
    ''' Command types as the business layer knows them; the names travel as text in
    ''' Commands.CommandType. Value 0 (Undefined) means "not set".
    ''' </summary>
    Public Enum CmdTypes As Integer
      ''' <summary>
      ''' CommandTypeValue writes member names, not numbers, into Commands.CommandType. Renaming a
      ''' member changes the text that is sent, and the old text then parses to Unknown. Numbers
      ''' follow declaration order (Read is 8, Unknown is 51). They matter only for numeric text
      ''' passed to CCmdTypes.
      ''' </summary>
      Undefined = 0
      InternalCommand
      ReadCommand
      ReadGroup
      WriteCommand
      ExecuteCommand
      GetCmd
      SetCmd
      Read
      Write
      ReadCmd
      WriteCmd
      ExecuteCmd
      Execute
      CmdExecute
      CmdRead
      CmdWrite
      CMD_READ
      CMD_WRITE
      READ_CMD
      GrpRead
      GrpWrite
      EditSet
      KeyValue
      Misc
      ReadProfile
      GetProfileBuffer
      FileTransfer
      ReadDeviceDescription
      ReadNoSecretDeviceDescription
      ReadSL2SignDeviceDescription
      ReadNoSecretSl2SignDeviceDescription
      DeviceDescription
      ReadStructCmd
      Model
      GetModel
      LoadModelCmd
      CmdModels
      cmdDataExtern
      cmdWriteExtern
      WriteClientDateTime
      WriteDeviceSpecialAdditional
      WriteFromFileCmd
      emergencyReadout
      eCmdWriteAndSailaway
      EventLogData
      EventLogWrite
      ENCRYPTION_READING_CMD
      COM_VERBINDUNGS_AUFBAU
      WRITE_P160_CUI_UNPAIR_CMD
      Veto
      ''' <summary>
      ''' CCmdTypes returns this for text it cannot map. A row holding the literal text "Unknown"
      ''' yields the same value, so the enum value alone cannot tell the two apart.
      ''' </summary>
      Unknown
    End Enum

    ''' <summary>
    ''' The CmdTypes member of the given name (case ignored); Unknown for a name that is not a
    ''' member, Undefined for an empty one.
    ''' </summary>
    Public Shared Function CCmdTypes(ByVal aCmdType As String) As CmdTypes
      ' Only Nothing and "" give Undefined. Whitespace-only text such as "  " passes this test,
      ' trims to "", fails TryParse and comes back as Unknown.
      If String.IsNullOrEmpty(aCmdType) Then Return CmdTypes.Undefined
      Dim lResult As CmdTypes
      ' TryParse also accepts numeric text, so IsDefined is needed to reject numbers outside the
      ' enum. For example, "3" gives ReadGroup, and " cmdread " gives CmdRead after trimming and
      ' case folding. "99" parses but is not a defined value, so it falls through to Unknown.
      If [Enum].TryParse(aCmdType.Trim(), True, lResult) AndAlso [Enum].IsDefined(GetType(CmdTypes), lResult) Then
        Return lResult
      End If
      Return CmdTypes.Unknown
    End Function

    Public Sub New()
      MyBase.New()
      ' The name comes from the runtime type, so a derived set carries its own class name rather
      ' than "CmdDataSet".
      Me.DataSetName = Me.GetType().Name
      Me.BeginInit()
      ' InitTables is Overridable and runs from this constructor. A derived override therefore
      ' runs before the derived class's own constructor body and field initializers, and must not
      ' depend on state those set.
      Me.InitTables()
      Me.EndInit()
    End Sub

    ''' <summary>Creates the tables and relations; derived sets call the base first.</summary>
    Protected Overridable Sub InitTables()
      ' Tables are added before the relations because each relation is built from columns of
      ' tables already in the set. The accessors below find the tables by these same names.
      Me.Tables.Add(New CommandsDataTable())
      Me.Tables.Add(New DeviceInfosDataTable())
      Me.Tables.Add(New ErrorsDataTable())
      Me.Tables.Add(New ParametersDataTable())
      Me.Tables.Add(New ModelMappingDataTable())
      ' Each child links to its command through a foreign key on Commands_Id. A child whose
      ' Commands_Id names no Commands row is refused. A child left with DBNull there is accepted
      ' as having no command.
      Me.AddNestedRelation(RELATION_COMMANDS_DEVICEINFOS, Me.Commands.Commands_IdColumn, Me.DeviceInfos.Columns("Commands_Id"))
      Me.AddNestedRelation(RELATION_COMMANDS_PARAMETERS, Me.Commands.Commands_IdColumn, Me.Parameters.Columns("Commands_Id"))
    End Sub

    ''' <summary>
    ''' Derived sets use this for their own tables too. Passing True creates a unique constraint on
    ''' the parent column and a foreign key on the child column. Nested = True writes child rows
    ''' inside the parent's XML element. Relations.Add throws for a name that already exists, so
    ''' each relation name can be added only once per set.
    ''' </summary>
    Protected Sub AddNestedRelation(ByVal aName As String, ByVal aParentColumn As DataColumn, ByVal aChildColumn As DataColumn)
      Dim lRelation As New DataRelation(aName, aParentColumn, aChildColumn, True)
      lRelation.Nested = True
      Me.Relations.Add(lRelation)
    End Sub

#Region "Tables"

    ''' <summary>
    ''' Hidden from the property grid; the designer serializes the table's contents. Each accessor
    ''' looks its table up by name on every call. CType of a missing table yields Nothing, which
    ''' Command and DeviceInfo test for.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Commands() As CommandsDataTable
      Get
        Return CType(Me.Tables("Commands"), CommandsDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property DeviceInfos() As DeviceInfosDataTable
      Get
        Return CType(Me.Tables("DeviceInfos"), DeviceInfosDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Errors() As ErrorsDataTable
      Get
        Return CType(Me.Tables("Errors"), ErrorsDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Parameters() As ParametersDataTable
      Get
        Return CType(Me.Tables("Parameters"), ParametersDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property ModelMapping() As ModelMappingDataTable
      Get
        Return CType(Me.Tables("ModelMapping"), ModelMappingDataTable)
      End Get
    End Property

    ''' <summary>The first (normally the only) Commands row, or Nothing.</summary>
    Public ReadOnly Property Command() As CommandsRow
      Get
        ' Rows are taken in Rows order, so with several Commands rows the others are ignored.
        ' SetParameterValue also links new parameters to this same first row.
        If Me.Commands Is Nothing OrElse Me.Commands.Rows.Count = 0 Then Return Nothing
        Return Me.Commands(0)
      End Get
    End Property

    ''' <summary>The first DeviceInfos row, or Nothing.</summary>
    Public ReadOnly Property DeviceInfo() As DeviceInfosRow
      Get
        ' This is the first row of the whole DeviceInfos table, whichever command it belongs to,
        ' or none. It is not looked up through Command.
        If Me.DeviceInfos Is Nothing OrElse Me.DeviceInfos.Rows.Count = 0 Then Return Nothing
        Return Me.DeviceInfos(0)
      End Get
    End Property

#End Region

#Region "Parameter helpers"

    ''' <summary>The StringValue of the parameter with that label, or aDefault.</summary>
    Public Function GetParameterValue(ByVal aLabel As String, Optional ByVal aDefault As String = Nothing) As String
      ' The lookup goes through the Label primary key, so it finds the one row with that label in
      ' the whole table, whatever command it belongs to. A stored "" is returned as "". Only a
      ' missing row or a DBNull value gives aDefault.
      Dim lRow As ParametersRow = Me.Parameters.FindByLabel(aLabel)
      If lRow Is Nothing OrElse lRow.IsNull("StringValue") Then Return aDefault
      Return lRow.StringValue
    End Function

    ''' <summary>Sets (adds if missing) the parameter with that label.</summary>
    Public Sub SetParameterValue(ByVal aLabel As String, ByVal aValue As String)
      ' The parent is whatever Command returns now, so on a set with no Commands row the parameter
      ' is added without a parent. For a label already present, AddParametersRow only replaces the
      ' value and keeps the row's existing parent.
      Me.Parameters.AddParametersRow(Me.Command, aLabel, aValue)
    End Sub

    ''' <summary>
    ''' Reads a flag sent either as text or as a number. "True" and "false" parse as Boolean. "1" or
    ''' "-1" give True and "0" gives False. An empty value, a missing label, or text such as "yes"
    ''' returns aDefault. Spaces around the value are trimmed before either parse.
    ''' </summary>
    Protected Function GetBooleanParameter(ByVal aLabel As String, ByVal aDefault As Boolean) As Boolean
      Dim lValue As String = Me.GetParameterValue(aLabel)
      If String.IsNullOrEmpty(lValue) Then Return aDefault
      Dim lResult As Boolean
      If Boolean.TryParse(lValue.Trim(), lResult) Then Return lResult
      Dim lNumber As Integer
      If Integer.TryParse(lValue.Trim(), lNumber) Then Return lNumber <> 0
      Return aDefault
    End Function

#End Region

#Region "Commands"

    ''' <summary>
    ''' One row per command, keyed by Commands_Id. DeviceInfos and Parameters rows copy that key to
    ''' point at their command.
    ''' </summary>
    <Serializable()>
    Public Class CommandsDataTable
      Inherits CmdTypedTable(Of CommandsRow)

      Public Sub New()
        MyBase.New("Commands")
      End Sub

      Protected Overrides Sub CreateColumns()
        Me.AddColumn("CommandFullName", GetType(String))
        Me.AddColumn("CommandName", GetType(String))
        Me.AddColumn("CommandType", GetType(String))
        Me.AddColumn("CommandParameter", GetType(String), String.Empty)
        ' Commands_Id is added after the four text columns and becomes the primary key, so
        ' Rows.Add refuses a second row with the same Id. InitTables reaches this column through
        ' Commands_IdColumn to build both nested relations.
        Dim lId As DataColumn = Me.AddIdColumn("Commands_Id")
        Me.PrimaryKey = New DataColumn() {lId}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As CommandsRow
        Return New CommandsRow(aBuilder)
      End Function

      ''' <summary>
      ''' Friend so that InitTables can wire the relations; the column is found by name on each
      ''' call.
      ''' </summary>
      Friend ReadOnly Property Commands_IdColumn() As DataColumn
        Get
          Return Me.Columns("Commands_Id")
        End Get
      End Property

      ''' <summary>
      ''' Commands_Id is not assigned here, so the row's key is whatever the Id column supplies by
      ''' itself. Rows.Add then checks it against the primary key.
      ''' </summary>
      Public Function AddCommandsRow(ByVal CommandFullName As String, ByVal CommandName As String, ByVal CommandType As String, ByVal CommandParameter As String) As CommandsRow
        Dim lRow As CommandsRow = Me.NewTypedRow()
        lRow.CommandFullName = CommandFullName
        lRow.CommandName = CommandName
        lRow.CommandType = CommandType
        lRow.CommandParameter = CommandParameter
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    ''' <summary>
    ''' Typed access to a Commands row; every property reads and writes its column by name.
    ''' </summary>
    Public Class CommandsRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property CommandFullName() As String
        Get
          Return Me.GetColumnValue(Of String)("CommandFullName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("CommandFullName", value)
        End Set
      End Property

      Public Property CommandName() As String
        Get
          Return Me.GetColumnValue(Of String)("CommandName")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("CommandName", value)
        End Set
      End Property

      ''' <summary>The name of a CmdTypes member.</summary>
      Public Property CommandType() As String
        Get
          Return Me.GetColumnValue(Of String)("CommandType")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("CommandType", value)
        End Set
      End Property

      Public Property CommandParameter() As String
        Get
          Return Me.GetColumnValue(Of String)("CommandParameter")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("CommandParameter", value)
        End Set
      End Property

      ''' <summary>CommandType as a CmdTypes value.</summary>
      Public Property CommandTypeValue() As CmdTypes
        Get
          ' Reads go through CCmdTypes, so "readcmd" gives ReadCmd and unmatched text gives
          ' Unknown. Writes store the member name, so ReadCmd is stored as "ReadCmd" and reads
          ' back unchanged. A value outside the enum, such as CType(99, CmdTypes), is stored as
          ' "99" and reads back as Unknown.
          Return CmdDataSet.CCmdTypes(Me.CommandType)
        End Get
        Set(ByVal value As CmdTypes)
          Me.CommandType = value.ToString()
        End Set
      End Property

      Public Function GetDeviceInfosRows() As DeviceInfosRow()
        ' Without a relation of that name on the owning table, an empty array is returned instead
        ' of calling GetChildRows.
        If Me.Table.ChildRelations(RELATION_COMMANDS_DEVICEINFOS) Is Nothing Then Return New DeviceInfosRow() {}
        Return CType(Me.GetChildRows(RELATION_COMMANDS_DEVICEINFOS), DeviceInfosRow())
      End Function

      Public Function GetParametersRows() As ParametersRow()
        ' Only rows whose Commands_Id equals this row's key are returned. Parameters added without
        ' a parent are left out here, though GetParameterValue still finds them by label.
        If Me.Table.ChildRelations(RELATION_COMMANDS_PARAMETERS) Is Nothing Then Return New ParametersRow() {}
        Return CType(Me.GetChildRows(RELATION_COMMANDS_PARAMETERS), ParametersRow())
      End Function

    End Class

#End Region

#Region "DeviceInfos"

    ''' <summary>
    ''' DeviceInfos holds the answering device of a command. It reaches its command only through the
    ''' hidden Commands_Id column and the nested relation.
    ''' </summary>
    <Serializable()>
    Public Class DeviceInfosDataTable
      Inherits CmdTypedTable(Of DeviceInfosRow)

      Public Sub New()
        MyBase.New("DeviceInfos")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' The seven text columns are created in the same order as AddDeviceInfosRow's arguments,
        ' each with String.Empty as its extra argument.
        For Each lName As String In New String() {"Protocol", "DeviceID", "ModelID", "Firmware", "ConfigID", "SWConfigID", "TransmittingContacts"}
          Me.AddColumn(lName, GetType(String), String.Empty)
        Next
        ' Hidden keeps the link column out of the XML elements. With the nested relation, a
        ' DeviceInfos element's place inside its Commands element carries the link instead.
        Me.AddColumn("Commands_Id", GetType(Integer)).ColumnMapping = MappingType.Hidden
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As DeviceInfosRow
        Return New DeviceInfosRow(aBuilder)
      End Function

      ''' <summary>
      ''' Adds the device of a command; the values in the order Protocol, DeviceID, ModelID,
      ''' Firmware, ConfigID, SWConfigID, TransmittingContacts.
      ''' </summary>
      Public Function AddDeviceInfosRow(ByVal parentCommandsRow As CommandsRow, ByVal Protocol As String, ByVal DeviceID As String, ByVal ModelID As String,
                                        ByVal Firmware As String, ByVal ConfigID As String, ByVal SWConfigID As String, ByVal TransmittingContacts As String) As DeviceInfosRow
        Dim lRow As DeviceInfosRow = Me.NewTypedRow()
        lRow.Protocol = Protocol
        lRow.DeviceID = DeviceID
        lRow.ModelID = ModelID
        lRow.Firmware = Firmware
        lRow.ConfigID = ConfigID
        lRow.SWConfigID = SWConfigID
        lRow.TransmittingContacts = TransmittingContacts
        ' With no parent, Commands_Id is not assigned. The row is then absent from every command's
        ' GetDeviceInfosRows, but DeviceInfo still returns it when it is first in the table.
        If parentCommandsRow IsNot Nothing Then lRow("Commands_Id") = parentCommandsRow("Commands_Id")
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    Public Class DeviceInfosRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property Protocol() As String
        Get
          Return Me.GetColumnValue(Of String)("Protocol")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Protocol", value)
        End Set
      End Property

      Public Property DeviceID() As String
        Get
          Return Me.GetColumnValue(Of String)("DeviceID")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("DeviceID", value)
        End Set
      End Property

      Public Property ModelID() As String
        Get
          Return Me.GetColumnValue(Of String)("ModelID")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("ModelID", value)
        End Set
      End Property

      Public Property Firmware() As String
        Get
          Return Me.GetColumnValue(Of String)("Firmware")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Firmware", value)
        End Set
      End Property

      Public Property ConfigID() As String
        Get
          Return Me.GetColumnValue(Of String)("ConfigID")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("ConfigID", value)
        End Set
      End Property

      Public Property SWConfigID() As String
        Get
          Return Me.GetColumnValue(Of String)("SWConfigID")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("SWConfigID", value)
        End Set
      End Property

      Public Property TransmittingContacts() As String
        Get
          Return Me.GetColumnValue(Of String)("TransmittingContacts")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("TransmittingContacts", value)
        End Set
      End Property

      ''' <summary>
      ''' The getter follows the relation by this row's Commands_Id and gives Nothing for an
      ''' unlinked row. The setter changes the link through the relation of the same name.
      ''' </summary>
      Public Property CommandsRow() As CommandsRow
        Get
          Return CType(Me.GetParentRow(RELATION_COMMANDS_DEVICEINFOS), CommandsRow)
        End Get
        Set(ByVal value As CommandsRow)
          Me.SetParentRow(value, Me.Table.ParentRelations(RELATION_COMMANDS_DEVICEINFOS))
        End Set
      End Property

    End Class

#End Region

#Region "Errors"

    ''' <summary>
    ''' Errors stands alone, with no key and no relation. The same error can be added any number of
    ''' times, and no row records which command it belongs to.
    ''' </summary>
    <Serializable()>
    Public Class ErrorsDataTable
      Inherits CmdTypedTable(Of ErrorsRow)

      Public Sub New()
        MyBase.New("Errors")
      End Sub

      Protected Overrides Sub CreateColumns()
        Me.AddColumn("ErrorType", GetType(String), String.Empty)
        Me.AddColumn("ErrorParameter", GetType(String), String.Empty)
        Me.AddColumn("ErrorText", GetType(String), String.Empty)
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As ErrorsRow
        Return New ErrorsRow(aBuilder)
      End Function

      ''' <summary>ErrorType is INFO, READERROR, MAP or COM.</summary>
      Public Function AddErrorsRow(ByVal ErrorType As String, ByVal ErrorParameter As String, ByVal ErrorText As String) As ErrorsRow
        Dim lRow As ErrorsRow = Me.NewTypedRow()
        lRow.ErrorType = ErrorType
        lRow.ErrorParameter = ErrorParameter
        lRow.ErrorText = ErrorText
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    Public Class ErrorsRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property ErrorType() As String
        Get
          Return Me.GetColumnValue(Of String)("ErrorType")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("ErrorType", value)
        End Set
      End Property

      Public Property ErrorParameter() As String
        Get
          Return Me.GetColumnValue(Of String)("ErrorParameter")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("ErrorParameter", value)
        End Set
      End Property

      Public Property ErrorText() As String
        Get
          Return Me.GetColumnValue(Of String)("ErrorText")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("ErrorText", value)
        End Set
      End Property

    End Class

#End Region

#Region "Parameters"

    <Serializable()>
    Public Class ParametersDataTable
      Inherits CmdTypedTable(Of ParametersRow)

      Public Sub New()
        MyBase.New("Parameters")
      End Sub

      Protected Overrides Sub CreateColumns()
        Dim lLabel As DataColumn = Me.AddColumn("Label", GetType(String))
        ' Label may not be DBNull and is the primary key, so each label appears once in the whole
        ' table, not once per command. With DataSet's default CaseSensitive of False, "Mode" and
        ' "mode" count as the same label.
        lLabel.AllowDBNull = False
        Me.AddColumn("StringValue", GetType(String))
        Me.AddColumn("Commands_Id", GetType(Integer)).ColumnMapping = MappingType.Hidden
        Me.PrimaryKey = New DataColumn() {lLabel}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As ParametersRow
        Return New ParametersRow(aBuilder)
      End Function

      ''' <summary>
      ''' GetParameterValue and AddParametersRow both use this lookup and treat a Nothing result as
      ''' "label not present".
      ''' </summary>
      Public Function FindByLabel(ByVal Label As String) As ParametersRow
        Return Me.FindRowByKey(Label)
      End Function

      ''' <summary>
      ''' Adds a parameter to the command (aParent may be Nothing). A label that is already
      ''' there gets the new value instead of a second row.
      ''' </summary>
      Public Function AddParametersRow(ByVal parentCommandsRow As CommandsRow, ByVal Label As String, ByVal StringValue As String) As ParametersRow
        ' Checking first turns adding an existing label into an update. AddParametersRow(cmd,
        ' "Mode", "2") after an earlier "1" leaves one row holding "2".
        Dim lRow As ParametersRow = Me.FindByLabel(Label)
        If lRow IsNot Nothing Then
          lRow.StringValue = StringValue
          Return lRow
        End If
        lRow = Me.NewTypedRow()
        lRow.Label = Label
        lRow.StringValue = StringValue
        ' Only a newly created row gets its parent here; an updated row keeps its existing
        ' Commands_Id.
        If parentCommandsRow IsNot Nothing Then lRow("Commands_Id") = parentCommandsRow("Commands_Id")
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    Public Class ParametersRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property Label() As String
        Get
          Return Me.GetColumnValue(Of String)("Label")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Label", value)
        End Set
      End Property

      Public Property StringValue() As String
        Get
          Return Me.GetColumnValue(Of String)("StringValue")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("StringValue", value)
        End Set
      End Property

      Public Property CommandsRow() As CommandsRow
        Get
          Return CType(Me.GetParentRow(RELATION_COMMANDS_PARAMETERS), CommandsRow)
        End Get
        Set(ByVal value As CommandsRow)
          Me.SetParentRow(value, Me.Table.ParentRelations(RELATION_COMMANDS_PARAMETERS))
        End Set
      End Property

    End Class

#End Region

#Region "ModelMapping"

    ''' <summary>
    ''' Maps a command's logical IDs to device-description references: ModelID is an object
    ''' ("Obj"), an attribute ("Obj.2") or a field ("Obj.2.1"); Value carries a value or marker.
    ''' </summary>
    <Serializable()>
    Public Class ModelMappingDataTable
      Inherits CmdTypedTable(Of ModelMappingRow)

      Public Sub New()
        MyBase.New("ModelMapping")
      End Sub

      Protected Overrides Sub CreateColumns()
        Dim lLogicalID As DataColumn = Me.AddColumn("LogicalID", GetType(String))
        lLogicalID.AllowDBNull = False
        Me.AddColumn("ModelID", GetType(String), String.Empty)
        Me.AddColumn("AccessRight", GetType(String))
        Me.AddColumn("Value", GetType(String))
        ' LogicalID is the non-null primary key, so FindByLogicalID returns at most one row.
        Me.PrimaryKey = New DataColumn() {lLogicalID}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As ModelMappingRow
        Return New ModelMappingRow(aBuilder)
      End Function

      ''' <summary>
      ''' Key lookup on LogicalID; returns the single matching mapping row or Nothing.
      ''' </summary>
      Public Function FindByLogicalID(ByVal LogicalID As String) As ModelMappingRow
        Return Me.FindRowByKey(LogicalID)
      End Function

      ''' <summary>
      ''' Unlike AddParametersRow, this does not look for an existing row first. While constraints
      ''' are enforced, adding a LogicalID already present makes Rows.Add throw a
      ''' ConstraintException.
      ''' </summary>
      Public Function AddModelMappingRow(ByVal LogicalID As String, ByVal ModelID As String, ByVal AccessRight As String, ByVal Value As String) As ModelMappingRow
        Dim lRow As ModelMappingRow = Me.NewTypedRow()
        lRow.LogicalID = LogicalID
        lRow.ModelID = ModelID
        lRow.AccessRight = AccessRight
        lRow.Value = Value
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    Public Class ModelMappingRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property LogicalID() As String
        Get
          Return Me.GetColumnValue(Of String)("LogicalID")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("LogicalID", value)
        End Set
      End Property

      Public Property ModelID() As String
        Get
          Return Me.GetColumnValue(Of String)("ModelID")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("ModelID", value)
        End Set
      End Property

      Public Property AccessRight() As String
        Get
          Return Me.GetColumnValue(Of String)("AccessRight")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("AccessRight", value)
        End Set
      End Property

      Public Property Value() As String
        Get
          Return Me.GetColumnValue(Of String)("Value")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Value", value)
        End Set
      End Property

    End Class

#End Region

    ''' <summary>
    ''' Takes the value of each model-mapped device description field (aModelInfo: logical ID →
    ''' row, as GetModelReferences builds it) into the mapping row's Value. Rows that map to no
    ''' field keep the value they have.
    ''' </summary>
    Public Sub InitializeModelFields(ByVal aModelInfo As Dictionary(Of String, DataRow))
      ' A Nothing dictionary is treated as having no model info and changes no row.
      If aModelInfo Is Nothing Then Return
      For Each lMapping As ModelMappingRow In Me.ModelMapping
        Dim lRow As DataRow = Nothing
        ' Mapping rows whose LogicalID has no entry in the dictionary keep their Value.
        If Not aModelInfo.TryGetValue(lMapping.LogicalID, lRow) Then Continue For
        ' An entry that is not a FieldsRow, or a field whose FieldValue is null, leaves Value
        ' unchanged. Take {"L1" → field with "42", "L2" → a non-field row} and mapping rows L1,
        ' L2, L3: only L1.Value becomes "42".
        Dim lField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = TryCast(lRow, NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow)
        If lField IsNot Nothing AndAlso Not lField.IsFieldValueNull() Then lMapping.Value = lField.FieldValue
      Next
    End Sub

    ' Members of the typed CmdDataSet that the WPF commands use (added by helper wpf2).

    Partial Public Class ModelMappingRow

      ''' <summary>
      ''' Clears the mapped value (the column becomes DBNull).
      ''' </summary>
      Public Sub SetValueNull()
        ' InitializeModelFields only ever assigns non-null field values, so a Value cleared here
        ' stays cleared when the mapped field has no value.
        Me.SetColumnValue("Value", Nothing)
      End Sub

    End Class

    ' Members of the typed CmdDataSet that the WPF commands G-O use (added by helper wpfGO).

    Partial Public Class ModelMappingRow

      ''' <summary>
      ''' The display mask of the mapped register (IEC register resolution), from the column
      ''' "Mask" where the business layer sends one; Nothing otherwise.
      ''' </summary>
      Public ReadOnly Property Mask() As String
        Get
          ' Contains is checked first because indexing a column the table lacks throws. IsNull
          ' then keeps DBNull away from CStr. A "Mask" column holding "0.00" returns "0.00"; a
          ' missing column or DBNull returns Nothing.
          If Not Me.Table.Columns.Contains("Mask") OrElse Me.IsNull("Mask") Then Return Nothing
          Return CStr(Me("Mask"))
        End Get
      End Property

    End Class

  End Class

End Namespace
