Option Strict On

Imports System.Globalization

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

        Public Enum ModelValidationActions
            None = 0
            HandleAsDeviceData = 1
            HandleAsModelData = 2
        End Enum

        Public Enum ExtendedAttributeWriteAccessDefinitionSupports
            None = 0
            ScalerUnitIsEnabledAsDefault = 1
        End Enum
#End Region

        Public Const TableDDs As String = "DDs"
        Public Const TableObjects As String = "Objects"
        Public Const TableAttributes As String = "Attributes"
        Public Const TableFields As String = "Fields"

        Private m_ExtendedAttributeWriteAccessDefinitionSupport As ExtendedAttributeWriteAccessDefinitionSupports = ExtendedAttributeWriteAccessDefinitionSupports.None

        Public Sub New()
            MyBase.New("DeviceDescriptionDataSet")
            InitClass()
        End Sub

        Private Sub InitClass()
            Me.Namespace = ""
            Me.Locale = CultureInfo.InvariantCulture
            Me.Tables.Add(New DDsDataTable())
            Me.Tables.Add(New ObjectsDataTable())
            Me.Tables.Add(New AttributesDataTable())
            Me.Tables.Add(New FieldsDataTable())
            InitRelations()
        End Sub

        Private Sub InitRelations()
            If Not Me.Relations.Contains("Objects_Attributes") Then
                Me.Relations.Add(New DataRelation("Objects_Attributes", Objects.Columns("ObjectID"), Attributes.Columns("ObjectID"), True))
            End If
            If Not Me.Relations.Contains("Attributes_Fields") Then
                Me.Relations.Add(New DataRelation("Attributes_Fields", Attributes.Columns("AttributeID"), Fields.Columns("AttributeID"), True))
            End If
            If Not Me.Relations.Contains("Fields_Fields") Then
                Me.Relations.Add(New DataRelation("Fields_Fields", Fields.Columns("FieldID"), Fields.Columns("ParentFieldID"), True))
            End If
        End Sub

        Public Overrides Function Clone() As DataSet
            Dim lClone As DeviceDescriptionDataSet = CType(MyBase.Clone(), DeviceDescriptionDataSet)
            lClone.m_ExtendedAttributeWriteAccessDefinitionSupport = m_ExtendedAttributeWriteAccessDefinitionSupport
            Return lClone
        End Function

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
            If String.IsNullOrEmpty(aModelID) Then Return Nothing
            Dim lByName As DataRow = Fields.FindByFieldName(aModelID)
            If lByName Is Nothing Then lByName = Attributes.FindByAttributeName(aModelID)
            If lByName IsNot Nothing Then Return lByName
            Dim lParts As String() = aModelID.Split("."c)
            Dim lObject As ObjectsRow = Nothing
            Dim lSeparator As Integer = lParts(0).IndexOf("_"c)
            Dim lClassID As Integer
            If lSeparator > 0 AndAlso Integer.TryParse(lParts(0).Substring(0, lSeparator), NumberStyles.Integer, CultureInfo.InvariantCulture, lClassID) Then
                lObject = Objects.FindByLnAddress(lClassID, lParts(0).Substring(lSeparator + 1), False)
            Else
                lObject = Objects.FindByObjectLogicalName(lParts(0), False)
                If lObject Is Nothing Then lObject = Objects.FindByObjectName(lParts(0))
            End If
            If lObject Is Nothing OrElse lParts.Length = 1 Then Return lObject
            Dim lIndex As Integer
            If Not Integer.TryParse(lParts(1), NumberStyles.Integer, CultureInfo.InvariantCulture, lIndex) Then Return Nothing
            Dim lAttribute As AttributesRow = lObject.FindAttributeBy(lIndex, False)
            If lAttribute Is Nothing OrElse lParts.Length = 2 Then Return lAttribute
            Dim lChildren As RowList(Of FieldsRow) = lAttribute.ChildFields
            Dim lField As FieldsRow = Nothing
            For i As Integer = 2 To lParts.Length - 1
                If Not Integer.TryParse(lParts(i), NumberStyles.Integer, CultureInfo.InvariantCulture, lIndex) Then Return Nothing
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
            If aSource Is Nothing Then Return False
            Dim lMerged As Boolean = False
            For Each lSourceField As FieldsRow In aSource.Fields
                If lSourceField.IsFieldNameNull Then Continue For
                Dim lTarget As FieldsRow = Me.Fields.FindByFieldName(lSourceField.FieldName)
                If lTarget Is Nothing Then Continue For
                If lTarget.RowState = DataRowState.Modified OrElse lTarget.RowState = DataRowState.Added AndAlso Not aAcceptChanges Then Continue For
                If Not Object.Equals(lTarget("FieldValue"), lSourceField("FieldValue")) Then
                    lTarget("FieldValue") = lSourceField("FieldValue")
                    lMerged = True
                End If
            Next
            For Each lSourceAttr As AttributesRow In aSource.Attributes
                If lSourceAttr.IsAttributeNameNull Then Continue For
                Dim lTarget As AttributesRow = Me.Attributes.FindByAttributeName(lSourceAttr.AttributeName)
                If lTarget IsNot Nothing AndAlso Not lSourceAttr.IsAttributeValueExpressionNull Then
                    lTarget.AttributeValueExpression = lSourceAttr.AttributeValueExpression
                End If
            Next
            If aValidationAction = ModelValidationActions.HandleAsDeviceData AndAlso SingletonDD IsNot Nothing AndAlso aSource.SingletonDD IsNot Nothing Then
                If Not aSource.SingletonDD.IsDDFirmwareNull Then SingletonDD.DDFirmware = aSource.SingletonDD.DDFirmware
            End If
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
                If SingletonDD IsNot Nothing AndAlso Not SingletonDD.IsDDNameNull Then Return SingletonDD.DDName & ".xml"
                Return "DeviceDescription.xml"
            End Get
        End Property
