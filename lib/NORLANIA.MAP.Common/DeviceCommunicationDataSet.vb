Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ''' <summary>A connection the program can talk over: a device reached through a channel.</summary>
    Public Interface IDeviceCommunication
        ''' <summary>
        ''' Implemented by DeviceCommunicationChannelRelationsRow, which answers both properties
        ''' with its parent rows over the Devices_Relations and Channels_Relations relations.
        ''' </summary>
        ReadOnly Property DevicesRow As DeviceCommunicationDataSet.DevicesRow
        ReadOnly Property CommunicationChannelsRow As DeviceCommunicationDataSet.CommunicationChannelsRow
    End Interface

    ''' <summary>
    ''' The communication settings: devices (addresses, client security), channels (physical
    ''' interface, session protocol), the relations device-channel (= the connections one of which
    ''' is selected), the clients (SAPs) and the remote addresses (phone numbers, hosts).
    ''' </summary>
    <Serializable()>
    Public Class DeviceCommunicationDataSet
        Inherits DataSet
        Implements IMAPDataSet

#Region " Enums "
        ''' <summary>
        ''' Session protocol of a channel or command. DlmsProtocol and IecProtocol, the names the
        ''' command tree editor uses, are the same protocols as DLMS and IEC: the tree stores one
        ''' Protocol column that the tree control hands to ExecuteCommand (compared by name with
        ''' "DLMS"/"IEC") and the editor compares by ToString. Each alias is declared before its
        ''' name so that ToString of the value gives "DLMS"/"IEC" (the runtime's name look-up
        ''' finds the later of two equal values here).
        ''' </summary>
        Public Enum SessionProtocolNames
            None = 0
            DlmsProtocol = 1
            DLMS = 1
            IecProtocol = 2
            IEC = 2
            Aarq = 3
        End Enum

        ''' <summary>Predefined client SAPs (access levels) of DLMS devices.</summary>
        Public Enum PredefinedSecurityClientIDs
            ''' <summary>
            ''' The numbers are stored as integers in the PredefinedClientSAP column of Clients, and
            ''' AddConnection looks a client up by them; a stored number without a member still
            ''' reads back, as an unnamed value.
            ''' </summary>
            ManagementClient = 1
            PublicClient = 16
            ReadingClient = 32
            ManufacturerClient = 80
            HLS2 = 102
            HLS3 = 103
            HLS4 = 104
            HLS5 = 105
            HLS6 = 106
        End Enum

        ''' <summary>
        ''' Stored as the member name in the PhysicalInterfaceType column; renaming a member makes
        ''' rows already stored under the old name read back as SERIAL, the fallback of
        ''' PhysicalInterfaceTypeValue.
        ''' </summary>
        Public Enum PhysicalInterfaceTypeNames
            SERIAL = 0
            OPTICAL = 1
            MODEM = 2
            NETWORK = 3
        End Enum

        ''' <summary>Which security setting a channel applies to its sessions.</summary>
        Public Enum SessionSecurityClientRules
            ''' <summary>
            ''' Stored by name in ActiveClientSecuritySettingRule; AddCommunicationChannelsRow gives
            ''' new channels DeviceSecurity, which is also the value read back for a missing or
            ''' unknown name.
            ''' </summary>
            DeviceSecurity = 0
            ClientSecurity = 1
        End Enum

        ''' <summary>
        ''' Stored by name in the AuthenticationMechanism column of ClientSecuritySettings; a
        ''' missing or unknown name reads back as NONE.
        ''' </summary>
        Public Enum DataAccessAuthenticationMechanismNames
            NONE = 0
            LOW = 1
            HIGH = 2
            HIGH_MD5 = 3
            HIGH_SHA1 = 4
            HIGH_GMAC = 5
            HIGH_SHA256 = 6
            HIGH_ECDSA = 7
        End Enum
#End Region

        ''' <summary>
        ''' Returned by DefaultPersistenceName; the folder comes from DefaultPersistenceLocation.
        ''' </summary>
        Public Const LOCAL_FILE_NAME As String = "DeviceCommunication.xml"

        Public Sub New()
            ' The name passed to the base becomes DataSetName, which is also the root element name
            ' when the dataset is written as XML.
            MyBase.New("DeviceCommunicationDataSet")
            ' Invariant locale, so string comparisons and conversions within the tables do not
            ' change with the user's culture.
            Me.Locale = CultureInfo.InvariantCulture
            ' The tables must be added before the relations below, because those reach the columns
            ' through the typed properties, which look the tables up by the names set in each
            ' table's constructor.
            Tables.Add(New DevicesDataTable())
            Tables.Add(New CommunicationChannelsDataTable())
            Tables.Add(New DeviceCommunicationChannelRelationsDataTable())
            Tables.Add(New ClientsDataTable())
            Tables.Add(New ClientSecuritySettingsDataTable())
            Tables.Add(New PhysicalRemoteAddressesDataTable())
            ' Passing True creates a foreign key constraint: a relation row can only name an
            ' existing DeviceID or leave it empty, and with the ADO.NET default delete rule
            ' removing a device also removes its relation rows; the next line does the same for
            ' channels.
            Relations.Add(New DataRelation("Devices_Relations", Devices.Columns("DeviceID"), DeviceCommunicationChannelRelations.Columns("DeviceID"), True))
            Relations.Add(New DataRelation("Channels_Relations", CommunicationChannels.Columns("ChannelID"), DeviceCommunicationChannelRelations.Columns("ChannelID"), True))
            ' Also constrained: a security setting's ClientID must name an existing client or stay
            ' empty.
            Relations.Add(New DataRelation("Clients_SecuritySettings", Clients.Columns("ClientID"), ClientSecuritySettings.Columns("ClientID"), True))
            ' Created without constraints, for navigation only: a device may hold a setting ID no
            ' row has, and GetParentRow then returns Nothing, as it does for an empty ID.
            Relations.Add(New DataRelation("SecuritySettings_Devices", ClientSecuritySettings.Columns("SecuritySettingID"), Devices.Columns("ActiveClientSecuritySettingID"), False))
            ' Likewise unconstrained: a relation's address ID is not checked, and a missing or
            ' empty ID makes ActivePhysicalRemoteAddressRow Nothing.
            Relations.Add(New DataRelation("Addresses_Relations", PhysicalRemoteAddresses.Columns("AddressID"), DeviceCommunicationChannelRelations.Columns("ActivePhysicalRemoteAddressID"), False))
        End Sub

        Public ReadOnly Property Devices As DevicesDataTable
            Get
                ' Looks the table up by the name given in the DevicesDataTable constructor; the
                ' two names must stay equal, or the lookup finds no table and the property returns
                ' Nothing.
                Return CType(Tables("Devices"), DevicesDataTable)
            End Get
        End Property
        Public ReadOnly Property CommunicationChannels As CommunicationChannelsDataTable
            Get
                Return CType(Tables("CommunicationChannels"), CommunicationChannelsDataTable)
            End Get
        End Property
        Public ReadOnly Property DeviceCommunicationChannelRelations As DeviceCommunicationChannelRelationsDataTable
            Get
                Return CType(Tables("DeviceCommunicationChannelRelations"), DeviceCommunicationChannelRelationsDataTable)
            End Get
        End Property
        Public ReadOnly Property Clients As ClientsDataTable
            Get
                Return CType(Tables("Clients"), ClientsDataTable)
            End Get
        End Property
        Public ReadOnly Property ClientSecuritySettings As ClientSecuritySettingsDataTable
            Get
                Return CType(Tables("ClientSecuritySettings"), ClientSecuritySettingsDataTable)
            End Get
        End Property
        Public ReadOnly Property PhysicalRemoteAddresses As PhysicalRemoteAddressesDataTable
            Get
                Return CType(Tables("PhysicalRemoteAddresses"), PhysicalRemoteAddressesDataTable)
            End Get
        End Property

        ''' <summary>Protocol by name (case-insensitive; "DlmsProtocol"/"IecProtocol" too); DLMS for Nothing or an unknown name.</summary>
        Public Shared Function CSessionProtocolNames(ByVal aName As String) As SessionProtocolNames
            ' Enum.TryParse ignores case and accepts numbers: " iec " trims to IEC (2),
            ' "DlmsProtocol" gives 1, "3" gives Aarq and "7" an unnamed 7. Nothing, empty text or
            ' an unknown name fall back to DLMS, while "None" gives None.
            Dim lValue As SessionProtocolNames
            If Not String.IsNullOrEmpty(aName) AndAlso [Enum].TryParse(aName.Trim(), True, lValue) Then Return lValue
            Return SessionProtocolNames.DLMS
        End Function

        ''' <summary>
        ''' Adds a complete connection: a device (with a client security setting), a channel and
        ''' the relation between them; returns the relation (the connection to select).
        ''' </summary>
        Public Function AddConnection(ByVal aDeviceName As String, ByVal aDeviceSerie As String,
                                      ByVal aChannelName As String, ByVal aInterfaceType As PhysicalInterfaceTypeNames,
                                      ByVal aProtocol As SessionProtocolNames, ByVal aClient As PredefinedSecurityClientIDs,
                                      ByVal aAuthentication As DataAccessAuthenticationMechanismNames,
                                      Optional ByVal aRemoteAddress As String = Nothing) As DeviceCommunicationChannelRelationsRow
            ' Clients are shared by SAP: only the first call for a given client adds a Clients
            ' row, and later calls reuse it.
            Dim lClient As ClientsRow = Clients.FindByPredefinedClientSAP(aClient)
            If lClient Is Nothing Then lClient = Clients.AddClientsRow(aClient.ToString(), aClient)
            ' Every other row is new on each call, with no look-up by name, so two calls with the
            ' same device and channel names add two devices, two channels, two security settings
            ' and two connections.
            Dim lSecurity As ClientSecuritySettingsRow = ClientSecuritySettings.AddClientSecuritySettingsRow(lClient, aAuthentication)
            ' The security row is added first so that its SecuritySettingID exists when the
            ' device's ActiveClientSecuritySettingID column is set.
            Dim lDevice As DevicesRow = Devices.AddDevicesRow(aDeviceName, aDeviceSerie, lSecurity)
            Dim lChannel As CommunicationChannelsRow = CommunicationChannels.AddCommunicationChannelsRow(aChannelName, aInterfaceType, aProtocol)
            Dim lAddress As PhysicalRemoteAddressesRow = Nothing
            ' Only Nothing skips the address row; the relation's address ID then stays empty, and
            ' ActivePhysicalRemoteAddress returns String.Empty.
            If aRemoteAddress IsNot Nothing Then lAddress = PhysicalRemoteAddresses.AddPhysicalRemoteAddressesRow(aRemoteAddress)
            ' The device and channel rows were already added to their tables above; the foreign
            ' keys of Devices_Relations and Channels_Relations reject a relation row whose
            ' DeviceID or ChannelID has no parent row.
            Return DeviceCommunicationChannelRelations.AddDeviceCommunicationChannelRelationsRow(lDevice, lChannel, lAddress)
        End Function

#Region " IMAPDataSet "
        ''' <summary>
        ''' Fixed at 1 for this set of tables and columns.
        ''' </summary>
        Public ReadOnly Property DataSchemaVersion As Integer Implements IMAPDataSet.DataSchemaVersion
            Get
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' Private explicit implementation that forwards to the Shared property, so interface
        ''' callers and static callers get the same folder.
        ''' </summary>
        Private ReadOnly Property IMAPDataSet_DefaultPersistenceLocation As String Implements IMAPDataSet.DefaultPersistenceLocation
            Get
                Return DefaultPersistenceLocation
            End Get
        End Property

        ''' <summary>The folder the settings file lives in (the versioned user application data).</summary>
        Public Shared ReadOnly Property DefaultPersistenceLocation As String
            Get
                ' Read from AppDataPath on each access; nothing is cached here.
                Return NORLANIA.General.Common.AppDataPath.VersionedLocalUserApplicationData
            End Get
        End Property

        Public ReadOnly Property DefaultPersistenceName As String Implements IMAPDataSet.DefaultPersistenceName
            Get
                Return LOCAL_FILE_NAME
            End Get
        End Property
#End Region

#Region " Base classes "
        ''' <summary>Row with the error helpers all tables share.</summary>
        Public MustInherit Class CommunicationRow
            Inherits DataRow

            Protected Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            ''' <summary>The row error, else the first column error ("" when the row has none).</summary>
            Public ReadOnly Property FirstError As String
                Get
                    ' The row-level error wins over column errors; columns are then checked in the
                    ' order GetColumnsInError returns them, and that list is empty for a row
                    ' without errors.
                    If Not String.IsNullOrEmpty(RowError) Then Return RowError
                    For Each lColumn As DataColumn In GetColumnsInError()
                        Dim lText As String = GetColumnError(lColumn)
                        If Not String.IsNullOrEmpty(lText) Then Return lText
                    Next
                    Return String.Empty
                End Get
            End Property

            ''' <summary>
            ''' A DBNull column, such as one never assigned after NewRow, yields aDefault; the typed
            ''' row properties pass their own defaults, for example "Undefined" for DeviceSerie and
            ''' PublicClient for PredefinedClientSAP.
            ''' </summary>
            Protected Function GetValue(Of T)(ByVal aColumn As String, ByVal aDefault As T) As T
                Dim lValue As Object = Me(aColumn)
                If lValue Is DBNull.Value Then Return aDefault
                Return CType(lValue, T)
            End Function
        End Class

        ''' <summary>Typed table base: auto-increment key column, row creation.</summary>
        Public MustInherit Class CommunicationTable(Of TRow As CommunicationRow)
            Inherits TypedTableBase(Of TRow)

            Protected Sub New(ByVal aName As String, ByVal aKey As String)
                MyBase.New()
                ' TableName must equal the name the dataset's typed properties look up, for
                ' example "Devices".
                TableName = aName
                Dim lKey As DataColumn = Columns.Add(aKey, GetType(Integer))
                ' ADO.NET assigns the next key when NewRow is called, starting at 1 and counting
                ' up by 1, so the Add methods can read the ID before the row is added; the column
                ' can never hold DBNull.
                lKey.AutoIncrement = True : lKey.AutoIncrementSeed = 1 : lKey.AllowDBNull = False
                ' The constraint is flagged as primary key (named, for example, "DevicesKey"),
                ' which makes the column the table's PrimaryKey; Rows.Find in FindByKey depends on
                ' that, and the parent side of each relation uses it as its unique key.
                Constraints.Add(New UniqueConstraint(aName & "Key", lKey, True))
            End Sub

            ''' <summary>
            ''' Indexes by position, not by key: table(0) is the first row even if its ID is 5.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As TRow
                Get
                    Return CType(Rows(aIndex), TRow)
                End Get
            End Property

            Protected Function FindByKey(ByVal aKey As Integer) As TRow
                ' Returns Nothing when no row has the key.
                Return CType(Rows.Find(aKey), TRow)
            End Function

            Protected Overrides Function GetRowType() As Type
                ' Together with each table's NewRowFromBuilder override, this makes NewRow create
                ' the typed row class, so the CType(NewRow(), ...) casts in the Add methods
                ' succeed.
                Return GetType(TRow)
            End Function
        End Class
#End Region

#Region " Devices "
        Public Class DevicesDataTable
            Inherits CommunicationTable(Of DevicesRow)

            Public Sub New()
                MyBase.New("Devices", "DeviceID")
                Columns.Add("DeviceName", GetType(String))
                Columns.Add("DeviceSerie", GetType(String))
                ' Holds a SecuritySettingID; the SecuritySettings_Devices relation does not check
                ' it.
                Columns.Add("ActiveClientSecuritySettingID", GetType(Integer))
                Columns.Add("ActiveHdlcAddress", GetType(String))
                Columns.Add("ActiveIecAddress", GetType(String))
            End Sub

            Public Function FindByDeviceID(ByVal aDeviceID As Integer) As DevicesRow
                Return FindByKey(aDeviceID)
            End Function

            Public Function AddDevicesRow(ByVal aName As String, ByVal aDeviceSerie As String, ByVal aSecurity As ClientSecuritySettingsRow) As DevicesRow
                Dim lRow As DevicesRow = CType(NewRow(), DevicesRow)
                ' NewRow has already assigned the DeviceID, but the row stays detached until
                ' Rows.Add.
                lRow("DeviceName") = aName
                ' Nothing is stored as "Undefined", the same text the DeviceSerie getter returns
                ' for an empty column.
                lRow("DeviceSerie") = If(aDeviceSerie, "Undefined")
                ' Without a security row the column stays DBNull, and
                ' ActiveClientSecuritySettingRow then returns Nothing.
                If aSecurity IsNot Nothing Then lRow("ActiveClientSecuritySettingID") = aSecurity.SecuritySettingID
                Rows.Add(lRow)
                Return lRow
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New DevicesRow(aBuilder)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New DevicesDataTable()
            End Function
        End Class

        Public Class DevicesRow
            Inherits CommunicationRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property DeviceID As Integer
                Get
                    ' The key column never holds DBNull, so the CInt conversion does not meet an
                    ' empty value.
                    Return CInt(Me("DeviceID"))
                End Get
            End Property
            Public Property DeviceName As String
                Get
                    Return GetValue(Of String)("DeviceName", String.Empty)
                End Get
                Set(value As String)
                    Me("DeviceName") = value
                End Set
            End Property
            Public Property DeviceSerie As String
                Get
                    Return GetValue(Of String)("DeviceSerie", "Undefined")
                End Get
                Set(value As String)
                    Me("DeviceSerie") = value
                End Set
            End Property
            Public ReadOnly Property ActiveClientSecuritySettingRow As ClientSecuritySettingsRow
                Get
                    ' Follows the unconstrained SecuritySettings_Devices relation; the result is
                    ' Nothing when the ID is empty or names no setting row.
                    Return CType(GetParentRow("SecuritySettings_Devices"), ClientSecuritySettingsRow)
                End Get
            End Property
            Public Property ActiveHdlcAddress As String
                Get
                    Return GetValue(Of String)("ActiveHdlcAddress", String.Empty)
                End Get
                Set(value As String)
                    Me("ActiveHdlcAddress") = value
                End Set
            End Property
            Public ReadOnly Property ActiveHdlcAddressDefined As Boolean
                Get
                    ' False both for DBNull and for an empty string, since the getter maps DBNull
                    ' to String.Empty.
                    Return Not String.IsNullOrEmpty(ActiveHdlcAddress)
                End Get
            End Property
            Public Property ActiveIecAddress As String
                Get
                    Return GetValue(Of String)("ActiveIecAddress", String.Empty)
                End Get
                Set(value As String)
                    Me("ActiveIecAddress") = value
                End Set
            End Property
            Public ReadOnly Property ActiveIecAddressDefined As Boolean
                Get
                    Return Not String.IsNullOrEmpty(ActiveIecAddress)
                End Get
            End Property
            Public Overrides Function ToString() As String
                Return DeviceName
            End Function
        End Class
#End Region

#Region " CommunicationChannels "
        Public Class CommunicationChannelsDataTable
            Inherits CommunicationTable(Of CommunicationChannelsRow)

            Public Sub New()
                MyBase.New("CommunicationChannels", "ChannelID")
                Columns.Add("ChannelName", GetType(String))
                ' These three enum columns hold member names as text, written by the row setters
                ' and parsed back by ParseEnum.
                Columns.Add("PhysicalInterfaceType", GetType(String))
                Columns.Add("ActiveSessionProtocol", GetType(String))
                Columns.Add("ActiveClientSecuritySettingRule", GetType(String))
            End Sub

            Public Function FindByChannelID(ByVal aChannelID As Integer) As CommunicationChannelsRow
                Return FindByKey(aChannelID)
            End Function

            Public Function AddCommunicationChannelsRow(ByVal aName As String, ByVal aType As PhysicalInterfaceTypeNames, ByVal aProtocol As SessionProtocolNames) As CommunicationChannelsRow
                Dim lRow As CommunicationChannelsRow = CType(NewRow(), CommunicationChannelsRow)
                lRow("ChannelName") = aName
                lRow.PhysicalInterfaceTypeValue = aType
                lRow.ActiveSessionProtocol = aProtocol
                ' Every new channel starts with DeviceSecurity; callers can change it afterwards
                ' through the property.
                lRow.ActiveClientSecuritySettingRule = SessionSecurityClientRules.DeviceSecurity
                Rows.Add(lRow)
                Return lRow
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New CommunicationChannelsRow(aBuilder)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New CommunicationChannelsDataTable()
            End Function
        End Class

        Public Class CommunicationChannelsRow
            Inherits CommunicationRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property ChannelID As Integer
                Get
                    Return CInt(Me("ChannelID"))
                End Get
            End Property
            Public Property ChannelName As String
                Get
                    Return GetValue(Of String)("ChannelName", String.Empty)
                End Get
                Set(value As String)
                    Me("ChannelName") = value
                End Set
            End Property
            Public Property PhysicalInterfaceTypeValue As PhysicalInterfaceTypeNames
                Get
                    ' ParseEnum ignores case, so "optical" reads as OPTICAL; an empty column or a
                    ' name such as "USB" reads as SERIAL.
                    Return ParseEnum(GetValue(Of String)("PhysicalInterfaceType", Nothing), PhysicalInterfaceTypeNames.SERIAL)
                End Get
                Set(value As PhysicalInterfaceTypeNames)
                    Me("PhysicalInterfaceType") = value.ToString()
                End Set
            End Property
            Public Property ActiveSessionProtocol As SessionProtocolNames
                Get
                    ' An empty or unknown value reads as DLMS; stored text "DlmsProtocol" or
                    ' "dlms" also reads as value 1.
                    Return ParseEnum(GetValue(Of String)("ActiveSessionProtocol", Nothing), SessionProtocolNames.DLMS)
                End Get
                Set(value As SessionProtocolNames)
                    Me("ActiveSessionProtocol") = value.ToString()
                End Set
            End Property
            Public Property ActiveClientSecuritySettingRule As SessionSecurityClientRules
                Get
                    Return ParseEnum(GetValue(Of String)("ActiveClientSecuritySettingRule", Nothing), SessionSecurityClientRules.DeviceSecurity)
                End Get
                Set(value As SessionSecurityClientRules)
                    Me("ActiveClientSecuritySettingRule") = value.ToString()
                End Set
            End Property
            Public Overrides Function ToString() As String
                Return ChannelName
            End Function
        End Class
#End Region

#Region " DeviceCommunicationChannelRelations "
        Public Class DeviceCommunicationChannelRelationsDataTable
            Inherits CommunicationTable(Of DeviceCommunicationChannelRelationsRow)

            Public Sub New()
                MyBase.New("DeviceCommunicationChannelRelations", "RelationID")
                ' DeviceID and ChannelID are checked by the dataset's foreign keys;
                ' ActivePhysicalRemoteAddressID is not.
                Columns.Add("DeviceID", GetType(Integer))
                Columns.Add("ChannelID", GetType(Integer))
                Columns.Add("ActivePhysicalRemoteAddressID", GetType(Integer))
                Columns.Add("ActiveLinkHdlcAddressingEnabled", GetType(Boolean))
                Columns.Add("ActiveLinkIecAddressingEnabled", GetType(Boolean))
            End Sub

            Public Function FindByRelationID(ByVal aRelationID As Integer) As DeviceCommunicationChannelRelationsRow
                Return FindByKey(aRelationID)
            End Function

            Public Function AddDeviceCommunicationChannelRelationsRow(ByVal aDevice As DevicesRow, ByVal aChannel As CommunicationChannelsRow,
                                                                       Optional ByVal aAddress As PhysicalRemoteAddressesRow = Nothing) As DeviceCommunicationChannelRelationsRow
                Dim lRow As DeviceCommunicationChannelRelationsRow = CType(NewRow(), DeviceCommunicationChannelRelationsRow)
                ' aDevice and aChannel must not be Nothing, since their IDs are read directly, and
                ' their rows must already be in their tables for Rows.Add to pass the foreign
                ' keys.
                lRow("DeviceID") = aDevice.DeviceID
                lRow("ChannelID") = aChannel.ChannelID
                If aAddress IsNot Nothing Then lRow("ActivePhysicalRemoteAddressID") = aAddress.AddressID
                ' Both addressing flags start disabled and are stored as False rather than left
                ' empty.
                lRow("ActiveLinkHdlcAddressingEnabled") = False
                lRow("ActiveLinkIecAddressingEnabled") = False
                Rows.Add(lRow)
                Return lRow
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New DeviceCommunicationChannelRelationsRow(aBuilder)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New DeviceCommunicationChannelRelationsDataTable()
            End Function
        End Class

        Public Class DeviceCommunicationChannelRelationsRow
            Inherits CommunicationRow
            Implements IDeviceCommunication

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property RelationID As Integer
                Get
                    Return CInt(Me("RelationID"))
                End Get
            End Property
            Public ReadOnly Property DevicesRow As DevicesRow Implements IDeviceCommunication.DevicesRow
                Get
                    ' While constraints are enforced, the foreign key keeps this parent present;
                    ' the cast still yields Nothing if GetParentRow finds no row.
                    Return CType(GetParentRow("Devices_Relations"), DevicesRow)
                End Get
            End Property
            Public ReadOnly Property CommunicationChannelsRow As CommunicationChannelsRow Implements IDeviceCommunication.CommunicationChannelsRow
                Get
                    Return CType(GetParentRow("Channels_Relations"), CommunicationChannelsRow)
                End Get
            End Property
            Public ReadOnly Property ActivePhysicalRemoteAddressRow As PhysicalRemoteAddressesRow
                Get
                    Return CType(GetParentRow("Addresses_Relations"), PhysicalRemoteAddressesRow)
                End Get
            End Property
            ''' <summary>The active remote address (phone number, host) or "" without one.</summary>
            Public ReadOnly Property ActivePhysicalRemoteAddress As String
                Get
                    ' Read once into a local, so the parent lookup runs a single time.
                    Dim lRow As PhysicalRemoteAddressesRow = ActivePhysicalRemoteAddressRow
                    If lRow Is Nothing Then Return String.Empty
                    Return lRow.RemoteAddressText
                End Get
            End Property
            Public Property ActiveLinkHdlcAddressingEnabled As Boolean
                Get
                    Return GetValue(Of Boolean)("ActiveLinkHdlcAddressingEnabled", False)
                End Get
                Set(value As Boolean)
                    Me("ActiveLinkHdlcAddressingEnabled") = value
                End Set
            End Property
            Public Property ActiveLinkIecAddressingEnabled As Boolean
                Get
                    Return GetValue(Of Boolean)("ActiveLinkIecAddressingEnabled", False)
                End Get
                Set(value As Boolean)
                    Me("ActiveLinkIecAddressingEnabled") = value
                End Set
            End Property
            Public Overrides Function ToString() As String
                ' Example: device "A" over channel "B" gives "A - B"; a missing device gives " -
                ' B".
                Dim lDevice As DevicesRow = DevicesRow
                Dim lChannel As CommunicationChannelsRow = CommunicationChannelsRow
                Return String.Format(CultureInfo.InvariantCulture, "{0} - {1}",
                                     If(lDevice Is Nothing, String.Empty, lDevice.DeviceName),
                                     If(lChannel Is Nothing, String.Empty, lChannel.ChannelName))
            End Function
        End Class
#End Region

#Region " Clients and security "
        Public Class ClientsDataTable
            Inherits CommunicationTable(Of ClientsRow)

            Public Sub New()
                MyBase.New("Clients", "ClientID")
                Columns.Add("ClientName", GetType(String))
                Columns.Add("PredefinedClientSAP", GetType(Integer))
            End Sub

            Public Function FindByClientID(ByVal aClientID As Integer) As ClientsRow
                Return FindByKey(aClientID)
            End Function

            Public Function FindByPredefinedClientSAP(ByVal aSAP As PredefinedSecurityClientIDs) As ClientsRow
                ' A linear scan that returns the first match; nothing keeps SAP values unique, but
                ' AddConnection looks a SAP up before adding, so the clients it adds do not
                ' repeat.
                For Each lRow As ClientsRow In Me
                    ' Deleted rows are skipped first, because reading a field of a deleted row
                    ' throws in ADO.NET.
                    If lRow.RowState <> DataRowState.Deleted AndAlso lRow.PredefinedClientSAP = aSAP Then Return lRow
                Next
                Return Nothing
            End Function

            Public Function AddClientsRow(ByVal aName As String, ByVal aSAP As PredefinedSecurityClientIDs) As ClientsRow
                Dim lRow As ClientsRow = CType(NewRow(), ClientsRow)
                lRow("ClientName") = aName
                ' Stored as its number; ReadingClient, for example, is stored as 32.
                lRow("PredefinedClientSAP") = CInt(aSAP)
                Rows.Add(lRow)
                Return lRow
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New ClientsRow(aBuilder)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New ClientsDataTable()
            End Function
        End Class

        Public Class ClientsRow
            Inherits CommunicationRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property ClientID As Integer
                Get
                    Return CInt(Me("ClientID"))
                End Get
            End Property
            Public Property ClientName As String
                Get
                    Return GetValue(Of String)("ClientName", String.Empty)
                End Get
                Set(value As String)
                    Me("ClientName") = value
                End Set
            End Property
            Public Property PredefinedClientSAP As PredefinedSecurityClientIDs
                Get
                    ' An empty column reads as PublicClient (16).
                    Return CType(GetValue(Of Integer)("PredefinedClientSAP", CInt(PredefinedSecurityClientIDs.PublicClient)), PredefinedSecurityClientIDs)
                End Get
                Set(value As PredefinedSecurityClientIDs)
                    Me("PredefinedClientSAP") = CInt(value)
                End Set
            End Property
        End Class

        Public Class ClientSecuritySettingsDataTable
            Inherits CommunicationTable(Of ClientSecuritySettingsRow)

            Public Sub New()
                MyBase.New("ClientSecuritySettings", "SecuritySettingID")
                ' Checked by the Clients_SecuritySettings foreign key.
                Columns.Add("ClientID", GetType(Integer))
                Columns.Add("AuthenticationMechanism", GetType(String))
            End Sub

            Public Function FindBySecuritySettingID(ByVal aID As Integer) As ClientSecuritySettingsRow
                Return FindByKey(aID)
            End Function

            Public Function AddClientSecuritySettingsRow(ByVal aClient As ClientsRow, ByVal aMechanism As DataAccessAuthenticationMechanismNames) As ClientSecuritySettingsRow
                Dim lRow As ClientSecuritySettingsRow = CType(NewRow(), ClientSecuritySettingsRow)
                ' Nothing leaves ClientID empty, which the foreign key allows; ClientsRow then
                ' returns Nothing.
                If aClient IsNot Nothing Then lRow("ClientID") = aClient.ClientID
                lRow.AuthenticationMechanismValue = aMechanism
                Rows.Add(lRow)
                Return lRow
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New ClientSecuritySettingsRow(aBuilder)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New ClientSecuritySettingsDataTable()
            End Function
        End Class

        Public Class ClientSecuritySettingsRow
            Inherits CommunicationRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property SecuritySettingID As Integer
                Get
                    Return CInt(Me("SecuritySettingID"))
                End Get
            End Property
            Public ReadOnly Property ClientsRow As ClientsRow
                Get
                    Return CType(GetParentRow("Clients_SecuritySettings"), ClientsRow)
                End Get
            End Property
            Public Property AuthenticationMechanismValue As DataAccessAuthenticationMechanismNames
                Get
                    ' An empty or unknown name reads as NONE; stored "high_gmac" reads as
                    ' HIGH_GMAC because case is ignored.
                    Return ParseEnum(GetValue(Of String)("AuthenticationMechanism", Nothing), DataAccessAuthenticationMechanismNames.NONE)
                End Get
                Set(value As DataAccessAuthenticationMechanismNames)
                    Me("AuthenticationMechanism") = value.ToString()
                End Set
            End Property
        End Class
#End Region

#Region " PhysicalRemoteAddresses "
        Public Class PhysicalRemoteAddressesDataTable
            Inherits CommunicationTable(Of PhysicalRemoteAddressesRow)

            Public Sub New()
                MyBase.New("PhysicalRemoteAddresses", "AddressID")
                Columns.Add("RemoteAddressText", GetType(String))
            End Sub

            Public Function FindByAddressID(ByVal aID As Integer) As PhysicalRemoteAddressesRow
                Return FindByKey(aID)
            End Function

            Public Function AddPhysicalRemoteAddressesRow(ByVal aText As String) As PhysicalRemoteAddressesRow
                Dim lRow As PhysicalRemoteAddressesRow = CType(NewRow(), PhysicalRemoteAddressesRow)
                ' The text is stored unchanged; no format check is made here.
                lRow("RemoteAddressText") = aText
                Rows.Add(lRow)
                Return lRow
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New PhysicalRemoteAddressesRow(aBuilder)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New PhysicalRemoteAddressesDataTable()
            End Function
        End Class

        Public Class PhysicalRemoteAddressesRow
            Inherits CommunicationRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public ReadOnly Property AddressID As Integer
                Get
                    Return CInt(Me("AddressID"))
                End Get
            End Property
            Public Property RemoteAddressText As String
                Get
                    Return GetValue(Of String)("RemoteAddressText", String.Empty)
                End Get
                Set(value As String)
                    Me("RemoteAddressText") = value
                End Set
            End Property
            Public Overrides Function ToString() As String
                Return RemoteAddressText
            End Function
        End Class
#End Region

        ''' <summary>
        ''' Shared by all enum-as-text columns. Enum.TryParse ignores case, so "modem" gives MODEM;
        ''' numeric text such as "1" parses too, and any integer is accepted even without a member.
        ''' Nothing, empty text or an unknown name give aDefault.
        ''' </summary>
        Private Shared Function ParseEnum(Of T As Structure)(ByVal aText As String, ByVal aDefault As T) As T
            Dim lValue As T
            If Not String.IsNullOrEmpty(aText) AndAlso [Enum].TryParse(aText, True, lValue) Then Return lValue
            Return aDefault
        End Function

        ' Members of the communication settings used by the IEC emergency readout command (wpfGO2):
        ' the physical port of a channel and its type.

        ''' <summary>Kind of the physical port a channel goes through.</summary>
        Public Enum PhysicalPortTypeNames
            ''' <summary>
            ''' Ports have their own numbering; PhysicalPortsRow maps NETWORK to IP and the other
            ''' interfaces to the port of the same kind.
            ''' </summary>
            Serial = 0
            Optical = 1
            Modem = 2
            IP = 3
        End Enum

        ''' <summary>The type of a physical port.</summary>
        Public Class PhysicalPortTypesRow
            ''' <summary>
            ''' Fixed when the object is made; within the shown code only PhysicalPortsRow creates
            ''' these, through the Friend constructor.
            ''' </summary>
            Private ReadOnly m_PortType As PhysicalPortTypeNames
            Friend Sub New(ByVal aPortType As PhysicalPortTypeNames)
                m_PortType = aPortType
            End Sub
            Public ReadOnly Property PortType As PhysicalPortTypeNames
                Get
                    Return m_PortType
                End Get
            End Property
        End Class

        ''' <summary>The physical port of a channel, given by the channel's physical interface.</summary>
        Public Class PhysicalPortsRow
            ''' <summary>
            ''' Only a reference to the channel row is kept, so the port type is read from the row's
            ''' current PhysicalInterfaceType each time.
            ''' </summary>
            Private ReadOnly m_Channel As CommunicationChannelsRow
            Friend Sub New(ByVal aChannel As CommunicationChannelsRow)
                m_Channel = aChannel
            End Sub
            Public ReadOnly Property PhysicalPortTypesRow As PhysicalPortTypesRow
                Get
                    ' Example: a channel stored with "NETWORK" gives IP; SERIAL, and any value
                    ' that no case names, give Serial.
                    Select Case m_Channel.PhysicalInterfaceTypeValue
                        Case PhysicalInterfaceTypeNames.NETWORK
                            Return New PhysicalPortTypesRow(PhysicalPortTypeNames.IP)
                        Case PhysicalInterfaceTypeNames.OPTICAL
                            Return New PhysicalPortTypesRow(PhysicalPortTypeNames.Optical)
                        Case PhysicalInterfaceTypeNames.MODEM
                            Return New PhysicalPortTypesRow(PhysicalPortTypeNames.Modem)
                        Case Else
                            Return New PhysicalPortTypesRow(PhysicalPortTypeNames.Serial)
                    End Select
                End Get
            End Property
        End Class

        Partial Public Class CommunicationChannelsRow
            Public ReadOnly Property PhysicalPortsRow As PhysicalPortsRow
                Get
                    ' A new wrapper on every read; nothing is cached, so a change to the channel's
                    ' interface type shows up at the next read.
                    Return New PhysicalPortsRow(Me)
                End Get
            End Property
        End Class

    End Class

End Namespace
