Option Strict On

Imports System.Globalization
Imports System.Text

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Device description (model) of a meter: one DD row (SingletonDD), the COSEM objects, their
    ''' attributes and the attribute fields (a field may hold child fields: arrays, structures).
    ''' Attribute names are "DDName.ObjectName.AttributeName", field names continue that path.
    ''' </summary>
    <Serializable()>
    Public Class DeviceDescriptionDataSet
        Inherits DataSet
        Implements IMAPDataSet

#Region " Enums "
        ''' <summary>Parts of a model that a command reads (flags; may be combined).</summary>
        <Flags()>
        Public Enum Subsets As Long
            ''' <summary>
            ''' Each member after None owns one bit of a Long, so subsets combine with Or and are
            ''' tested with And. DDSubset stores the combined number, e.g. Standard Or RMD = 2 + 4 =
            ''' 6.
            ''' </summary>
            None = 0L
            [Default] = 1L << 0
            Standard = 1L << 1
            RMD = 1L << 2
            CU = 1L << 3
            ConfigurationOnly = 1L << 4
            VECTOR_SUBSET = 1L << 5
            ListOfWirelessDevicesFeature = 1L << 6
            ListWirelessDevices = 1L << 7
            E360ParameterDeviceModelFirmwareInfo = 1L << 8
            E360ContinuousReadParameterDependends = 1L << 9
            CurrentHarmonics = 1L << 10
            CurrentHarmonicsUK = 1L << 11
            VoltageHarmonics = 1L << 12
            InterHarmonicsVoltage = 1L << 13
            InterHarmonicsCurrent = 1L << 14
            CRDNHarmonicsUK = 1L << 15
            CRDNInterVoltageHarmonics = 1L << 16
            CRDNInterCurrentHarmonics = 1L << 17
            BillingValues = 1L << 18
            EnergyValues = 1L << 19
            STSTokenIDLog = 1L << 20
            PhasorDiagram2 = 1L << 21
            Log = 1L << 22
            GSMInstall = 1L << 23
            GSMInstallCU = 1L << 24
            DataProfileWPF = 1L << 25
            ActivityCalendar = 1L << 26
            ''' <summary>
            ''' All sets bits 0 through 26 at once: (1 &lt;&lt; 27) - 1 = 134217727, which covers
            ''' exactly the 27 single-bit members above. A member added at bit 27 would fall outside
            ''' All unless this shift is raised to 28.
            ''' </summary>
            All = (1L << 27) - 1L
        End Enum

        Public Enum ModelTypes
            Device = 0
            DeviceModel = 1
            ClientModel = 2
            Standard = 3
            RMD = 4
            DEVICE_TYPE = 5
        End Enum

        Public Enum SourceDataSetTypes
            NotSpecified = 0
            Description = 1
            MCONF = 2
        End Enum

        ''' <summary>
        ''' Only HandleAsDeviceData changes what MergeUnchangedDataSets does: it then also copies
        ''' the source DD row's firmware. None and HandleAsModelData leave the DD row alone.
        ''' </summary>
        Public Enum ModelValidationActions
            None = 0
            HandleAsDeviceData = 1
            HandleAsModelData = 2
        End Enum

        ''' <summary>
        ''' Kept per set in m_ExtendedAttributeWriteAccessDefinitionSupport and carried over by
        ''' Clone; the shown code only stores and returns it.
        ''' </summary>
        Public Enum ExtendedAttributeWriteAccessDefinitionSupports
            None = 0
            ScalerUnitIsEnabledAsDefault = 1
        End Enum
#End Region

        ''' <summary>
        ''' The typed table properties look their tables up in Tables by these names, and each table
        ''' constructor sets its TableName from the same constant, so a rename keeps both sides in
        ''' step. They are also the element names when the set is written as XML.
        ''' </summary>
        Public Const TableDDs As String = "DDs"
        Public Const TableObjects As String = "Objects"
        Public Const TableAttributes As String = "Attributes"
        Public Const TableFields As String = "Fields"

        ''' <summary>
        ''' Not a column of any table, so the schema copy made by DataSet.Clone does not carry it;
        ''' Clone copies it by hand.
        ''' </summary>
        Private m_ExtendedAttributeWriteAccessDefinitionSupport As ExtendedAttributeWriteAccessDefinitionSupports = ExtendedAttributeWriteAccessDefinitionSupports.None

        Public Sub New()
            ' The base constructor sets DataSetName, which is also the root element name when the
            ' set is written to XML.
            MyBase.New("DeviceDescriptionDataSet")
            ' InitClass has to run here: the typed properties Objects, Attributes and Fields cast
            ' Tables entries that exist only after it, and InitRelations reads their columns.
            InitClass()
        End Sub

        Private Sub InitClass()
            ' An empty namespace and the invariant locale make the culture-dependent parts of the
            ' tables (sorting, Select expressions, string comparison) and the XML output behave
            ' the same on every machine.
            Me.Namespace = ""
            Me.Locale = CultureInfo.InvariantCulture
            Me.Tables.Add(New DDsDataTable())
            Me.Tables.Add(New ObjectsDataTable())
            Me.Tables.Add(New AttributesDataTable())
            Me.Tables.Add(New FieldsDataTable())
            ' Relations go last because they refer to columns of the tables added just before.
            InitRelations()
        End Sub

        Private Sub InitRelations()
            ' Each relation is added only when its name is missing, so a second call does not
            ' throw for a duplicate relation name.
            If Not Me.Relations.Contains("Objects_Attributes") Then
                ' createConstraints True adds a foreign key on Attributes.ObjectID. By ADO.NET
                ' default its delete rule cascades, so deleting an object also deletes its
                ' attributes, while a null ObjectID is still allowed.
                Me.Relations.Add(New DataRelation("Objects_Attributes", Objects.Columns("ObjectID"), Attributes.Columns("ObjectID"), True))
            End If
            If Not Me.Relations.Contains("Attributes_Fields") Then
                ' Every field carries its attribute's ID, nested ones included, because
                ' AddFieldsRow copies it from the parent field. This relation therefore returns
                ' all fields of an attribute, which is why AttributesRow.ChildFields filters for
                ' top-level ones.
                Me.Relations.Add(New DataRelation("Attributes_Fields", Attributes.Columns("AttributeID"), Fields.Columns("AttributeID"), True))
            End If
            If Not Me.Relations.Contains("Fields_Fields") Then
                ' Self relation for nesting: a null ParentFieldID marks a top-level field, and the
                ' foreign key makes every non-null ParentFieldID point to an existing FieldID.
                Me.Relations.Add(New DataRelation("Fields_Fields", Fields.Columns("FieldID"), Fields.Columns("ParentFieldID"), True))
            End If
        End Sub

        Public Overrides Function Clone() As DataSet
            ' The base Clone copies tables, columns, constraints and relations but no rows. The
            ' write-access setting lives outside that schema, so it is copied by hand.
            Dim lClone As DeviceDescriptionDataSet = CType(MyBase.Clone(), DeviceDescriptionDataSet)
            ' m_ImageIdentifiers is not copied, so the clone creates its own identifier set on
            ' first access.
            lClone.m_ExtendedAttributeWriteAccessDefinitionSupport = m_ExtendedAttributeWriteAccessDefinitionSupport
            Return lClone
        End Function

        ''' <summary>
        ''' The four typed table properties look their table up by name on each call instead of
        ''' caching it, so they always follow the Tables collection.
        ''' </summary>
        Public ReadOnly Property DDs As DDsDataTable
            Get
                Return CType(Me.Tables(TableDDs), DDsDataTable)
            End Get
        End Property

        Public ReadOnly Property Objects As ObjectsDataTable
            Get
                Return CType(Me.Tables(TableObjects), ObjectsDataTable)
            End Get
        End Property

        Public ReadOnly Property Attributes As AttributesDataTable
            Get
                Return CType(Me.Tables(TableAttributes), AttributesDataTable)
            End Get
        End Property

        Public ReadOnly Property Fields As FieldsDataTable
            Get
                Return CType(Me.Tables(TableFields), FieldsDataTable)
            End Get
        End Property

        ''' <summary>The one DD row of the set; Nothing while the set is empty.</summary>
        Public ReadOnly Property SingletonDD As DDsRow
            Get
                ' Only the first row of DDs counts as the description's DD row; members that use
                ' SingletonDD never consult further rows.
                If DDs.Count = 0 Then Return Nothing
                Return DDs(0)
            End Get
        End Property

        ''' <summary>Whether the program's own information attributes (MAP infos) are kept in the model.</summary>
        Public Property MAPInfosEnabled As Boolean = False

        ''' <summary>
        ''' Resolves model references (logical ID -&gt; model ID) to rows: "ccccc_LLLLLLLLLLLL" is the
        ''' object of class c (0 = any class) with logical name L (hex), ".a" adds the attribute
        ''' with index a, each further ".f" the child field at position f. References that do not
        ''' resolve are left out.
        ''' </summary>
        Public Function GetReferences(ByVal aReferences As IDictionary(Of String, String)) As Dictionary(Of String, DataRow)
            ' Keys are the caller's logical IDs and pass through unchanged. A key whose model ID
            ' gives no row is simply missing from the result, and a Nothing input gives an empty
            ' dictionary rather than Nothing.
            Dim lResult As New Dictionary(Of String, DataRow)
            If aReferences Is Nothing Then Return lResult
            For Each lEntry As KeyValuePair(Of String, String) In aReferences
                Dim lRow As DataRow = GetReferenceRow(lEntry.Value)
                If lRow IsNot Nothing Then lResult(lEntry.Key) = lRow
            Next
            Return lResult
        End Function

        ''' <summary>The row of one model ID (see <see cref="GetReferences"/>); also accepts attribute and field names.</summary>
        Public Function GetReferenceRow(ByVal aModelID As String) As DataRow
            ' Nothing or an empty string has no row.
            If String.IsNullOrEmpty(aModelID) Then Return Nothing
            ' Full names win over the ID syntax. A string that is an existing field name, and
            ' after that an existing attribute name (both compared case-insensitively), is
            ' returned before any parsing happens.
            Dim lByName As DataRow = Fields.FindByFieldName(aModelID)
            If lByName Is Nothing Then lByName = Attributes.FindByAttributeName(aModelID)
            If lByName IsNot Nothing Then Return lByName
            ' The ID is split at every dot, so the object part is all text before the first dot,
            ' and a logical name there has to be in a dot-free form such as 12 hex digits.
            ' Example: "7_0A0B0C0D0E0F.2.1" gives the parts "7_0A0B0C0D0E0F", "2" and "1".
            Dim lParts As String() = aModelID.Split("."c)
            Dim lObject As ObjectsRow = Nothing
            Dim lSeparator As Integer = lParts(0).IndexOf("_"c)
            Dim lClassID As Integer
            ' The object part counts as class and logical name only when an underscore follows at
            ' least one character and the text before it parses as a decimal integer.
            ' "7_0A0B0C0D0E0F" gives class 7 and a name that normalizes to 10.11.12.13.14.15.
            ' Class 0 matches any class in FindByLnAddress.
            If lSeparator > 0 AndAlso Integer.TryParse(lParts(0).Substring(0, lSeparator), NumberStyles.Integer, CultureInfo.InvariantCulture, lClassID) Then
                lObject = Objects.FindByLnAddress(lClassID, lParts(0).Substring(lSeparator + 1), False)
            Else
                ' Without a class prefix, the part is tried first as a logical name in any
                ' accepted form, then as an object name.
                lObject = Objects.FindByObjectLogicalName(lParts(0), False)
                If lObject Is Nothing Then lObject = Objects.FindByObjectName(lParts(0))
            End If
            ' When the ID has no further parts, the object row itself is the result.
            If lObject Is Nothing OrElse lParts.Length = 1 Then Return lObject
            Dim lIndex As Integer
            ' The second part is the COSEM attribute index, not a position: "2" finds the
            ' attribute whose AttributeIndex is 2. A non-numeric part gives Nothing.
            If Not Integer.TryParse(lParts(1), NumberStyles.Integer, CultureInfo.InvariantCulture, lIndex) Then Return Nothing
            Dim lAttribute As AttributesRow = lObject.FindAttributeBy(lIndex, False)
            If lAttribute Is Nothing OrElse lParts.Length = 2 Then Return lAttribute
            ' From the third part on, each number is a position in ChildFields, which is ordered
            ' by FieldIndex, so ".1" takes the second field in that order. Each step descends into
            ' the chosen field's children.
            Dim lChildren As RowList(Of FieldsRow) = lAttribute.ChildFields
            Dim lField As FieldsRow = Nothing
            For i As Integer = 2 To lParts.Length - 1
                If Not Integer.TryParse(lParts(i), NumberStyles.Integer, CultureInfo.InvariantCulture, lIndex) Then Return Nothing
                ' An out-of-range position gives Nothing instead of an exception: with 3 top-level
                ' fields, ".3" or ".-1" fails here.
                If lIndex < 0 OrElse lIndex >= lChildren.Count Then Return Nothing
                lField = lChildren(lIndex)
                lChildren = lField.ChildFields
            Next
            Return lField
        End Function

        Public Property ExtendedAttributeWriteAccessDefinitionSupport As ExtendedAttributeWriteAccessDefinitionSupports
            Get
                Return m_ExtendedAttributeWriteAccessDefinitionSupport
            End Get
            Set(value As ExtendedAttributeWriteAccessDefinitionSupports)
                m_ExtendedAttributeWriteAccessDefinitionSupport = value
            End Set
        End Property

        ''' <summary>
        ''' Takes the field values of <paramref name="aSource"/> into this model where the attribute
        ''' and field names match and this model's field is unchanged. Rows that do not exist here
        ''' are ignored. With <paramref name="aAcceptChanges"/> the taken values count as unchanged
        ''' (device data) afterwards.
        ''' </summary>
        Public Function MergeUnchangedDataSets(ByVal aSource As DeviceDescriptionDataSet,
                                               ByVal aSourceType As SourceDataSetTypes,
                                               ByVal aAcceptChanges As Boolean,
                                               Optional ByVal aValidationAction As ModelValidationActions = ModelValidationActions.None) As Boolean
            ' A Nothing source merges nothing and reports False; no changes are accepted in that
            ' case, even when aAcceptChanges is True.
            If aSource Is Nothing Then Return False
            Dim lMerged As Boolean = False
            ' Fields are matched by name (case-insensitive, first match in this table), not by ID,
            ' so the two sets may number their rows differently. A source field without a name or
            ' without a counterpart here is skipped.
            For Each lSourceField As FieldsRow In aSource.Fields
                If lSourceField.IsFieldNameNull Then Continue For
                Dim lTarget As FieldsRow = Me.Fields.FindByFieldName(lSourceField.FieldName)
                If lTarget Is Nothing Then Continue For
                ' AndAlso binds tighter than OrElse. A Modified target is always kept as it is,
                ' and an Added target is kept only when aAcceptChanges is False. Unchanged
                ' targets, and Added ones when aAcceptChanges is True, take the source value, so
                ' edits made here are not overwritten.
                If lTarget.RowState = DataRowState.Modified OrElse lTarget.RowState = DataRowState.Added AndAlso Not aAcceptChanges Then Continue For
                ' The value is written only when it differs, so equal fields stay Unchanged
                ' instead of turning Modified. Two nulls compare equal because both cells hold
                ' DBNull.Value. Only these writes make the result True.
                If Not Object.Equals(lTarget("FieldValue"), lSourceField("FieldValue")) Then
                    lTarget("FieldValue") = lSourceField("FieldValue")
                    lMerged = True
                End If
            Next
            ' Value expressions are taken from every named source attribute that has one, whatever
            ' the target's row state. They do not count towards the return value.
            For Each lSourceAttr As AttributesRow In aSource.Attributes
                If lSourceAttr.IsAttributeNameNull Then Continue For
                Dim lTarget As AttributesRow = Me.Attributes.FindByAttributeName(lSourceAttr.AttributeName)
                If lTarget IsNot Nothing AndAlso Not lSourceAttr.IsAttributeValueExpressionNull Then
                    lTarget.AttributeValueExpression = lSourceAttr.AttributeValueExpression
                End If
            Next
            ' Firmware is carried over only for HandleAsDeviceData, only when both sets have a DD
            ' row, and only when the source firmware is not null.
            If aValidationAction = ModelValidationActions.HandleAsDeviceData AndAlso SingletonDD IsNot Nothing AndAlso aSource.SingletonDD IsNot Nothing Then
                If Not aSource.SingletonDD.IsDDFirmwareNull Then SingletonDD.DDFirmware = aSource.SingletonDD.DDFirmware
            End If
            ' AcceptChanges runs on the whole set. Every pending change of this model then becomes
            ' the Unchanged state, including edits made before the merge and the values just
            ' taken.
            If aAcceptChanges Then Me.AcceptChanges()
            Return lMerged
        End Function