#End Region

#Region " DDs "
        Public Class DDsDataTable
            Inherits TypedTableBase(Of DDsRow)

            Public Sub New()
                MyBase.New()
                TableName = TableDDs
                Dim lId As DataColumn = Columns.Add("DDID", GetType(Integer))
                lId.AutoIncrement = True : lId.AutoIncrementSeed = 1 : lId.AllowDBNull = False
                Columns.Add("DDName", GetType(String))
                Columns.Add("DDModelID", GetType(String))
                Columns.Add("DDFirmware", GetType(String))
                Columns.Add("DDDeviceID", GetType(String))
                Columns.Add("Status", GetType(Integer))
                Columns.Add("DDCalendar", GetType(String))
                Columns.Add("DDSubset", GetType(Long))
                Columns.Add("DDCmdApi", GetType(String))
                Constraints.Add(New UniqueConstraint(TableName & "Key", lId, True))
            End Sub

            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As DDsRow
                Get
                    Return CType(Rows(aIndex), DDsRow)
                End Get
            End Property

            Public Function AddDDsRow(ByVal aDDName As String, ByVal aModelID As String, ByVal aFirmware As String,
                                      ByVal aDeviceID As String, ByVal aStatus As Object, ByVal aCalendar As Object,
                                      ByVal aSubset As Object) As DDsRow
                Dim lRow As DDsRow = CType(NewRow(), DDsRow)
                If aDDName IsNot Nothing Then lRow.DDName = aDDName
                If aModelID IsNot Nothing Then lRow.DDModelID = aModelID
                If aFirmware IsNot Nothing Then lRow.DDFirmware = aFirmware
                If aDeviceID IsNot Nothing Then lRow.DDDeviceID = aDeviceID
                If aStatus IsNot Nothing Then lRow("Status") = Convert.ToInt32(aStatus, CultureInfo.InvariantCulture)
                If aCalendar IsNot Nothing Then lRow.DDCalendarObject = TryCast(aCalendar, Calendar)
                If aSubset IsNot Nothing Then lRow("DDSubset") = Convert.ToInt64(aSubset, CultureInfo.InvariantCulture)
                Rows.Add(lRow)
                Return lRow
            End Function

            Public Function FindByDDID(ByVal aDDID As Integer) As DDsRow
                Return CType(Rows.Find(aDDID), DDsRow)
            End Function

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
                    Return New DeviceDescriptionStatus(Me)
                End Get
            End Property

            ''' <summary>The calendar the device counts its dates in (stored by type name).</summary>
            Public Property DDCalendarObject As Calendar
                Get
                    If IsNull("DDCalendar") Then Return New GregorianCalendar()
                    Dim lType As Type = GetType(Calendar).Assembly.GetType(CStr(Me("DDCalendar")), False)
                    If lType Is Nothing OrElse Not GetType(Calendar).IsAssignableFrom(lType) Then Return New GregorianCalendar()
                    Return CType(Activator.CreateInstance(lType), Calendar)
                End Get
                Set(value As Calendar)
                    If value Is Nothing Then
                        Me("DDCalendar") = DBNull.Value
                    Else
                        Me("DDCalendar") = value.GetType().FullName
                    End If
                End Set
            End Property

            Public Property DDSubset As Long
                Get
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
                    Dim lSet As DeviceDescriptionDataSet = TryCast(Table.DataSet, DeviceDescriptionDataSet)
                    If lSet Is Nothing Then Return Nothing
                    For Each lField As FieldsRow In lSet.Fields
                        If lField.RowState <> DataRowState.Deleted AndAlso Not lField.IsFieldNameNull AndAlso
                           lField.FieldName.EndsWith("ConfigId", StringComparison.OrdinalIgnoreCase) Then Return lField
                    Next
                    Return Nothing
                End Get
            End Property

            Public ReadOnly Property DDSubsetValue As Subsets
                Get
                    Return CType(DDSubset, Subsets)
                End Get
            End Property
        End Class
#End Region

#Region " Objects "
        Public Class ObjectsDataTable
            Inherits TypedTableBase(Of ObjectsRow)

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
                m_FindDepth += 1
                If m_FindDepth = 1 Then
                    m_ByLogicalName = New Dictionary(Of String, ObjectsRow)(StringComparer.OrdinalIgnoreCase)
                    For Each lRow As ObjectsRow In Me
                        If lRow.RowState = DataRowState.Deleted OrElse lRow.IsObjectLogicalNameNull Then Continue For
                        Dim lKey As String = NormalizeLogicalName(lRow.ObjectLogicalName)
                        If Not m_ByLogicalName.ContainsKey(lKey) Then m_ByLogicalName.Add(lKey, lRow)
                    Next
                End If
            End Sub
            Public Sub EndFind()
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
                If aLogicalName Is Nothing Then Return String.Empty
                Dim lName As String = aLogicalName.Trim()
                If lName.Length = 12 AndAlso System.Text.RegularExpressions.Regex.IsMatch(lName, "^[0-9A-Fa-f]{12}$") Then
                    Dim lParts(5) As String
                    For i As Integer = 0 To 5
                        lParts(i) = Convert.ToInt32(lName.Substring(i * 2, 2), 16).ToString(CultureInfo.InvariantCulture)
                    Next
                    Return String.Join(".", lParts)
                End If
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
                    If lOk Then Return String.Join(".", lSplit)
                End If
                Return lName.ToUpperInvariant()
            End Function

            Public Function FindByObjectLogicalName(ByVal aLogicalName As String, Optional ByVal aThrowIfMissing As Boolean = False) As ObjectsRow
                Dim lKey As String = NormalizeLogicalName(aLogicalName)
                Dim lResult As ObjectsRow = Nothing
                If m_ByLogicalName IsNot Nothing Then
                    m_ByLogicalName.TryGetValue(lKey, lResult)
                    If lResult IsNot Nothing AndAlso lResult.RowState = DataRowState.Detached Then lResult = Nothing
                Else
                    For Each lRow As ObjectsRow In Me
                        If lRow.RowState = DataRowState.Deleted OrElse lRow.IsObjectLogicalNameNull Then Continue For
                        If String.Equals(NormalizeLogicalName(lRow.ObjectLogicalName), lKey, StringComparison.OrdinalIgnoreCase) Then
                            lResult = lRow
                            Exit For
                        End If
                    Next
                End If
                If lResult Is Nothing AndAlso aThrowIfMissing Then
                    Throw New KeyNotFoundException(String.Format(CultureInfo.InvariantCulture, "Object '{0}' not found in the device description.", aLogicalName))
                End If
                Return lResult
            End Function

            ''' <summary>Object by class ID and logical name (the logical name address of DLMS).</summary>
            Public Function FindByLnAddress(ByVal aClassID As Integer, ByVal aLogicalName As String, Optional ByVal aThrowIfMissing As Boolean = False) As ObjectsRow
                Dim lKey As String = NormalizeLogicalName(aLogicalName)
                For Each lRow As ObjectsRow In Me
                    If lRow.RowState = DataRowState.Deleted OrElse lRow.IsObjectLogicalNameNull Then Continue For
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
                    If lRow.RowState <> DataRowState.Deleted AndAlso lRow.ClassID = aClassID Then Return lRow
                Next
                If aThrowIfMissing Then Throw New KeyNotFoundException("Class " & aClassID.ToString(CultureInfo.InvariantCulture) & " not found in the device description.")
                Return Nothing
            End Function

            Public Function FindByObjectName(ByVal aObjectName As String) As ObjectsRow
                For Each lRow As ObjectsRow In Me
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
                    Dim lRows As AttributesRow() = CType(GetChildRows("Objects_Attributes"), AttributesRow())
                    Array.Sort(lRows, Function(a, b) a.AttributeIndex.CompareTo(b.AttributeIndex))
                    Return New RowList(Of AttributesRow)(lRows)
                End Get
            End Property
            Public Function GetAttributesRows() As AttributesRow()
                Return ChildAttributes
            End Function

            ''' <summary>The attribute with the COSEM attribute index (negative indexes are model-specific).</summary>
            Public Function FindAttributeBy(ByVal aAttributeIndex As Integer, Optional ByVal aThrowIfMissing As Boolean = False, Optional ByVal aIncludeDeleted As Boolean = False) As AttributesRow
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
                If aRow.HasErrors Then Return FirstErrorOf(aRow)
                Dim lAttr As AttributesRow = TryCast(aRow, AttributesRow)
                If lAttr IsNot Nothing Then
                    For Each lField As FieldsRow In lAttr.ChildFields
                        Dim lText As String = GetFirstError(lField)
                        If Not String.IsNullOrEmpty(lText) Then Return lText
                    Next
                End If
                Dim lFieldRow As FieldsRow = TryCast(aRow, FieldsRow)
                If lFieldRow IsNot Nothing Then
                    For Each lChild As FieldsRow In lFieldRow.ChildFields
                        Dim lText As String = GetFirstError(lChild)
                        If Not String.IsNullOrEmpty(lText) Then Return lText
                    Next
                End If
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
                    SetParentRow(value, Table.DataSet.Relations("Objects_Attributes"))
                End Set
            End Property

            ''' <summary>The top-level fields of the attribute, ordered by field index.</summary>
            Public ReadOnly Property ChildFields As RowList(Of FieldsRow)
                Get
                    Dim lList As New List(Of FieldsRow)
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
                If aAttribute IsNot Nothing Then lRow("AttributeID") = aAttribute.AttributeID
                If aParentField IsNot Nothing Then
                    lRow("ParentFieldID") = aParentField.FieldID
                    If aAttribute Is Nothing AndAlso Not aParentField.IsNull("AttributeID") Then lRow("AttributeID") = aParentField("AttributeID")
                End If
                lRow.FieldIndex = aFieldIndex
                lRow.FieldName = aFieldName
                lRow.FieldType = CInt(aFieldType)
                If aFieldValue IsNot Nothing Then lRow.FieldValue = aFieldValue
                lRow.FieldHasDynamicType = False
                Rows.Add(lRow)
                Return lRow
            End Function

            Public Function FindByFieldID(ByVal aFieldID As Integer) As FieldsRow
                Return CType(Rows.Find(aFieldID), FieldsRow)
            End Function

            Public Function FindByFieldName(ByVal aFieldName As String) As FieldsRow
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
                Return FindByFieldNameOf(aAttribute, aAttribute.AttributeName & ".Selector" & aSelector.ToString(CultureInfo.InvariantCulture))
            End Function

            ''' <summary>
            ''' The field that receives the answer to selective access <paramref name="aSelector"/>
            ''' ("AttributeName.Selector&lt;n&gt;Response"), else the attribute's first field.
            ''' </summary>
            Public Function GetSelectorResponseFieldAt(ByVal aAttribute As AttributesRow, ByVal aSelector As Integer) As FieldsRow
                If aAttribute Is Nothing Then Return Nothing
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
                    If IsNull("FieldMultiplicator") Then Return 1.0
                    Return CDbl(Me("FieldMultiplicator"))
                End Get
                Set(value As Double)
                    Me("FieldMultiplicator") = value
                End Set
            End Property
            Public Property FieldHasDynamicType As Boolean
                Get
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
                    Dim lRows As FieldsRow() = CType(GetChildRows("Fields_Fields"), FieldsRow())
                    Array.Sort(lRows, Function(a, b) a.FieldIndex.CompareTo(b.FieldIndex))
                    Return New RowList(Of FieldsRow)(lRows)
                End Get
            End Property

            Public ReadOnly Property ChildFieldsCount As Integer
                Get
                    Return GetChildRows("Fields_Fields").Length
                End Get
            End Property

            ''' <summary>Child field at position <paramref name="aIndex"/> (by field index order).</summary>
            Public ReadOnly Property ChildFieldsItem(ByVal aIndex As Integer) As FieldsRow
                Get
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
                    If Not CosemTypes.IsCollection(FieldTypeValue) OrElse FieldTypeValue = CosemTypes.CosemDataTypes.Structure Then Return False
                    Dim lElements As RowList(Of FieldsRow) = ChildFields
                    If lElements.Count = 0 Then Return False
                    Dim lStruct As FieldsRow = lElements(0)
                    If lStruct.FieldTypeValue <> CosemTypes.CosemDataTypes.Structure Then Return False
                    For Each lMember As FieldsRow In lStruct.ChildFields
                        If CosemTypes.IsCollection(lMember.FieldTypeValue) Then Return False
                    Next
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

            Public Sub New(ByVal aRows As IList(Of TRow))
                MyBase.New(aRows)
            End Sub

            Public ReadOnly Property Length As Integer
                Get
                    Return Count
                End Get
            End Property

            Public Function ToArray() As TRow()
                Dim lRows(Count - 1) As TRow
                CopyTo(lRows, 0)
                Return lRows
            End Function

            Public Shared Widening Operator CType(ByVal aList As RowList(Of TRow)) As TRow()
                If aList Is Nothing Then Return Nothing
                Return aList.ToArray()
            End Operator
        End Class

#Region " Helpers "
        Private Shared Function GetString(ByVal aRow As DataRow, ByVal aColumn As String) As String
            Dim lValue As Object = aRow(aColumn)
            If lValue Is DBNull.Value Then Return Nothing
            Return CStr(lValue)
        End Function

        Private Shared Function GetInt(ByVal aRow As DataRow, ByVal aColumn As String) As Integer
            Dim lValue As Object = aRow(aColumn)
            If lValue Is DBNull.Value Then Return 0
            Return CInt(lValue)
        End Function

        Friend Shared Function FirstErrorOf(ByVal aRow As DataRow) As String
            If Not String.IsNullOrEmpty(aRow.RowError) Then Return aRow.RowError
            For Each lColumn As DataColumn In aRow.GetColumnsInError()
                Dim lText As String = aRow.GetColumnError(lColumn)
                If Not String.IsNullOrEmpty(lText) Then Return lText
            Next
            Return String.Empty
        End Function
#End Region

    End Class

End Namespace