#Region " IMAPDataSet "
        Public ReadOnly Property DataSchemaVersion As Integer Implements IMAPDataSet.DataSchemaVersion
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property DefaultPersistenceLocation As String Implements IMAPDataSet.DefaultPersistenceLocation
            Get
                Return NORLANIA.General.Common.AppDataPath.VersionedLocalUserApplicationData
            End Get
        End Property

        Public ReadOnly Property DefaultPersistenceName As String Implements IMAPDataSet.DefaultPersistenceName
            Get
                ' The file name follows the DD row's name, e.g. DDName "MeterA" gives
                ' "MeterA.xml". Without a DD row or a name, the fixed default is used.
                If SingletonDD IsNot Nothing AndAlso Not SingletonDD.IsDDNameNull Then Return SingletonDD.DDName & ".xml"
                Return "DeviceDescription.xml"
            End Get
        End Property
#End Region

#Region " DDs "
        ''' <summary>
        ''' The columns are created in the constructor, so every instance has the same schema,
        ''' including those made by CreateInstance during cloning.
        ''' </summary>
        Public Class DDsDataTable
            Inherits TypedTableBase(Of DDsRow)

            Public Sub New()
                MyBase.New()
                TableName = TableDDs
                Dim lId As DataColumn = Columns.Add("DDID", GetType(Integer))
                ' Auto-increment from 1 with the default step of 1 gives the IDs 1, 2, 3 and so
                ' on; the column may not be null.
                lId.AutoIncrement = True : lId.AutoIncrementSeed = 1 : lId.AllowDBNull = False
                Columns.Add("DDName", GetType(String))
                Columns.Add("DDModelID", GetType(String))
                Columns.Add("DDFirmware", GetType(String))
                Columns.Add("DDDeviceID", GetType(String))
                Columns.Add("Status", GetType(Integer))
                Columns.Add("DDCalendar", GetType(String))
                Columns.Add("DDSubset", GetType(Long))
                Columns.Add("DDCmdApi", GetType(String))
                ' isPrimaryKey True makes DDID the table's primary key, which Rows.Find in
                ' FindByDDID needs.
                Constraints.Add(New UniqueConstraint(TableName & "Key", lId, True))
            End Sub

            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As DDsRow
                Get
                    Return CType(Rows(aIndex), DDsRow)
                End Get
            End Property

            ''' <summary>
            ''' Nothing arguments leave their column null. aStatus and aSubset are converted with
            ''' the invariant culture, so a string "3" works, while a value that cannot be converted
            ''' throws before the row is added.
            ''' </summary>
            Public Function AddDDsRow(ByVal aDDName As String, ByVal aModelID As String, ByVal aFirmware As String,
                                      ByVal aDeviceID As String, ByVal aStatus As Object, ByVal aCalendar As Object,
                                      ByVal aSubset As Object) As DDsRow
                Dim lRow As DDsRow = CType(NewRow(), DDsRow)
                If aDDName IsNot Nothing Then lRow.DDName = aDDName
                If aModelID IsNot Nothing Then lRow.DDModelID = aModelID
                If aFirmware IsNot Nothing Then lRow.DDFirmware = aFirmware
                If aDeviceID IsNot Nothing Then lRow.DDDeviceID = aDeviceID
                If aStatus IsNot Nothing Then lRow("Status") = Convert.ToInt32(aStatus, CultureInfo.InvariantCulture)
                ' TryCast turns a non-Calendar object into Nothing, which leaves DDCalendar null;
                ' that reads back as a Gregorian calendar.
                If aCalendar IsNot Nothing Then lRow.DDCalendarObject = TryCast(aCalendar, Calendar)
                If aSubset IsNot Nothing Then lRow("DDSubset") = Convert.ToInt64(aSubset, CultureInfo.InvariantCulture)
                ' The row is added only after all values are set, so the table's constraints see
                ' the complete row.
                Rows.Add(lRow)
                Return lRow
            End Function

            Public Function FindByDDID(ByVal aDDID As Integer) As DDsRow
                Return CType(Rows.Find(aDDID), DDsRow)
            End Function

            ''' <summary>
            ''' These overrides make NewRow create DDsRow instances and let table cloning create a
            ''' DDsDataTable; the typed casts elsewhere depend on both.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New DDsRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(DDsRow)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New DDsDataTable()
            End Function
        End Class

        Public Class DDsRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property DDID As Integer
                Get
                    Return CInt(Me("DDID"))
                End Get
            End Property
            Public Property DDName As String
                Get
                    ' GetString maps a null cell to Nothing, so the getters of text columns never
                    ' throw; the Is...Null functions tell a null apart from a stored value.
                    Return GetString(Me, "DDName")
                End Get
                Set(value As String)
                    Me("DDName") = value
                End Set
            End Property
            Public Function IsDDNameNull() As Boolean
                Return IsNull("DDName")
            End Function
            Public Property DDModelID As String
                Get
                    Return GetString(Me, "DDModelID")
                End Get
                Set(value As String)
                    Me("DDModelID") = value
                End Set
            End Property
            Public Function IsDDModelIDNull() As Boolean
                Return IsNull("DDModelID")
            End Function
            Public Property DDFirmware As String
                Get
                    Return GetString(Me, "DDFirmware")
                End Get
                Set(value As String)
                    Me("DDFirmware") = value
                End Set
            End Property
            Public Function IsDDFirmwareNull() As Boolean
                Return IsNull("DDFirmware")
            End Function
            Public Property DDDeviceID As String
                Get
                    Return GetString(Me, "DDDeviceID")
                End Get
                Set(value As String)
                    Me("DDDeviceID") = value
                End Set
            End Property
            Public Property DDCmdApi As String
                Get
                    Return GetString(Me, "DDCmdApi")
                End Get
                Set(value As String)
                    Me("DDCmdApi") = value
                End Set
            End Property

            ''' <summary>Status word of the description (see <see cref="DeviceDescriptionStatus"/>).</summary>
            Public Property Status As Integer
                Get
                    ' Unlike most getters, this one does not map null to a default: CInt of DBNull
                    ' throws, so callers test IsStatusNull first.
                    Return CInt(Me("Status"))
                End Get
                Set(value As Integer)
                    Me("Status") = value
                End Set
            End Property
            Public Function IsStatusNull() As Boolean
                Return IsNull("Status")
            End Function
            Public Sub SetStatusNull()
                Me("Status") = DBNull.Value
            End Sub
            Public ReadOnly Property StatusValue As DeviceDescriptionStatus
                Get
                    ' Creates a new DeviceDescriptionStatus around this row on every read.
                    Return New DeviceDescriptionStatus(Me)
                End Get
            End Property

            ''' <summary>The calendar the device counts its dates in (stored by type name).</summary>
            Public Property DDCalendarObject As Calendar
                Get
                    ' Each read builds a new calendar instance, so changes made to a returned
                    ' calendar are not kept.
                    If IsNull("DDCalendar") Then Return New GregorianCalendar()
                    ' The stored text is a full type name, looked up only in the assembly that
                    ' defines Calendar, e.g. "System.Globalization.JapaneseCalendar". A name from
                    ' another assembly, an unknown name, or a type that is not a Calendar falls
                    ' back to Gregorian.
                    Dim lType As Type = GetType(Calendar).Assembly.GetType(CStr(Me("DDCalendar")), False)
                    If lType Is Nothing OrElse Not GetType(Calendar).IsAssignableFrom(lType) Then Return New GregorianCalendar()
                    Return CType(Activator.CreateInstance(lType), Calendar)
                End Get
                Set(value As Calendar)
                    If value Is Nothing Then
                        Me("DDCalendar") = DBNull.Value
                    Else
                        ' Only the type name is stored, not the settings of the instance.
                        Me("DDCalendar") = value.GetType().FullName
                    End If
                End Set
            End Property

            Public Property DDSubset As Long
                Get
                    ' A null value reads as 0, which is Subsets.None.
                    If IsNull("DDSubset") Then Return 0L
                    Return CLng(Me("DDSubset"))
                End Get
                Set(value As Long)
                    Me("DDSubset") = value
                End Set
            End Property
            ''' <summary>The field holding the device's (proprietary) configuration ID, found by the field name "...ConfigId"; Nothing without one.</summary>
            Public ReadOnly Property ProprietaryConfigIdField As FieldsRow
                Get
                    ' Nothing when the row is not in a DeviceDescriptionDataSet.
                    Dim lSet As DeviceDescriptionDataSet = TryCast(Table.DataSet, DeviceDescriptionDataSet)
                    If lSet Is Nothing Then Return Nothing
                    ' Linear scan over all fields in table order. The first live field whose name
                    ' ends with ConfigId in any case wins, e.g. "DD.Setup.2.configid".
                    For Each lField As FieldsRow In lSet.Fields
                        If lField.RowState <> DataRowState.Deleted AndAlso Not lField.IsFieldNameNull AndAlso
                           lField.FieldName.EndsWith("ConfigId", StringComparison.OrdinalIgnoreCase) Then Return lField
                    Next
                    Return Nothing
                End Get
            End Property

            Public ReadOnly Property DDSubsetValue As Subsets
                Get
                    ' Example: a stored 6 gives Standard Or RMD; the cast keeps bits outside All
                    ' as they are.
                    Return CType(DDSubset, Subsets)
                End Get
            End Property
        End Class
#End Region

#Region " Objects "
        Public Class ObjectsDataTable
            Inherits TypedTableBase(Of ObjectsRow)

            ''' <summary>
            ''' Nesting counter of BeginFind/EndFind and the index it guards; the index exists only
            ''' while the counter is above 0.
            ''' </summary>
            Private m_FindDepth As Integer = 0
            Private m_ByLogicalName As Dictionary(Of String, ObjectsRow) = Nothing

            Public Sub New()
                MyBase.New()
                TableName = TableObjects
                Dim lId As DataColumn = Columns.Add("ObjectID", GetType(Integer))
                lId.AutoIncrement = True : lId.AutoIncrementSeed = 1 : lId.AllowDBNull = False
                Columns.Add("ClassID", GetType(Integer))
                Columns.Add("ClassVersion", GetType(Integer))
                Columns.Add("ClassSubtypeID", GetType(Integer))
                Columns.Add("ClassSubtypeVersion", GetType(Integer))
                Columns.Add("ObjectLogicalName", GetType(String))
                Columns.Add("ObjectName", GetType(String))
                Columns.Add("ObjectVisibleName", GetType(String))
                Constraints.Add(New UniqueConstraint(TableName & "Key", lId, True))
            End Sub

            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As ObjectsRow
                Get
                    Return CType(Rows(aIndex), ObjectsRow)
                End Get
            End Property

            ''' <summary>
            ''' The optional class version and subtype values default to 0. aLogicalName is stored
            ''' in whatever form the caller gives; the look-ups normalize it.
            ''' </summary>
            Public Function AddObjectsRow(ByVal aClassID As Integer, ByVal aLogicalName As String, ByVal aObjectName As String,
                                          Optional ByVal aClassVersion As Integer = 0, Optional ByVal aClassSubtypeID As Integer = 0,
                                          Optional ByVal aClassSubtypeVersion As Integer = 0) As ObjectsRow
                Dim lRow As ObjectsRow = CType(NewRow(), ObjectsRow)
                lRow.ClassID = aClassID
                lRow.ClassVersion = aClassVersion
                lRow.ClassSubtypeID = aClassSubtypeID
                lRow.ClassSubtypeVersion = aClassSubtypeVersion
                lRow.ObjectLogicalName = aLogicalName
                lRow.ObjectName = aObjectName
                Rows.Add(lRow)
                Return lRow
            End Function

            Public Function FindByObjectID(ByVal aObjectID As Integer) As ObjectsRow
                Return CType(Rows.Find(aObjectID), ObjectsRow)
            End Function

            ''' <summary>Starts a series of look-ups by logical name (an index is kept until the last End call).</summary>
            Public Sub BeginFind()
                ' Only the outermost BeginFind builds the index, and nested calls only raise the
                ' counter. Nested look-up series therefore share one index, which is dropped when
                ' the outermost EndFind brings the counter back to 0.
                m_FindDepth += 1
                If m_FindDepth = 1 Then
                    m_ByLogicalName = New Dictionary(Of String, ObjectsRow)(StringComparer.OrdinalIgnoreCase)
                    For Each lRow As ObjectsRow In Me
                        If lRow.RowState = DataRowState.Deleted OrElse lRow.IsObjectLogicalNameNull Then Continue For
                        ' Keys are normalized names, so rows written in hex, OBIS or dotted form
                        ' share one key. For duplicates the first row in table order stays, which
                        ' matches the linear search.
                        Dim lKey As String = NormalizeLogicalName(lRow.ObjectLogicalName)
                        If Not m_ByLogicalName.ContainsKey(lKey) Then m_ByLogicalName.Add(lKey, lRow)
                    Next
                End If
            End Sub
            Public Sub EndFind()
                ' The guard keeps an unmatched EndFind from driving the counter negative. The
                ' index is built only in BeginFind, so rows added after it are not in the index.
                If m_FindDepth > 0 Then m_FindDepth -= 1
                If m_FindDepth = 0 Then m_ByLogicalName = Nothing
            End Sub
            Public Sub BeginFindByObjectLogicalName()
                BeginFind()
            End Sub
            Public Sub EndFindByObjectLogicalName()
                EndFind()
            End Sub

            ''' <summary>
            ''' Logical names compare in the dotted decimal form "a.b.c.d.e.f"; a 12 digit hex
            ''' form ("0100010800FF") and the OBIS form ("1-0:1.8.0*255") are accepted too.
            ''' </summary>
            Public Shared Function NormalizeLogicalName(ByVal aLogicalName As String) As String
                ' Nothing normalizes to the empty string.
                If aLogicalName Is Nothing Then Return String.Empty
                Dim lName As String = aLogicalName.Trim()
                ' Exactly 12 hex digits are read as six bytes: "0A0B0C0D0E0F" gives
                ' "10.11.12.13.14.15". A 12-digit decimal string also matches this pattern and is
                ' read as hex.
                If lName.Length = 12 AndAlso System.Text.RegularExpressions.Regex.IsMatch(lName, "^[0-9A-Fa-f]{12}$") Then
                    Dim lParts(5) As String
                    For i As Integer = 0 To 5
                        lParts(i) = Convert.ToInt32(lName.Substring(i * 2, 2), 16).ToString(CultureInfo.InvariantCulture)
                    Next
                    Return String.Join(".", lParts)
                End If
                ' Any of the characters . - : * & separates the groups, and empty groups are
                ' dropped, so "1-0:2.8.0*255" and "1.0.2.8.0.255" both give six numbers. Each
                ' number is printed again without leading zeros, so "01" becomes "1".
                Dim lSplit As String() = lName.Split(New Char() {"."c, "-"c, ":"c, "*"c, "&"c}, StringSplitOptions.RemoveEmptyEntries)
                If lSplit.Length = 6 Then
                    Dim lOk As Boolean = True
                    For i As Integer = 0 To 5
                        Dim lValue As Integer
                        If Integer.TryParse(lSplit(i), NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then
                            lSplit(i) = lValue.ToString(CultureInfo.InvariantCulture)
                        Else
                            lOk = False
                        End If
                    Next
                    ' A group that is not an integer leaves the form unrecognised. Then, as for
                    ' any other count of groups, the trimmed name is only upper-cased, so "clock"
                    ' and "Clock" still compare equal.
                    If lOk Then Return String.Join(".", lSplit)
                End If
                Return lName.ToUpperInvariant()
            End Function

            Public Function FindByObjectLogicalName(ByVal aLogicalName As String, Optional ByVal aThrowIfMissing As Boolean = False) As ObjectsRow
                Dim lKey As String = NormalizeLogicalName(aLogicalName)
                Dim lResult As ObjectsRow = Nothing
                If m_ByLogicalName IsNot Nothing Then
                    m_ByLogicalName.TryGetValue(lKey, lResult)
                    ' An index hit is dropped when the row has since been removed from its table
                    ' (Detached).
                    If lResult IsNot Nothing AndAlso lResult.RowState = DataRowState.Detached Then lResult = Nothing
                Else
                    ' Without an index, every row's name is normalized again on each call.
                    For Each lRow As ObjectsRow In Me
                        If lRow.RowState = DataRowState.Deleted OrElse lRow.IsObjectLogicalNameNull Then Continue For
                        If String.Equals(NormalizeLogicalName(lRow.ObjectLogicalName), lKey, StringComparison.OrdinalIgnoreCase) Then
                            lResult = lRow
                            Exit For
                        End If
                    Next
                End If
                ' The caller decides whether a miss is an error; the message shows the name as
                ' given, not normalized.
                If lResult Is Nothing AndAlso aThrowIfMissing Then
                    Throw New KeyNotFoundException(String.Format(CultureInfo.InvariantCulture, "Object '{0}' not found in the device description.", aLogicalName))
                End If
                Return lResult
            End Function

            ''' <summary>Object by class ID and logical name (the logical name address of DLMS).</summary>
            Public Function FindByLnAddress(ByVal aClassID As Integer, ByVal aLogicalName As String, Optional ByVal aThrowIfMissing As Boolean = False) As ObjectsRow
                ' No index is used here; each call scans all live rows.
                Dim lKey As String = NormalizeLogicalName(aLogicalName)
                For Each lRow As ObjectsRow In Me
                    If lRow.RowState = DataRowState.Deleted OrElse lRow.IsObjectLogicalNameNull Then Continue For
                    ' Class 0 acts as a wildcard, so 0 with a name finds the first object of that
                    ' name in any class.
                    If (aClassID = 0 OrElse lRow.ClassID = aClassID) AndAlso String.Equals(NormalizeLogicalName(lRow.ObjectLogicalName), lKey, StringComparison.OrdinalIgnoreCase) Then
                        Return lRow
                    End If
                Next
                If aThrowIfMissing Then
                    Throw New KeyNotFoundException(String.Format(CultureInfo.InvariantCulture, "Object {0}/{1} not found in the device description.", aClassID, aLogicalName))
                End If
                Return Nothing
            End Function

            ''' <summary>First object of the class.</summary>
            Public Function FindByClassID(ByVal aClassID As Integer, Optional ByVal aThrowIfMissing As Boolean = False) As ObjectsRow
                For Each lRow As ObjectsRow In Me
                    ' Returns the first live object of the class in table order.
                    If lRow.RowState <> DataRowState.Deleted AndAlso lRow.ClassID = aClassID Then Return lRow
                Next
                If aThrowIfMissing Then Throw New KeyNotFoundException("Class " & aClassID.ToString(CultureInfo.InvariantCulture) & " not found in the device description.")
                Return Nothing
            End Function

            Public Function FindByObjectName(ByVal aObjectName As String) As ObjectsRow
                For Each lRow As ObjectsRow In Me
                    ' Full-name match, case-insensitive. A Nothing name matches a row whose
                    ' ObjectName is null, since GetString gives Nothing and String.Equals of two
                    ' Nothings is True.
                    If lRow.RowState <> DataRowState.Deleted AndAlso String.Equals(lRow.ObjectName, aObjectName, StringComparison.OrdinalIgnoreCase) Then Return lRow
                Next
                Return Nothing
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New ObjectsRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(ObjectsRow)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New ObjectsDataTable()
            End Function
        End Class

        Public Class ObjectsRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property ObjectID As Integer
                Get
                    Return CInt(Me("ObjectID"))
                End Get
            End Property
            Public Property ClassID As Integer
                Get
                    ' GetInt maps null to 0, so an object without a class reads as class 0.
                    Return GetInt(Me, "ClassID")
                End Get
                Set(value As Integer)
                    Me("ClassID") = value
                End Set
            End Property
            Public Property ClassVersion As Integer
                Get
                    Return GetInt(Me, "ClassVersion")
                End Get
                Set(value As Integer)
                    Me("ClassVersion") = value
                End Set
            End Property
            Public Property ClassSubtypeID As Integer
                Get
                    Return GetInt(Me, "ClassSubtypeID")
                End Get
                Set(value As Integer)
                    Me("ClassSubtypeID") = value
                End Set
            End Property
            Public Property ClassSubtypeVersion As Integer
                Get
                    Return GetInt(Me, "ClassSubtypeVersion")
                End Get
                Set(value As Integer)
                    Me("ClassSubtypeVersion") = value
                End Set
            End Property
            Public Property ObjectLogicalName As String
                Get
                    Return GetString(Me, "ObjectLogicalName")
                End Get
                Set(value As String)
                    Me("ObjectLogicalName") = value
                End Set
            End Property
            Public Function IsObjectLogicalNameNull() As Boolean
                Return IsNull("ObjectLogicalName")
            End Function
            Public Property ObjectName As String
                Get
                    Return GetString(Me, "ObjectName")
                End Get
                Set(value As String)
                    Me("ObjectName") = value
                End Set
            End Property
            Public Property ObjectVisibleName As String
                Get
                    ' Falls back to ObjectName when no visible name is stored.
                    If IsNull("ObjectVisibleName") Then Return ObjectName
                    Return CStr(Me("ObjectVisibleName"))
                End Get
                Set(value As String)
                    Me("ObjectVisibleName") = value
                End Set
            End Property

            ''' <summary>The attributes of the object, ordered by attribute index.</summary>
            Public ReadOnly Property ChildAttributes As RowList(Of AttributesRow)
                Get
                    ' The rows are sorted by AttributeIndex on every read, so the list follows
                    ' COSEM order whatever the insertion order; negative indexes come before 1.
                    Dim lRows As AttributesRow() = CType(GetChildRows("Objects_Attributes"), AttributesRow())
                    Array.Sort(lRows, Function(a, b) a.AttributeIndex.CompareTo(b.AttributeIndex))
                    Return New RowList(Of AttributesRow)(lRows)
                End Get
            End Property
            Public Function GetAttributesRows() As AttributesRow()
                ' The RowList becomes an array through its widening operator.
                Return ChildAttributes
            End Function

            ''' <summary>The attribute with the COSEM attribute index (negative indexes are model-specific).</summary>
            Public Function FindAttributeBy(ByVal aAttributeIndex As Integer, Optional ByVal aThrowIfMissing As Boolean = False, Optional ByVal aIncludeDeleted As Boolean = False) As AttributesRow
                ' Returns the first child with the index; unlike ChildAttributes, this needs no
                ' sort.
                For Each lRow As AttributesRow In GetChildRows("Objects_Attributes")
                    If lRow.AttributeIndex = aAttributeIndex Then Return lRow
                Next
                If aThrowIfMissing Then
                    Throw New KeyNotFoundException(String.Format(CultureInfo.InvariantCulture, "Attribute {0} of '{1}' not found.", aAttributeIndex, ObjectName))
                End If
                Return Nothing
            End Function
        End Class
#End Region

#Region " Attributes "
        Public Class AttributesDataTable
            Inherits TypedTableBase(Of AttributesRow)

            Public Sub New()
                MyBase.New()
                TableName = TableAttributes
                Dim lId As DataColumn = Columns.Add("AttributeID", GetType(Integer))
                lId.AutoIncrement = True : lId.AutoIncrementSeed = 1 : lId.AllowDBNull = False
                Columns.Add("ObjectID", GetType(Integer))
                Columns.Add("AttributeIndex", GetType(Integer))
                Columns.Add("AttributeName", GetType(String))
                Columns.Add("AttributeLocalName", GetType(String))
                Columns.Add("AttributeValueExpression", GetType(String))
                Columns.Add("AccessRight", GetType(String))
                Columns.Add("AttributeAccessSelector", GetType(String))
                Columns.Add("Selected", GetType(Boolean))
                Constraints.Add(New UniqueConstraint(TableName & "Key", lId, True))
            End Sub

            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As AttributesRow
                Get
                    Return CType(Rows(aIndex), AttributesRow)
                End Get
            End Property

            Public Function AddAttributesRow(ByVal aParentObject As ObjectsRow, ByVal aAttributeIndex As Integer, ByVal aAttributeName As String,
                                             Optional ByVal aLocalName As String = Nothing) As AttributesRow
                Dim lRow As AttributesRow = CType(NewRow(), AttributesRow)
                ' A Nothing parent leaves ObjectID null, which the foreign key allows; such an
                ' attribute has no ParentObject.
                If aParentObject IsNot Nothing Then lRow("ObjectID") = aParentObject.ObjectID
                lRow.AttributeIndex = aAttributeIndex
                lRow.AttributeName = aAttributeName
                If aLocalName IsNot Nothing Then lRow.AttributeLocalName = aLocalName
                Rows.Add(lRow)
                Return lRow
            End Function

            Public Function FindByAttributeID(ByVal aAttributeID As Integer) As AttributesRow
                Return CType(Rows.Find(aAttributeID), AttributesRow)
            End Function

            ''' <summary>Attribute by its full name, e.g. "DD.Clock.time".</summary>
            Public Function FindByAttributeName(ByVal aAttributeName As String) As AttributesRow
                ' The BeginFindByAttribute index is tried first. A name it lacks, because the
                ' attribute was added later or the indexed row is gone, falls through to the
                ' case-insensitive linear search, which returns the first live row in table order.
                Dim lIndexed As AttributesRow = FindIndexed(aAttributeName)
                If lIndexed IsNot Nothing Then Return lIndexed
                For Each lRow As AttributesRow In Me
                    If lRow.RowState <> DataRowState.Deleted AndAlso String.Equals(lRow.AttributeName, aAttributeName, StringComparison.OrdinalIgnoreCase) Then Return lRow
                Next
                Return Nothing
            End Function

            ''' <summary>The first error text of the attribute, its fields and their child fields (Nothing if none, as the callers test).</summary>
            Public Shared Function GetFirstError(ByVal aRow As DataRow) As String
                If aRow Is Nothing Then Return Nothing
                ' A row's own error comes before any error on its fields.
                If aRow.HasErrors Then Return FirstErrorOf(aRow)
                Dim lAttr As AttributesRow = TryCast(aRow, AttributesRow)
                If lAttr IsNot Nothing Then
                    ' For an attribute, the top-level fields are visited in FieldIndex order and
                    ' each is searched depth first, so an error on field 0 or any of its children
                    ' wins over one on field 1.
                    For Each lField As FieldsRow In lAttr.ChildFields
                        Dim lText As String = GetFirstError(lField)
                        If Not String.IsNullOrEmpty(lText) Then Return lText
                    Next
                End If
                ' For a field, the same depth-first walk runs over its children; rows of other
                ' types stop after their own error.
                Dim lFieldRow As FieldsRow = TryCast(aRow, FieldsRow)
                If lFieldRow IsNot Nothing Then
                    For Each lChild As FieldsRow In lFieldRow.ChildFields
                        Dim lText As String = GetFirstError(lChild)
                        If Not String.IsNullOrEmpty(lText) Then Return lText
                    Next
                End If
                ' Nothing, not an empty string, means that no error was found.
                Return Nothing
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New AttributesRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(AttributesRow)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New AttributesDataTable()
            End Function
        End Class

        Public Class AttributesRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property AttributeID As Integer
                Get
                    Return CInt(Me("AttributeID"))
                End Get
            End Property
            Public Property AttributeIndex As Integer
                Get
                    Return GetInt(Me, "AttributeIndex")
                End Get
                Set(value As Integer)
                    Me("AttributeIndex") = value
                End Set
            End Property
            Public Property AttributeName As String
                Get
                    Return GetString(Me, "AttributeName")
                End Get
                Set(value As String)
                    Me("AttributeName") = value
                End Set
            End Property
            Public Function IsAttributeNameNull() As Boolean
                Return IsNull("AttributeName")
            End Function
            Public Property AttributeLocalName As String
                Get
                    Return GetString(Me, "AttributeLocalName")
                End Get
                Set(value As String)
                    Me("AttributeLocalName") = value
                End Set
            End Property
            Public Property AttributeValueExpression As String
                Get
                    Return GetString(Me, "AttributeValueExpression")
                End Get
                Set(value As String)
                    Me("AttributeValueExpression") = value
                End Set
            End Property
            Public Function IsAttributeValueExpressionNull() As Boolean
                Return IsNull("AttributeValueExpression")
            End Function
            Public Property AccessRight As String
                Get
                    Return GetString(Me, "AccessRight")
                End Get
                Set(value As String)
                    Me("AccessRight") = value
                End Set
            End Property

            ''' <summary>Selective access selector of the next read (1 = range, 2 = entry); null = whole attribute.</summary>
            Public Property AttributeAccessSelector As String
                Get
                    Return GetString(Me, "AttributeAccessSelector")
                End Get
                Set(value As String)
                    ' Nothing is stored as DBNull, so IsAttributeAccessSelectorNull reports it;
                    ' any other text is kept as given, e.g. "1" or "2".
                    Me("AttributeAccessSelector") = If(value Is Nothing, CObj(DBNull.Value), value)
                End Set
            End Property
            Public Function IsAttributeAccessSelectorNull() As Boolean
                Return IsNull("AttributeAccessSelector")
            End Function
            Public Sub SetAttributeAccessSelectorNull()
                Me("AttributeAccessSelector") = DBNull.Value
            End Sub

            ''' <summary>Whether the attribute takes part in the next read or write.</summary>
            Public Property Selected As Boolean
                Get
                    ' A null flag reads as not selected.
                    If IsNull("Selected") Then Return False
                    Return CBool(Me("Selected"))
                End Get
                Set(value As Boolean)
                    Me("Selected") = value
                End Set
            End Property

            Public Property ParentObject As ObjectsRow
                Get
                    Return CType(GetParentRow("Objects_Attributes"), ObjectsRow)
                End Get
                Set(value As ObjectsRow)
                    ' Setting goes through the relation, which writes the parent's ObjectID into
                    ' this row; Nothing clears it.
                    SetParentRow(value, Table.DataSet.Relations("Objects_Attributes"))
                End Set
            End Property

            ''' <summary>The top-level fields of the attribute, ordered by field index.</summary>
            Public ReadOnly Property ChildFields As RowList(Of FieldsRow)
                Get
                    Dim lList As New List(Of FieldsRow)
                    ' The relation also returns nested fields, because they carry the attribute's
                    ' ID too, so only fields without a ParentFieldID are kept before sorting by
                    ' FieldIndex.
                    For Each lRow As FieldsRow In GetChildRows("Attributes_Fields")
                        If lRow.IsParentFieldIDNull Then lList.Add(lRow)
                    Next
                    lList.Sort(Function(a, b) a.FieldIndex.CompareTo(b.FieldIndex))
                    Return New RowList(Of FieldsRow)(lList)
                End Get
            End Property

            ''' <summary>True when the attribute or one of its fields carries a row error.</summary>
            Public ReadOnly Property HasOwnOrChildErrors As Boolean
                Get
                    Return Not String.IsNullOrEmpty(AttributesDataTable.GetFirstError(Me)) OrElse HasErrors
                End Get
            End Property
        End Class
#End Region

#Region " Fields "
        Public Class FieldsDataTable
            Inherits TypedTableBase(Of FieldsRow)

            Public Sub New()
                MyBase.New()
                TableName = TableFields
                Dim lId As DataColumn = Columns.Add("FieldID", GetType(Integer))
                lId.AutoIncrement = True : lId.AutoIncrementSeed = 1 : lId.AllowDBNull = False
                Columns.Add("AttributeID", GetType(Integer))
                Columns.Add("ParentFieldID", GetType(Integer))
                Columns.Add("FieldIndex", GetType(Integer))
                Columns.Add("FieldName", GetType(String))
                Columns.Add("FieldType", GetType(Integer))
                Columns.Add("FieldValue", GetType(String))
                Columns.Add("FieldUnit", GetType(String))
                Columns.Add("FieldMultiplicator", GetType(Double))
                Columns.Add("FieldHasDynamicType", GetType(Boolean))
                Constraints.Add(New UniqueConstraint(TableName & "Key", lId, True))
            End Sub

            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As FieldsRow
                Get
                    Return CType(Rows(aIndex), FieldsRow)
                End Get
            End Property

            ''' <summary>Adds a field; <paramref name="aParentField"/> Nothing = a top-level field of the attribute.</summary>
            Public Function AddFieldsRow(ByVal aAttribute As AttributesRow, ByVal aParentField As FieldsRow, ByVal aFieldIndex As Integer,
                                         ByVal aFieldName As String, ByVal aFieldType As CosemTypes.CosemDataTypes, ByVal aFieldValue As String) As FieldsRow
                Dim lRow As FieldsRow = CType(NewRow(), FieldsRow)
                ' For a nested field the attribute may be passed as Nothing: the attribute ID is
                ' then taken from the parent field, so every field of an attribute carries its
                ' AttributeID at any depth.
                If aAttribute IsNot Nothing Then lRow("AttributeID") = aAttribute.AttributeID
                If aParentField IsNot Nothing Then
                    ' The parent has to be in the table already, since its auto-increment FieldID
                    ' is read here.
                    lRow("ParentFieldID") = aParentField.FieldID
                    If aAttribute Is Nothing AndAlso Not aParentField.IsNull("AttributeID") Then lRow("AttributeID") = aParentField("AttributeID")
                End If
                ' The caller picks the index; siblings are not renumbered here, and ChildFields
                ' orders them by this value.
                lRow.FieldIndex = aFieldIndex
                lRow.FieldName = aFieldName
                lRow.FieldType = CInt(aFieldType)
                If aFieldValue IsNot Nothing Then lRow.FieldValue = aFieldValue
                ' The dynamic-type flag is always set, so FieldHasDynamicType never throws for
                ' rows made here.
                lRow.FieldHasDynamicType = False
                Rows.Add(lRow)
                Return lRow
            End Function

            Public Function FindByFieldID(ByVal aFieldID As Integer) As FieldsRow
                Return CType(Rows.Find(aFieldID), FieldsRow)
            End Function

            Public Function FindByFieldName(ByVal aFieldName As String) As FieldsRow
                ' Returns the first live field in table order, case-insensitive. Copies made by
                ' AddAttributeListCopy share their names with the source, so this returns the
                ' earliest one; FindByFieldNameOf works around that.
                For Each lRow As FieldsRow In Me
                    If lRow.RowState <> DataRowState.Deleted AndAlso String.Equals(lRow.FieldName, aFieldName, StringComparison.OrdinalIgnoreCase) Then Return lRow
                Next
                Return Nothing
            End Function

            ''' <summary>
            ''' The parameter field of selective access <paramref name="aSelector"/> of an attribute
            ''' (a profile buffer), named "AttributeName.Selector&lt;n&gt;"; its child fields
            ''' ".FromValue", ".ToValue" ... hold the range.
            ''' </summary>
            Public Function GetSelectorParameterFieldAt(ByVal aAttribute As AttributesRow, ByVal aSelector As Integer) As FieldsRow
                If aAttribute Is Nothing Then Return Nothing
                ' Example: attribute "P.2" and selector 1 look for "P.2.Selector1", first among
                ' the attribute's own fields.
                Return FindByFieldNameOf(aAttribute, aAttribute.AttributeName & ".Selector" & aSelector.ToString(CultureInfo.InvariantCulture))
            End Function

            ''' <summary>
            ''' The field that receives the answer to selective access <paramref name="aSelector"/>
            ''' ("AttributeName.Selector&lt;n&gt;Response"), else the attribute's first field.
            ''' </summary>
            Public Function GetSelectorResponseFieldAt(ByVal aAttribute As AttributesRow, ByVal aSelector As Integer) As FieldsRow
                If aAttribute Is Nothing Then Return Nothing
                ' Example: "P.2.Selector1Response" for selector 1. If it is missing, the
                ' attribute's first top-level field by FieldIndex stands in, and Nothing if the
                ' attribute has no fields.
                Dim lRow As FieldsRow = FindByFieldNameOf(aAttribute, aAttribute.AttributeName & ".Selector" & aSelector.ToString(CultureInfo.InvariantCulture) & "Response")
                If lRow Is Nothing Then
                    Dim lFields As FieldsRow() = aAttribute.ChildFields
                    If lFields.Length > 0 Then lRow = lFields(0)
                End If
                Return lRow
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New FieldsRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(FieldsRow)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New FieldsDataTable()
            End Function
        End Class

        Public Class FieldsRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property FieldID As Integer
                Get
                    Return CInt(Me("FieldID"))
                End Get
            End Property
            Public Function IsParentFieldIDNull() As Boolean
                Return IsNull("ParentFieldID")
            End Function
            Public Property FieldIndex As Integer
                Get
                    Return GetInt(Me, "FieldIndex")
                End Get
                Set(value As Integer)
                    Me("FieldIndex") = value
                End Set
            End Property
            Public Property FieldName As String
                Get
                    Return GetString(Me, "FieldName")
                End Get
                Set(value As String)
                    Me("FieldName") = value
                End Set
            End Property
            Public Function IsFieldNameNull() As Boolean
                Return IsNull("FieldName")
            End Function
            Public Property FieldType As Integer
                Get
                    Return GetInt(Me, "FieldType")
                End Get
                Set(value As Integer)
                    Me("FieldType") = value
                End Set
            End Property
            Public Property FieldTypeValue As CosemTypes.CosemDataTypes
                Get
                    Return CType(FieldType, CosemTypes.CosemDataTypes)
                End Get
                Set(value As CosemTypes.CosemDataTypes)
                    FieldType = CInt(value)
                End Set
            End Property
            ''' <summary>The value as text (numbers invariant, octet strings as hex).</summary>
            Public Property FieldValue As String
                Get
                    Return GetString(Me, "FieldValue")
                End Get
                Set(value As String)
                    Me("FieldValue") = value
                End Set
            End Property
            Public Function IsFieldValueNull() As Boolean
                Return IsNull("FieldValue")
            End Function
            Public Property FieldUnit As String
                Get
                    Return GetString(Me, "FieldUnit")
                End Get
                Set(value As String)
                    Me("FieldUnit") = value
                End Set
            End Property
            Public Property FieldMultiplicator As Double
                Get
                    ' A null value means no scaling and reads as 1.0.
                    If IsNull("FieldMultiplicator") Then Return 1.0
                    Return CDbl(Me("FieldMultiplicator"))
                End Get
                Set(value As Double)
                    Me("FieldMultiplicator") = value
                End Set
            End Property
            Public Property FieldHasDynamicType As Boolean
                Get
                    ' A null value throws StrongTypingException. For rows not made by
                    ' AddFieldsRow, test IsFieldHasDynamicTypeNull first.
                    If IsNull("FieldHasDynamicType") Then Throw New StrongTypingException("The value for column 'FieldHasDynamicType' in table 'Fields' is DBNull.")
                    Return CBool(Me("FieldHasDynamicType"))
                End Get
                Set(value As Boolean)
                    Me("FieldHasDynamicType") = value
                End Set
            End Property
            Public Function IsFieldHasDynamicTypeNull() As Boolean
                Return IsNull("FieldHasDynamicType")
            End Function

            ''' <summary>The attribute the field belongs to (also for child fields).</summary>
            Public ReadOnly Property ParentAttribute As AttributesRow
                Get
                    Dim lRow As AttributesRow = CType(GetParentRow("Attributes_Fields"), AttributesRow)
                    ' A field without an AttributeID finds its attribute by climbing its parent
                    ' fields recursively, up to the first one that has it.
                    If lRow Is Nothing AndAlso ParentField IsNot Nothing Then lRow = ParentField.ParentAttribute
                    Return lRow
                End Get
            End Property
            Public ReadOnly Property ParentField As FieldsRow
                Get
                    Return CType(GetParentRow("Fields_Fields"), FieldsRow)
                End Get
            End Property

            ''' <summary>Elements of an array or structure field, ordered by field index.</summary>
            Public ReadOnly Property ChildFields As RowList(Of FieldsRow)
                Get
                    ' Returns direct children only, sorted by FieldIndex on every read.
                    Dim lRows As FieldsRow() = CType(GetChildRows("Fields_Fields"), FieldsRow())
                    Array.Sort(lRows, Function(a, b) a.FieldIndex.CompareTo(b.FieldIndex))
                    Return New RowList(Of FieldsRow)(lRows)
                End Get
            End Property

            Public ReadOnly Property ChildFieldsCount As Integer
                Get
                    ' Counts the children without sorting them, which is cheaper than
                    ' ChildFields.Count.
                    Return GetChildRows("Fields_Fields").Length
                End Get
            End Property

            ''' <summary>Child field at position <paramref name="aIndex"/> (by field index order).</summary>
            Public ReadOnly Property ChildFieldsItem(ByVal aIndex As Integer) As FieldsRow
                Get
                    ' Builds and sorts the whole list on every call, so a loop over
                    ' ChildFieldsItem(i) sorts once per element.
                    Return ChildFields(aIndex)
                End Get
            End Property

            ''' <summary>The device description the field belongs to.</summary>
            Public ReadOnly Property DDDataSet As DeviceDescriptionDataSet
                Get
                    Return TryCast(Table.DataSet, DeviceDescriptionDataSet)
                End Get
            End Property

            ''' <summary>
            ''' True for an array (or compact array) whose element is a structure of simple fields
            ''' only (e.g. a profile buffer of captured values).
            ''' </summary>
            Public ReadOnly Property GetIsArrayOfStructOfSimpleType As Boolean
                Get
                    ' The field has to satisfy CosemTypes.IsCollection and must not be a structure
                    ' itself.
                    If Not CosemTypes.IsCollection(FieldTypeValue) OrElse FieldTypeValue = CosemTypes.CosemDataTypes.Structure Then Return False
                    Dim lElements As RowList(Of FieldsRow) = ChildFields
                    If lElements.Count = 0 Then Return False
                    ' Only the first element is examined; the other elements are not checked.
                    Dim lStruct As FieldsRow = lElements(0)
                    If lStruct.FieldTypeValue <> CosemTypes.CosemDataTypes.Structure Then Return False
                    For Each lMember As FieldsRow In lStruct.ChildFields
                        If CosemTypes.IsCollection(lMember.FieldTypeValue) Then Return False
                    Next
                    ' An empty structure does not count: the answer needs at least one member, and
                    ' none of the members may be a collection.
                    Return lStruct.ChildFieldsCount > 0
                End Get
            End Property
        End Class
#End Region

        ''' <summary>
        ''' Child rows in order: indexable (Item, default), with Count and Length, and usable
        ''' where an array of rows is expected.
        ''' </summary>
        Public Class RowList(Of TRow As DataRow)
            Inherits ObjectModel.ReadOnlyCollection(Of TRow)

            ''' <summary>
            ''' The list is wrapped, not copied. Each getter builds a fresh list, so the wrapper
            ''' acts as a snapshot for the caller.
            ''' </summary>
            Public Sub New(ByVal aRows As IList(Of TRow))
                MyBase.New(aRows)
            End Sub

            Public ReadOnly Property Length As Integer
                Get
                    Return Count
                End Get
            End Property

            Public Function ToArray() As TRow()
                ' For a Count of 0 the upper bound is -1, which gives an empty array.
                Dim lRows(Count - 1) As TRow
                CopyTo(lRows, 0)
                Return lRows
            End Function

            ''' <summary>
            ''' Widening lets a RowList be assigned where an array is expected, as in
            ''' GetAttributesRows and MergeCurrentValuesRecursive; each conversion copies the rows
            ''' into a new array.
            ''' </summary>
            Public Shared Widening Operator CType(ByVal aList As RowList(Of TRow)) As TRow()
                If aList Is Nothing Then Return Nothing
                Return aList.ToArray()
            End Operator
        End Class

#Region " Helpers "
        Private Shared Function GetString(ByVal aRow As DataRow, ByVal aColumn As String) As String
            Dim lValue As Object = aRow(aColumn)
            ' DBNull becomes Nothing.
            If lValue Is DBNull.Value Then Return Nothing
            Return CStr(lValue)
        End Function

        Private Shared Function GetInt(ByVal aRow As DataRow, ByVal aColumn As String) As Integer
            Dim lValue As Object = aRow(aColumn)
            ' DBNull becomes 0, so the typed getters cannot tell a stored 0 apart from null.
            If lValue Is DBNull.Value Then Return 0
            Return CInt(lValue)
        End Function

        Friend Shared Function FirstErrorOf(ByVal aRow As DataRow) As String
            ' The row-level text comes before column errors; an empty string is returned when
            ' neither is set.
            If Not String.IsNullOrEmpty(aRow.RowError) Then Return aRow.RowError
            For Each lColumn As DataColumn In aRow.GetColumnsInError()
                Dim lText As String = aRow.GetColumnError(lColumn)
                If Not String.IsNullOrEmpty(lText) Then Return lText
            Next
            Return String.Empty
        End Function
#End Region

        ' Members the communication-statistics model uses (added by helper charts).

        ''' <summary>When the value expressions of the description are brought up to date.</summary>
        Public Enum ValueExpressionUpdateModes
            ''' <summary>Not updated (while a description is being built).</summary>
            UpdateSuspended = 0
            ''' <summary>Updated once, when the description is first read from outside.</summary>
            UpdateOnceAtFirstExternalAccess = 1
        End Enum

        ''' <summary>How the description's value expressions are updated.</summary>
        Public Property ValueExpressionUpdateMode As ValueExpressionUpdateModes = ValueExpressionUpdateModes.UpdateOnceAtFirstExternalAccess

        Partial Public Class ObjectsRow

            ''' <summary>The device description the object belongs to.</summary>
            Public ReadOnly Property DDDataSet As DeviceDescriptionDataSet
                Get
                    Return TryCast(Table.DataSet, DeviceDescriptionDataSet)
                End Get
            End Property

            ''' <summary>The DD row of the object's description (a description has one).</summary>
            Public ReadOnly Property ParentDD As DDsRow
                Get
                    ' Nothing when the object is outside a DeviceDescriptionDataSet or the set has
                    ' no DD row.
                    Return If(DDDataSet Is Nothing, Nothing, DDDataSet.SingletonDD)
                End Get
            End Property

        End Class

        Partial Public Class AttributesDataTable

            ''' <summary>The attribute aAttributeIndex of the object named aObjectName (see ObjectsRow.FindAttributeBy).</summary>
            Public Function FindByAttribute(ByVal aObjectName As String, ByVal aAttributeIndex As Integer,
                                            Optional ByVal aThrowIfMissing As Boolean = False, Optional ByVal aIncludeDeleted As Boolean = False) As AttributesRow
                Dim lSet As DeviceDescriptionDataSet = TryCast(DataSet, DeviceDescriptionDataSet)
                ' The object is found by its full name. A missing set or object gives Nothing, or
                ' a KeyNotFoundException when aThrowIfMissing is set.
                Dim lObject As ObjectsRow = If(lSet Is Nothing, Nothing, lSet.Objects.FindByObjectName(aObjectName))
                If lObject IsNot Nothing Then Return lObject.FindAttributeBy(aAttributeIndex, aThrowIfMissing, aIncludeDeleted)
                If aThrowIfMissing Then Throw New KeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, "Object '{0}' not found in the device description.", aObjectName))
                Return Nothing
            End Function

            ''' <summary>
            ''' Adds an attribute with the parts of a full description. This data set keeps the name,
            ''' local name, index, value expression, access right, access selector and selection; the
            ''' other parts (Nothing from every caller) are not held.
            ''' </summary>
            Public Function AddAttributesRow(ByVal aParentObject As ObjectsRow, ByVal aAttributeName As String, ByVal aAttributeLocalName As String,
                                             ByVal aAttributeIndex As Integer, ByVal aAttributeVisibleName As String, ByVal aAttributeDescription As String,
                                             ByVal aAttributeValueExpression As String, ByVal aAccessRight As String, ByVal aAttributeAccessSelector As String,
                                             ByVal aAttributeUnit As String, ByVal aSelected As Boolean, ByVal aStatus As Object,
                                             ByVal aMinimum As Object, ByVal aMaximum As Object, ByVal aDefault As Object,
                                             ByVal aScaler As Object, ByVal aSubset As Object) As AttributesRow
                ' Delegates to the short overload, then sets only the parts that were given.
                ' Selected is always written, so the row never has a null flag.
                Dim lRow As AttributesRow = AddAttributesRow(aParentObject, aAttributeIndex, aAttributeName, aAttributeLocalName)
                If aAttributeValueExpression IsNot Nothing Then lRow.AttributeValueExpression = aAttributeValueExpression
                If aAccessRight IsNot Nothing Then lRow.AccessRight = aAccessRight
                If aAttributeAccessSelector IsNot Nothing Then lRow.AttributeAccessSelector = aAttributeAccessSelector
                lRow.Selected = aSelected
                Return lRow
            End Function

        End Class

        Partial Public Class FieldsDataTable

            ''' <summary>
            ''' Adds a field behind the last child of aParentField (or behind the attribute's last
            ''' top-level field): its index is the number of children already there. This data set
            ''' keeps name, type, value, unit, multiplicator and dynamic-type flag; the local name
            ''' (taken from the name) and the other parts are not held.
            ''' </summary>
            Public Function AddFieldsRow(ByVal aAttribute As AttributesRow, ByVal aParentField As FieldsRow, ByVal aFieldName As String,
                                         ByVal aFieldLocalName As String, ByVal aFieldType As CosemTypes.CosemDataTypes, ByVal aFieldValue As String,
                                         ByVal aFieldUnit As String, ByVal aFieldMultiplicator As Object, ByVal aFieldHasDynamicType As Object,
                                         ByVal aFieldVisibleName As String, ByVal aFieldDescription As String, ByVal aFieldValueExpression As String,
                                         ByVal aStatus As Object) As FieldsRow
                ' The new index is the current child count, so with 3 children at indexes 0 to 2
                ' the new field gets 3. A top-level field uses the attribute's top-level count,
                ' and the index is 0 when both are Nothing.
                Dim lIndex As Integer = If(aParentField IsNot Nothing, aParentField.ChildFieldsCount,
                                           If(aAttribute IsNot Nothing, aAttribute.ChildFields.Count, 0))
                Dim lRow As FieldsRow = AddFieldsRow(aAttribute, aParentField, lIndex, aFieldName, aFieldType, aFieldValue)
                If aFieldUnit IsNot Nothing Then lRow.FieldUnit = aFieldUnit
                ' Conversions use the invariant culture, so "0.001" is read with a dot. An
                ' unconvertible value throws after the row has already been added.
                If aFieldMultiplicator IsNot Nothing Then lRow.FieldMultiplicator = Convert.ToDouble(aFieldMultiplicator, Globalization.CultureInfo.InvariantCulture)
                If aFieldHasDynamicType IsNot Nothing Then lRow.FieldHasDynamicType = Convert.ToBoolean(aFieldHasDynamicType, Globalization.CultureInfo.InvariantCulture)
                Return lRow
            End Function

        End Class

        Partial Public Class FieldsRow

            ''' <summary>The table the field belongs to.</summary>
            Public ReadOnly Property Fields As FieldsDataTable
                Get
                    Return CType(Table, FieldsDataTable)
                End Get
            End Property

        End Class

        ''' <summary>
        ''' An attribute row under its older, singular name: callers declare a variable of this type
        ''' and assign an <see cref="AttributesRow"/> to it.
        ''' </summary>
        Public NotInheritable Class AttributeRow

            Private ReadOnly m_Row As AttributesRow

            Private Sub New(ByVal aRow As AttributesRow)
                ' The constructor is private; instances come only from the widening conversion.
                m_Row = aRow
            End Sub

            ''' <summary>The attribute row this name stands for.</summary>
            Public ReadOnly Property Row As AttributesRow
                Get
                    Return m_Row
                End Get
            End Property

            Public Shared Widening Operator CType(ByVal aRow As AttributesRow) As AttributeRow
                ' Nothing converts to Nothing. Each conversion wraps the row in a new object, so
                ' two conversions of one row give two different objects.
                If aRow Is Nothing Then Return Nothing
                Return New AttributeRow(aRow)
            End Operator

        End Class

        ' Members of the emergency readout (added by helper emerg): the profile generic class, the
        ' clearing and merging of values before a read, and the class template of a profile object
        ' that a model is built from when no model file exists.

        ''' <summary>COSEM interface classes.</summary>
        Public Enum ClassIDs
            ''' <summary>
            ''' Compared with ObjectsRow.ClassID in AddClassTemplateAttributes.
            ''' </summary>
            ProfileGeneric = 7
        End Enum

        ''' <summary>Which values of an attribute ClearValue clears: the values read from the device (Current, All); request parameters stay.</summary>
        Public Enum AttributeValueSelectionTypes
            Current
            All
        End Enum

        ''' <summary>Whether setting a field value raises the table's change events.</summary>
        Public Enum FieldValueSettingNotificationMode
            [RaiseEvent]
            None
        End Enum

        Partial Public Class AttributesDataTable

            Public ReadOnly Property AttributeAccessSelectorColumn As DataColumn
                Get
                    Return Columns("AttributeAccessSelector")
                End Get
            End Property

        End Class

        Partial Public Class AttributesRow

            Public ReadOnly Property ChildFieldsCount As Integer
                Get
                    ' Counts only top-level fields, since ChildFields drops nested ones.
                    Return ChildFields.Length
                End Get
            End Property

            ''' <summary>
            ''' Clears the values read from the device: every field of the attribute except the
            ''' selector parameters ("&lt;attribute&gt;.Selector&lt;n&gt;"), which are request values.
            ''' </summary>
            Public Sub ClearValue(ByVal aSelection As AttributeValueSelectionTypes, ByVal aNotification As FieldValueSettingNotificationMode, ByVal aAcceptChanges As Boolean)
                For Each lField As FieldsRow In ChildFields
                    ' Selector parameter fields, with everything below them, keep their values;
                    ' every other top-level field is cleared together with its whole subtree.
                    If Not IsSelectorParameter(lField) Then lField.ClearValueRecursive()
                Next
                If aAcceptChanges Then AcceptChanges()
            End Sub

            Private Function IsSelectorParameter(ByVal aField As FieldsRow) As Boolean
                ' A field or an attribute without a name is never a selector parameter, so such a
                ' field is cleared.
                If aField.IsFieldNameNull OrElse IsAttributeNameNull Then Return False
                Dim lPrefix As String = AttributeName & ".Selector"
                If Not aField.FieldName.StartsWith(lPrefix, StringComparison.OrdinalIgnoreCase) Then Return False
                Dim lNumber As Integer
                ' The rest of the name has to be digits only, because NumberStyles.None allows no
                ' sign or spaces. For attribute "P.2", "P.2.Selector1" keeps its value, while
                ' "P.2.Selector1Response" (rest "1Response") is cleared.
                Return Integer.TryParse(aField.FieldName.Substring(lPrefix.Length), NumberStyles.None, CultureInfo.InvariantCulture, lNumber)
            End Function

        End Class

        Partial Public Class FieldsDataTable

            ''' <summary>Starts loading many rows (constraints and events off); aAcceptPendingChanges takes the pending changes first.</summary>
            Public Overloads Sub BeginLoadData(ByVal aAcceptPendingChanges As Boolean, ByVal aSuspendValidation As Boolean)
                ' Accepting first makes the pending changes part of the baseline before
                ' BeginLoadData turns constraints and notifications off.
                If aAcceptPendingChanges Then AcceptChanges()
                MyBase.BeginLoadData()
            End Sub

            ''' <summary>Ends the load; aAcceptChanges takes the loaded rows as unchanged.</summary>
            Public Overloads Sub EndLoadData(ByVal aAcceptChanges As Boolean, ByVal aValidate As Boolean)
                ' EndLoadData turns the constraints back on and checks them, throwing if the
                ' loaded rows break one; only after that are the changes accepted.
                MyBase.EndLoadData()
                If aAcceptChanges Then AcceptChanges()
            End Sub

        End Class

        Partial Public Class FieldsRow

            Public Sub SetFieldValueNull()
                Me("FieldValue") = DBNull.Value
            End Sub

            Friend Sub ClearValueRecursive()
                For Each lChild As FieldsRow In ChildFields
                    lChild.ClearValueRecursive()
                Next
                ' Only non-null values are written, so fields that are already empty are not
                ' marked Modified; children are cleared before their parent.
                If Not IsFieldValueNull() Then SetFieldValueNull()
            End Sub

            ''' <summary>
            ''' Takes the value and type of aSource and, element by element, of its child fields
            ''' (as far as both have them).
            ''' </summary>
            Public Sub MergeCurrentValuesRecursive(ByVal aSource As FieldsRow, ByVal aSourceType As SourceDataSetTypes)
                If aSource Is Nothing Then Return
                ' The type is always taken from the source, even when both values are null.
                FieldType = aSource.FieldType
                If aSource.IsFieldValueNull() Then
                    If Not IsFieldValueNull() Then SetFieldValueNull()
                Else
                    FieldValue = aSource.FieldValue
                End If
                Dim lSources As FieldsRow() = aSource.ChildFields
                Dim lTargets As FieldsRow() = ChildFields
                ' Children are paired by position in FieldIndex order, as far as the shorter list
                ' goes. With 3 source and 5 target children the first 3 are merged, the last 2
                ' keep their values, and nothing is added or removed.
                For lIndex As Integer = 0 To Math.Min(lSources.Length, lTargets.Length) - 1
                    lTargets(lIndex).MergeCurrentValuesRecursive(lSources(lIndex), aSourceType)
                Next
            End Sub

        End Class

        Partial Public Class ObjectsRow

            ''' <summary>
            ''' Adds the attributes and fields of the object's interface class (named
            ''' "&lt;object name&gt;.&lt;index&gt;"); False for a class without template. A profile
            ''' generic: logical_name (1); buffer (2) with the entries (field 0), the selector 1
            ''' parameter (field 1: restricting object {class, logical name, attribute, data
            ''' index}, from_value, to_value, selected_values) and its response (field 2);
            ''' capture_objects (3); capture_period (4).
            ''' </summary>
            Friend Function AddClassTemplateAttributes() As Boolean
                ' Only profile generic objects have a template; other classes add nothing and
                ' return False.
                If ClassID <> ClassIDs.ProfileGeneric Then Return False
                ' CType throws if the object is not in a DeviceDescriptionDataSet.
                Dim lSet As DeviceDescriptionDataSet = CType(Table.DataSet, DeviceDescriptionDataSet)
                Dim lAttributes As AttributesDataTable = lSet.Attributes
                Dim lFields As FieldsDataTable = lSet.Fields
                ' All names derive from the object name: object "P" gets the attributes "P.1" to
                ' "P.4" and fields such as "P.2.Selector1.ToValue".
                Dim lName As String = ObjectName & "."

                Dim lLogicalName As AttributesRow = lAttributes.AddAttributesRow(Me, 1, lName & "1", "logical_name")
                ' The logical name is copied as stored, without normalization; a null name stays
                ' null.
                lFields.AddFieldsRow(lLogicalName, Nothing, 0, lName & "1.0", CosemTypes.CosemDataTypes.OctetString, If(IsObjectLogicalNameNull(), Nothing, ObjectLogicalName))

                Dim lBuffer As AttributesRow = lAttributes.AddAttributesRow(Me, 2, lName & "2", "buffer")
                lFields.AddFieldsRow(lBuffer, Nothing, 0, lName & "2.0", CosemTypes.CosemDataTypes.Array, Nothing)
                ' Buffer fields: index 0 holds the entries, 1 the selector 1 parameters and 2 the
                ' response. GetSelectorParameterFieldAt and GetSelectorResponseFieldAt find them
                ' by these names.
                Dim lSelector As FieldsRow = lFields.AddFieldsRow(lBuffer, Nothing, 1, lName & "2.Selector1", CosemTypes.CosemDataTypes.Structure, Nothing)
                ' Nested fields pass Nothing as the attribute and inherit the AttributeID from
                ' their parent field.
                Dim lRestricting As FieldsRow = lFields.AddFieldsRow(Nothing, lSelector, 0, lSelector.FieldName & ".restricting_object", CosemTypes.CosemDataTypes.Structure, Nothing)
                lFields.AddFieldsRow(Nothing, lRestricting, 0, lRestricting.FieldName & ".class_id", CosemTypes.CosemDataTypes.LONG_UNSIGNED, Nothing)
                lFields.AddFieldsRow(Nothing, lRestricting, 1, lRestricting.FieldName & ".logical_name", CosemTypes.CosemDataTypes.OctetString, Nothing)
                lFields.AddFieldsRow(Nothing, lRestricting, 2, lRestricting.FieldName & ".attribute_index", CosemTypes.CosemDataTypes.int_8, Nothing)
                lFields.AddFieldsRow(Nothing, lRestricting, 3, lRestricting.FieldName & ".data_index", CosemTypes.CosemDataTypes.LONG_UNSIGNED, Nothing)
                lFields.AddFieldsRow(Nothing, lSelector, 1, lSelector.FieldName & ".FromValue", CosemTypes.CosemDataTypes.OctetString, Nothing)
                lFields.AddFieldsRow(Nothing, lSelector, 2, lSelector.FieldName & ".ToValue", CosemTypes.CosemDataTypes.OctetString, Nothing)
                lFields.AddFieldsRow(Nothing, lSelector, 3, lSelector.FieldName & ".selected_values", CosemTypes.CosemDataTypes.Array, Nothing)
                ' Because its name ends in "Response", this field is not a selector parameter, so
                ' ClearValue clears it, while Selector1 and its children keep their values.
                lFields.AddFieldsRow(lBuffer, Nothing, 2, lName & "2.Selector1Response", CosemTypes.CosemDataTypes.Array, Nothing)

                Dim lCaptureObjects As AttributesRow = lAttributes.AddAttributesRow(Me, 3, lName & "3", "capture_objects")
                lFields.AddFieldsRow(lCaptureObjects, Nothing, 0, lName & "3.0", CosemTypes.CosemDataTypes.Array, Nothing)
                Dim lCapturePeriod As AttributesRow = lAttributes.AddAttributesRow(Me, 4, lName & "4", "capture_period")
                lFields.AddFieldsRow(lCapturePeriod, Nothing, 0, lName & "4.0", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, Nothing)
                Return True
            End Function

        End Class

        Private m_ImageIdentifiers As DeviceImageIdentifierDataSet = Nothing

        ''' <summary>The image identifiers the model's firmware accepts (filled by the model's loader).</summary>
        Public ReadOnly Property ImageIdentifiers As DeviceImageIdentifierDataSet
            Get
                ' Created on first access and then kept for the life of this set.
                If m_ImageIdentifiers Is Nothing Then m_ImageIdentifiers = New DeviceImageIdentifierDataSet()
                Return m_ImageIdentifiers
            End Get
        End Property

        Partial Public Class DDsRow

            ''' <summary>
            ''' The image identifiers of the active firmware, as a view whose texts follow aPattern
            ''' (undefined keeps the current pattern).
            ''' </summary>
            Public Function GetFirmwareSpecificImageIdentifiers(ByVal aPattern As DeviceImageIdentifierDataSet.TextPatterns) As DataView
                Dim lSet As DeviceImageIdentifierDataSet = CType(Table.DataSet, DeviceDescriptionDataSet).ImageIdentifiers
                ' The pattern is set on the shared identifier set, so it stays in effect for later
                ' readers; undefined leaves it as it is.
                If aPattern <> DeviceImageIdentifierDataSet.TextPatterns.undefined Then lSet.TextPattern = aPattern
                ' A new view over FirmwareSpecificImageIdentifiers on each call.
                Return New DataView(lSet.FirmwareSpecificImageIdentifiers)
            End Function

            ''' <summary>
            ''' Fills the parameters of image_transfer_initiate (method 1 of the image transfer
            ''' object, class 18): the identifier as octet string (hex of its characters) and the
            ''' image size in bytes.
            ''' </summary>
            Public Sub SetPredefinedImageTransferInitiateService(ByVal aImageIdentifier As String, ByVal aImageSize As Integer)
                Dim lSet As DeviceDescriptionDataSet = CType(Table.DataSet, DeviceDescriptionDataSet)
                ' The first object of class 18 in table order is used; a model without one throws.
                Dim lObject As ObjectsRow = lSet.Objects.FindByClassID(CosemClassImageTransfer)
                If lObject Is Nothing Then Throw New KeyNotFoundException("The model has no image transfer object.")
                ' The method parameters live on the attribute with index -1; a missing one throws
                ' KeyNotFoundException.
                Dim lMethod As AttributesRow = lObject.FindAttributeBy(-1, True)
                ' Child 0 of the first top-level field by FieldIndex takes the identifier, and
                ' child 1 takes the size. A parameter field with fewer children throws
                ' ArgumentOutOfRangeException from the collection.
                Dim lParameters As FieldsRow = lMethod.ChildFields(0)
                Dim lHex As New StringBuilder
                ' Each character becomes two hex digits of its ASCII code, so "AB" gives "4142".
                ' The encoding replaces characters outside ASCII by "?" (3F), and Nothing gives an
                ' empty string.
                For Each lByte As Byte In Encoding.ASCII.GetBytes(If(aImageIdentifier, String.Empty))
                    lHex.Append(lByte.ToString("X2", CultureInfo.InvariantCulture))
                Next
                lParameters.ChildFields(0).FieldValue = lHex.ToString()
                ' The size is written as decimal text in the invariant culture, e.g. 65536 gives
                ' "65536".
                lParameters.ChildFields(1).FieldValue = aImageSize.ToString(CultureInfo.InvariantCulture)
            End Sub
        End Class

        ''' <summary>COSEM interface class of the image transfer object.</summary>
        Public Const CosemClassImageTransfer As Integer = 18

        Partial Public Class AttributesDataTable

            ''' <summary>Marks the rows AddAttributeListCopy made (AttributeLocalName).</summary>
            Public Const ATTRIBUTE_LIST_MARK As String = "#AttributeList"

            ''' <summary>
            ''' A copy of aSource with its fields (values included), selected, that one request
            ''' sends together with others; DestroyAttributeList removes all such copies.
            ''' </summary>
            Public Function AddAttributeListCopy(ByVal aSource As AttributesRow) As AttributesRow
                Dim lSet As DeviceDescriptionDataSet = CType(DataSet, DeviceDescriptionDataSet)
                ' The copy keeps the source's object, index and name; only AttributeLocalName is
                ' replaced by the mark, which DestroyAttributeList looks for. Because the name is
                ' duplicated, name look-ups return the earlier source row.
                Dim lCopy As AttributesRow = AddAttributesRow(aSource.ParentObject, aSource.AttributeIndex, aSource.AttributeName, ATTRIBUTE_LIST_MARK)
                For Each lField As FieldsRow In aSource.ChildFields
                    ' Top-level fields are copied with their whole subtrees, values and FieldIndex
                    ' included.
                    CopyField(lSet, lField, lCopy, Nothing)
                Next
                ' Selected, so the copy takes part in the next request.
                lCopy.Selected = True
                Return lCopy
            End Function

            Private Shared Sub CopyField(ByVal aSet As DeviceDescriptionDataSet, ByVal aSource As FieldsRow, ByVal aAttribute As AttributesRow, ByVal aParent As FieldsRow)
                ' Only a top-level copy gets the attribute directly; nested copies get their
                ' AttributeID from their parent copy inside AddFieldsRow.
                Dim lCopy As FieldsRow = aSet.Fields.AddFieldsRow(If(aParent Is Nothing, aAttribute, Nothing), aParent, aSource.FieldIndex, aSource.FieldName, aSource.FieldTypeValue, If(aSource.IsFieldValueNull, Nothing, aSource.FieldValue))
                For Each lChild As FieldsRow In aSource.ChildFields
                    CopyField(aSet, lChild, aAttribute, lCopy)
                Next
            End Sub

            ''' <summary>Removes the attribute copies of AddAttributeListCopy and their fields.</summary>
            Public Sub DestroyAttributeList()
                Dim lSet As DeviceDescriptionDataSet = CType(DataSet, DeviceDescriptionDataSet)
                Dim lCopies As New List(Of AttributesRow)
                ' The copies are collected first and deleted afterwards, since the table cannot be
                ' changed while it is being enumerated.
                For Each lRow As AttributesRow In Me
                    If lRow.RowState <> DataRowState.Deleted AndAlso ATTRIBUTE_LIST_MARK = lRow.AttributeLocalName Then lCopies.Add(lRow)
                Next
                For Each lRow As AttributesRow In lCopies
                    ' Filtering on AttributeID also catches nested fields, because every field
                    ' carries its attribute's ID.
                    For Each lField As FieldsRow In lSet.Fields.Select("AttributeID = " & lRow.AttributeID.ToString(CultureInfo.InvariantCulture))
                        lField.Delete()
                    Next
                    lRow.Delete()
                Next
                ' AcceptChanges on the whole set removes the deleted rows for good. It also
                ' commits every other pending change in the model.
                lSet.AcceptChanges()
            End Sub
        End Class

        Partial Public Class AttributesRow

            ''' <summary>The typed error of the row (type None and code 0 when it has none).</summary>
            Public ReadOnly Property TypedRowError As DeviceRowError
                Get
                    ' Parses the first error of the attribute or of its fields, so an error on a
                    ' field also shows here.
                    Return DeviceRowError.Parse(AttributesDataTable.GetFirstError(Me))
                End Get
            End Property

            Public ReadOnly Property RowErrorType As DeviceRowError.RowErrorTypes
                Get
                    Return TypedRowError.RowErrorType
                End Get
            End Property

            Public ReadOnly Property RowErrorCode As Integer
                Get
                    Return TypedRowError.RowErrorCode
                End Get
            End Property

            ''' <summary>The text of the first error of the attribute or its fields ("" if none).</summary>
            Public ReadOnly Property FirstError As String
                Get
                    ' For a typed error only the text part is returned, for plain text the whole
                    ' text, and an empty string when there is no error.
                    Return TypedRowError.Text
                End Get
            End Property

            ''' <summary>Puts a typed error on the row (the business layer's answer).</summary>
            Public Sub SetTypedRowError(ByVal aType As DeviceRowError.RowErrorTypes, ByVal aCode As Integer, ByVal aText As String)
                ' The encoded form is "#Type#Code#Text": Communication, 5, "timeout" gives
                ' "#Communication#5#timeout", which Parse reads back.
                RowError = New DeviceRowError(aType, aCode, aText).ToString()
            End Sub
        End Class

        ''' <summary>
        ''' The set that holds the attribute copies of CreateAttributeList: this set itself, so
        ''' that one request sends them together with the rest of the model.
        ''' </summary>
        Public ReadOnly Property AttributeListDataSet As DeviceDescriptionDataSet
            Get
                ' Returns this instance, so the copies live next to the originals.
                Return Me
            End Get
        End Property

        Partial Public Class AttributesDataTable

            ''' <summary>
            ''' aCount selected copies of aSource (fields and access selector included) that one
            ''' request sends in this order; aSource itself is deselected. DestroyAttributeList
            ''' removes them.
            ''' </summary>
            Public Function CreateAttributeList(ByVal aSource As AttributesRow, ByVal aCount As Integer) As AttributesRow()
                Dim lList As New List(Of AttributesRow)
                ' An aCount of 0 or less adds nothing, yet the source is still deselected below.
                For lIndex As Integer = 1 To aCount
                    Dim lCopy As AttributesRow = AddAttributeListCopy(aSource)
                    ' The access selector is copied here, since AddAttributeListCopy does not take
                    ' it.
                    If Not aSource.IsAttributeAccessSelectorNull Then lCopy.AttributeAccessSelector = aSource.AttributeAccessSelector
                    lList.Add(lCopy)
                Next
                ' The source is deselected so that only the copies are sent.
                aSource.Selected = False
                Return lList.ToArray()
            End Function
        End Class

        Partial Public Class FieldsDataTable

            ''' <summary>
            ''' The field named aFieldName among the fields of aAttribute (copies of an attribute
            ''' carry the same field names), else the first field of that name in the table.
            ''' </summary>
            Private Function FindByFieldNameOf(ByVal aAttribute As AttributesRow, ByVal aFieldName As String) As FieldsRow
                ' The attribute's own fields at any depth are searched first, since nested fields
                ' carry its ID. This tells the fields of a copy apart from the source's fields of
                ' the same name.
                For Each lRow As FieldsRow In aAttribute.GetChildRows("Attributes_Fields")
                    If lRow.RowState <> DataRowState.Deleted AndAlso String.Equals(lRow.FieldName, aFieldName, StringComparison.OrdinalIgnoreCase) Then Return lRow
                Next
                ' Fallback: the first field of that name anywhere in the table.
                Return FindByFieldName(aFieldName)
            End Function
        End Class

        Partial Public Class DDsRow

            ''' <summary>
            ''' The objects of the description, in the order they were added (a description holds
            ''' the objects of its one DD row).
            ''' </summary>
            Public ReadOnly Property ChildObjects As RowList(Of ObjectsRow)
                Get
                    ' Objects have no link to a DD row, so all live objects of the set are
                    ' returned; sorting by the auto-increment ObjectID gives the order in which
                    ' they were added.
                    Dim lSet As DeviceDescriptionDataSet = TryCast(Table.DataSet, DeviceDescriptionDataSet)
                    Dim lList As New List(Of ObjectsRow)
                    If lSet IsNot Nothing Then
                        For Each lRow As ObjectsRow In lSet.Objects
                            If lRow.RowState <> DataRowState.Deleted AndAlso lRow.RowState <> DataRowState.Detached Then lList.Add(lRow)
                        Next
                        lList.Sort(Function(a, b) a.ObjectID.CompareTo(b.ObjectID))
                    End If
                    Return New RowList(Of ObjectsRow)(lList)
                End Get
            End Property

        End Class

        Partial Public Class ObjectsDataTable

            ''' <summary>The attributes of the description the objects belong to.</summary>
            Public ReadOnly Property Attributes As AttributesDataTable
                Get
                    Dim lSet As DeviceDescriptionDataSet = TryCast(DataSet, DeviceDescriptionDataSet)
                    Return If(lSet Is Nothing, Nothing, lSet.Attributes)
                End Get
            End Property

            ''' <summary>
            ''' Adds an object of the description aParentDD (named aObjectName, e.g. "DD.Profile").
            ''' Empty name parts (Nothing) stay null; the selection flag applies to the attributes
            ''' added to the object later through its table, so it is not stored on the object.
            ''' </summary>
            Public Function AddObjectsRow(ByVal aParentDD As DDsRow, ByVal aObjectName As String, ByVal aObjectLogicalName As String,
                                          ByVal aObjectVisibleName As String, ByVal aObjectLocalName As String, ByVal aObjectDescription As String,
                                          ByVal aObjectValueExpression As String, ByVal aClassID As Integer, ByVal aClassVersion As Integer,
                                          ByVal aClassSubtypeID As Integer, ByVal aClassSubtypeVersion As Integer, ByVal aSelected As Boolean,
                                          ByVal aStatus As Object) As ObjectsRow
                ' A DD row of another set is refused; the DD row is not stored and only has to
                ' belong to this set.
                If aParentDD IsNot Nothing AndAlso aParentDD.Table.DataSet IsNot DataSet Then
                    Throw New ArgumentException("The DD row belongs to another device description.", "aParentDD")
                End If
                Dim lRow As ObjectsRow = AddObjectsRow(aClassID, aObjectLogicalName, aObjectName, aClassVersion, aClassSubtypeID, aClassSubtypeVersion)
                ' Nothing is written as DBNull explicitly, so IsObjectLogicalNameNull reports it
                ' and the logical-name look-ups skip the object.
                If aObjectLogicalName Is Nothing Then lRow("ObjectLogicalName") = DBNull.Value
                ' Without a visible name, the getter falls back to ObjectName.
                If aObjectVisibleName IsNot Nothing Then lRow.ObjectVisibleName = aObjectVisibleName
                Return lRow
            End Function

        End Class

        Partial Public Class ObjectsRow

            ''' <summary>
            ''' The object's name without its description prefix: the last part of the dotted
            ''' object name ("DD.Profile" gives "Profile"); Nothing without a name.
            ''' </summary>
            Public ReadOnly Property ObjectLocalName As String
                Get
                    Dim lName As String = ObjectName
                    If lName Is Nothing Then Return Nothing
                    ' Example: "A.B.C" gives "C"; a name without a dot is returned whole.
                    Dim lDot As Integer = lName.LastIndexOf("."c)
                    Return If(lDot < 0, lName, lName.Substring(lDot + 1))
                End Get
            End Property

        End Class

        Partial Public Class AttributesDataTable

            ''' <summary>
            ''' Index of BeginFindByAttribute; once built, it stays until the next
            ''' BeginFindByAttribute replaces it.
            ''' </summary>
            Private m_ByAttributeName As Dictionary(Of String, AttributesRow) = Nothing

            ''' <summary>Sets the selection flag of every attribute to aSelected.</summary>
            Public Sub ResetAllSelection(ByVal aSelected As Boolean)
                For Each lRow As AttributesRow In Me
                    ' Rows that already have the value are not written, so they stay Unchanged.
                    If lRow.RowState <> DataRowState.Deleted AndAlso lRow.Selected <> aSelected Then lRow.Selected = aSelected
                Next
            End Sub

            ''' <summary>
            ''' Starts a series of look-ups of attributes by name: the attributes present now are
            ''' indexed for FindByAttributeName, attributes added later are found by search.
            ''' </summary>
            Public Sub BeginFindByAttribute()
                ' Each call rebuilds the index from the rows present now.
                m_ByAttributeName = New Dictionary(Of String, AttributesRow)(StringComparer.OrdinalIgnoreCase)
                For Each lRow As AttributesRow In Me
                    If lRow.RowState = DataRowState.Deleted OrElse lRow.IsAttributeNameNull Then Continue For
                    ' The first row of a name wins, matching the linear search; names compare
                    ' case-insensitively.
                    If Not m_ByAttributeName.ContainsKey(lRow.AttributeName) Then m_ByAttributeName.Add(lRow.AttributeName, lRow)
                Next
            End Sub

            ''' <summary>Attribute by full name through the index of BeginFindByAttribute, Nothing when it isn't indexed.</summary>
            Private Function FindIndexed(ByVal aAttributeName As String) As AttributesRow
                Dim lRow As AttributesRow = Nothing
                If m_ByAttributeName IsNot Nothing AndAlso aAttributeName IsNot Nothing AndAlso
                   m_ByAttributeName.TryGetValue(aAttributeName, lRow) AndAlso
                   lRow.RowState <> DataRowState.Deleted AndAlso lRow.RowState <> DataRowState.Detached Then
                    Return lRow
                End If
                Return Nothing
            End Function

        End Class

        Partial Public Class FieldsRow

            ''' <summary>Deletes the field's child fields (depth first), then the field itself.</summary>
            Public Sub DeleteRecursive()
                ' Children are handled first, depth first, before their parent is deleted.
                For Each lChild As FieldsRow In ChildFields
                    lChild.DeleteRecursive()
                Next
                ' The state check skips rows that are already deleted or removed from the table.
                If RowState <> DataRowState.Deleted AndAlso RowState <> DataRowState.Detached Then Delete()
            End Sub

        End Class

        Partial Public Class FieldsRow

            ''' <summary>The name a grid shows for the field: its name, "" when it has none.</summary>
            Public ReadOnly Property FieldLocalName As String
                Get
                    Return If(IsFieldNameNull(), String.Empty, FieldName)
                End Get
            End Property

            ''' <summary>The text of the first error of the field or its child fields ("" if none).</summary>
            Public ReadOnly Property FirstError As String
                Get
                    ' Returns Nothing, not an empty string, when neither the field nor any child
                    ' has an error.
                    Return AttributesDataTable.GetFirstError(Me)
                End Get
            End Property

        End Class

        ' The error report of a device description (added by helper profiles2 for the profile-buffer
        ' read, which shows it to development users when the read left row errors).

        ''' <summary>One line per row that carries an error: table, row name and error text.</summary>
        Public Function GetErrorReport() As String
            Dim lReport As New StringBuilder()
            For Each lTable As DataTable In Me.Tables
                ' GetErrors lists only rows whose HasErrors is set, and the loop covers all four
                ' tables.
                For Each lRow As DataRow In lTable.GetErrors()
                    Dim lName As String = String.Empty
                    ' The first of these columns that the table has and the row fills names the
                    ' row: FieldName for fields, AttributeName for attributes. A field without a
                    ' name gets "" because the fields table has none of the other columns.
                    For Each lColumn As String In {"FieldName", "AttributeName", "ObjectName", "DDName"}
                        If lTable.Columns.Contains(lColumn) AndAlso Not lRow.IsNull(lColumn) Then
                            lName = CStr(lRow(lColumn))
                            Exit For
                        End If
                    Next
                    ' Only RowError is shown, e.g. "Attributes 'P.2': #Communication#5#timeout"; a
                    ' row with only column errors gives an empty text after the colon.
                    lReport.AppendLine(String.Format("{0} '{1}': {2}", lTable.TableName, lName, lRow.RowError))
                Next
            Next
            Return lReport.ToString()
        End Function

        ''' <summary>How a field leaves the table: marked deleted (Delete) or removed at once (Remove).</summary>
        Public Enum DataRowRemovalModes
            Delete = 0
            Remove = 1
            ''' <summary>Marked deleted, as Delete; for an array item the items after it move up (DeleteArrayItem).</summary>
            UpdateLoadOrder = 2
        End Enum

        Partial Public Class FieldsDataTable

            ''' <summary>
            ''' Deletes an array item (a child field of an array) with its sub-fields; the items after it
            ''' move up one index.
            ''' </summary>
            Public Sub DeleteArrayItem(ByVal aItem As FieldsRow, ByVal aMode As DataRowRemovalModes)
                ' Parent and index are read before removal, because a deleted row's current values
                ' can no longer be read.
                Dim lParent As FieldsRow = aItem.ParentField
                Dim lIndex As Integer = aItem.FieldIndex
                RemoveField(aItem, aMode)
                If lParent Is Nothing Then Return
                For Each lSibling As FieldsRow In lParent.ChildFields
                    ' Example: with items 0 to 4, deleting 2 leaves 0 and 1, and items 3 and 4 are
                    ' renumbered to 2 and 3. A top-level field has no parent, so its siblings are
                    ' not renumbered.
                    If lSibling.FieldIndex > lIndex Then lSibling.FieldIndex -= 1
                Next
            End Sub

            Private Sub RemoveField(ByVal aField As FieldsRow, ByVal aMode As DataRowRemovalModes)
                ' The children are copied into an array first and removed before their parent.
                For Each lChild As FieldsRow In aField.ChildFields.ToArray()
                    RemoveField(lChild, aMode)
                Next
                If aMode = DataRowRemovalModes.Remove Then
                    ' Remove drops the row at once and leaves no deleted row for AcceptChanges or
                    ' GetChanges. Delete marks the row deleted, except for an Added row, which the
                    ' table drops at once.
                    Me.Rows.Remove(aField)
                Else
                    aField.Delete()
                End If
            End Sub

            ''' <summary>
            ''' Inserts a copy of the array's item at aIndex (its structure, values cleared unless
            ''' aCopyValues) before that index; the items from there on move down one index.
            ''' </summary>
            Public Function InsertArrayItemAt(ByVal aArray As FieldsRow, ByVal aIndex As Integer, ByVal aCopyValues As Boolean) As FieldsRow
                ' The template is chosen before shifting: the item now at aIndex, else the last
                ' item. With items 0, 1, 2, inserting at 1 copies item 1, the old 1 and 2 become 2
                ' and 3, and the copy takes 1. Inserting at 5 copies item 2 and shifts nothing, so
                ' indexes 3 and 4 stay unused.
                Dim lItems As FieldsRow() = aArray.ChildFields.ToArray()
                Dim lTemplate As FieldsRow = lItems.FirstOrDefault(Function(f) f.FieldIndex = aIndex)
                If lTemplate Is Nothing AndAlso lItems.Length > 0 Then lTemplate = lItems(lItems.Length - 1)
                For Each lItem As FieldsRow In lItems
                    If lItem.FieldIndex >= aIndex Then lItem.FieldIndex += 1
                Next
                Return CopyField(lTemplate, aArray, aIndex, aCopyValues)
            End Function

            Private Function CopyField(ByVal aTemplate As FieldsRow, ByVal aParent As FieldsRow, ByVal aIndex As Integer, ByVal aCopyValues As Boolean) As FieldsRow
                If aTemplate Is Nothing Then
                    ' For an empty array, a new structure field without children is made and named
                    ' by its index text, e.g. "0".
                    Return AddFieldsRow(Nothing, aParent, aIndex, aIndex.ToString(Globalization.CultureInfo.InvariantCulture), CosemTypes.CosemDataTypes.Structure, Nothing)
                End If
                ' The copy gets the template's name and type, and its value only with aCopyValues;
                ' AddFieldsRow gives it the AttributeID of the array.
                Dim lCopy As FieldsRow = AddFieldsRow(Nothing, aParent, aIndex, aTemplate.FieldName, aTemplate.FieldTypeValue, If(aCopyValues AndAlso Not aTemplate.IsFieldValueNull, aTemplate.FieldValue, Nothing))
                For Each lChild As FieldsRow In aTemplate.ChildFields
                    ' Children keep their own FieldIndex and names.
                    CopyField(lChild, lCopy, lChild.FieldIndex, aCopyValues)
                Next
                Return lCopy
            End Function

        End Class

        Partial Public Class AttributesRow

            ''' <summary>The name of the object the attribute belongs to ("DD.&lt;model ID&gt;"); Nothing without one.</summary>
            Public ReadOnly Property ObjectName As String
                Get
                    Dim lObject As ObjectsRow = ParentObject
                    Return If(lObject Is Nothing, Nothing, lObject.ObjectName)
                End Get
            End Property

        End Class

    End Class

    ''' <summary>
    ''' The kind and code of an error the business layer puts on a row of a device description
    ''' (RowError "#Type#Code#Text"); a row without such a prefix has type None and code 0.
    ''' </summary>
    Public Class DeviceRowError

        Public Enum RowErrorTypes
            None = 0
            DataAccess
            Communication
            Conversion
        End Enum

        Private Const MARK As Char = "#"c

        Public Sub New(ByVal aType As RowErrorTypes, ByVal aCode As Integer, ByVal aText As String)
            RowErrorType = aType
            RowErrorCode = aCode
            ' A Nothing text becomes "", so ToString never shows Nothing.
            Text = If(aText, String.Empty)
        End Sub

        Public ReadOnly Property RowErrorType As RowErrorTypes
        Public ReadOnly Property RowErrorCode As Integer
        Public ReadOnly Property Text As String

        ''' <summary>The RowError text that carries type, code and text.</summary>
        Public Overrides Function ToString() As String
            ' Layout: mark, type name, mark, code, mark, text.
            Return String.Format(CultureInfo.InvariantCulture, "{0}{1}{0}{2}{0}{3}", MARK, RowErrorType, RowErrorCode, Text)
        End Function

        ''' <summary>Reads a RowError text; plain text gives type None and code 0.</summary>
        Public Shared Function Parse(ByVal aRowError As String) As DeviceRowError
            If String.IsNullOrEmpty(aRowError) Then Return New DeviceRowError(RowErrorTypes.None, 0, String.Empty)
            ' Only a text that starts with '#' is read as typed.
            If aRowError(0) = MARK Then
                ' The split makes at most 4 parts, so a '#' inside the text stays in it:
                ' "#Conversion#7#a#b" gives the text "a#b".
                Dim lParts As String() = aRowError.Split(New Char() {MARK}, 4)
                Dim lType As RowErrorTypes
                Dim lCode As Integer
                ' Enum.TryParse also accepts a number such as "2" as the type. A wrong part count,
                ' type or code makes the whole text plain.
                If lParts.Length = 4 AndAlso [Enum].TryParse(lParts(1), lType) AndAlso Integer.TryParse(lParts(2), NumberStyles.Integer, CultureInfo.InvariantCulture, lCode) Then
                    Return New DeviceRowError(lType, lCode, lParts(3))
                End If
            End If
            ' Plain text keeps the whole string as Text, a leading '#' included, with type None
            ' and code 0.
            Return New DeviceRowError(RowErrorTypes.None, 0, aRowError)
        End Function
    End Class

End Namespace
