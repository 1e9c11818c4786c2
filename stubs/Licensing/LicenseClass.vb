' Stand-in for the licence library NORLANIA.MAP.Licensing (licence files and keys are not available here; see README): no licence is ever found, so every check refuses.
Namespace NORLANIA.MAP.Licensing

    ''' <summary>
    ''' Licence of one installation: the user groups, their table and the licence checks. No
    ''' licence exists here, so every licence check refuses and no licence can be set.
    ''' </summary>
    Public Class LicenseClass

        Public Enum UserGroups
            NoUserGroup = 0
            NORLANIA
            NORLANIADevelopment
            Superuser
            HeadQuarter
            Administrator
            Admin
            Professional
            SalesSupport
            Sales_Support
            Certification
            Engineering
            Installation
            Reader
            FieldInspection
            Field_Inspection
            Consumer
            Demo
            DemoBase
            Standard
            E470User
            E470_Fluid_Spezial
            SecurityOfficer
            TroubleShooter
            Internal
            ExpertBasic
            AssignedEnergyAdvanced
            AssignedEnergyBasic
            NORLANIASupport
            NORLANIASupportImportExcel
            NORLANIASupportGSM2PABX
            GSM2PabxAndMonitor
            OEM
            OEM_Service
            Service
            Trace
            Area_2
            Area_3
            Area_4
            Area_5
            Area_6
            Entsorgung
            LC_TO_PROCESS
            STPD_Verifikation
            STPD_Pilotversuch
            STPD_Engineering
            Produktion_Service
            Produktion_Montage
            Produktion_Endkontrolle
        End Enum

        ''' <summary>
        ''' The user groups known to the application; the client fills the table once
        ''' (dMAPLicenseManagement.InitializeUserGroupTable).
        ''' </summary>
        Public Shared ReadOnly s_UserGroups As New UserGroupsDataSet

        Private ReadOnly m_ApplicationName As String

        Public Sub New(ByVal aApplicationName As String)
            m_ApplicationName = aApplicationName
        End Sub

        Public ReadOnly Property ApplicationName As String
            Get
                Return m_ApplicationName
            End Get
        End Property

        ''' <summary>
        ''' Full display text of a group: the name given in the user group table, else the enum
        ''' name with underscores as blanks.
        ''' </summary>
        Public Shared Function UserGroupToStringFull(ByVal aUserGroup As UserGroups) As String
            Dim row As UserGroupsDataSet.UserGroupTableRow = s_UserGroups.UserGroupTable.FindByEnumID(CInt(aUserGroup))
            If row IsNot Nothing Then
                Return row.Name
            End If
            Return aUserGroup.ToString().Replace("_"c, " "c)
        End Function

        ''' <summary>
        ''' Looks for the licence of a user. No licence store exists here: nothing is found.
        ''' </summary>
        Public Function FindLicense(ByVal aUserName As String, ByRef aUserGroup As UserGroups) As Boolean
            aUserGroup = UserGroups.NoUserGroup
            Return False
        End Function

        ''' <summary>
        ''' Writes a licence for a user. Without a licence key nothing can be written: refused.
        ''' </summary>
        Public Function SetLicense(ByVal aUserName As String, ByVal aUserGroup As UserGroups, ByVal aKey As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Removes the installation's licence; there is none, so nothing is removed.
        ''' </summary>
        Public Function RemoveLicense(ByVal aSOLicense As Boolean) As Boolean
            Return False
        End Function

    End Class

    ''' <summary>
    ''' Table of the user groups an application knows (EnumID = LicenseClass.UserGroups value).
    ''' </summary>
    Public Class UserGroupsDataSet
        Inherits DataSet

        Private ReadOnly m_UserGroupTable As UserGroupTableDataTable

        Public Sub New()
            MyBase.New("UserGroupsDataSet")
            m_UserGroupTable = New UserGroupTableDataTable()
            Tables.Add(m_UserGroupTable)
        End Sub

        Public ReadOnly Property UserGroupTable As UserGroupTableDataTable
            Get
                Return m_UserGroupTable
            End Get
        End Property

        Public Class UserGroupTableDataTable
            Inherits TypedTableBase(Of UserGroupTableRow)

            Public Sub New()
                MyBase.New()
                TableName = "UserGroupTable"
                Dim idColumn As New DataColumn("EnumID", GetType(Integer))
                idColumn.AllowDBNull = False
                Columns.Add(idColumn)
                Columns.Add(New DataColumn("Name", GetType(String)))
                Columns.Add(New DataColumn("Enabled", GetType(Boolean)))
                PrimaryKey = {idColumn}
            End Sub

            Public ReadOnly Property EnumIDColumn As DataColumn
                Get
                    Return Columns("EnumID")
                End Get
            End Property

            Public ReadOnly Property NameColumn As DataColumn
                Get
                    Return Columns("Name")
                End Get
            End Property

            Public ReadOnly Property EnabledColumn As DataColumn
                Get
                    Return Columns("Enabled")
                End Get
            End Property

            Default Public ReadOnly Property Item(ByVal index As Integer) As UserGroupTableRow
                Get
                    Return CType(Rows(index), UserGroupTableRow)
                End Get
            End Property

            Public ReadOnly Property Count As Integer
                Get
                    Return Rows.Count
                End Get
            End Property

            ''' <summary>
            ''' Adds a group; a group already in the table keeps its row and gets the new name and
            ''' state.
            ''' </summary>
            Public Function AddUserGroupTableRow(ByVal aEnumID As Integer, ByVal aName As String, ByVal aEnabled As Boolean) As UserGroupTableRow
                Dim row As UserGroupTableRow = FindByEnumID(aEnumID)
                If row Is Nothing Then
                    row = CType(NewRow(), UserGroupTableRow)
                    row.EnumID = aEnumID
                    row.Name = aName
                    row.Enabled = aEnabled
                    Rows.Add(row)
                Else
                    row.Name = aName
                    row.Enabled = aEnabled
                End If
                Return row
            End Function

            Public Function FindByEnumID(ByVal aEnumID As Integer) As UserGroupTableRow
                Return CType(Rows.Find(aEnumID), UserGroupTableRow)
            End Function

            Public Function FindByName(ByVal aName As String) As UserGroupTableRow
                For Each row As UserGroupTableRow In Me
                    If String.Equals(row.Name, aName, StringComparison.OrdinalIgnoreCase) Then
                        Return row
                    End If
                Next
                Return Nothing
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New UserGroupTableRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(UserGroupTableRow)
            End Function

            Protected Overrides Function CreateInstance() As DataTable
                Return New UserGroupTableDataTable()
            End Function
        End Class

        Public Class UserGroupTableRow
            Inherits DataRow

            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub

            Public Property EnumID As Integer
                Get
                    Return CInt(Me("EnumID"))
                End Get
                Set(ByVal value As Integer)
                    Me("EnumID") = value
                End Set
            End Property

            Public Property Name As String
                Get
                    If IsDBNull(Me("Name")) Then Return String.Empty
                    Return CStr(Me("Name"))
                End Get
                Set(ByVal value As String)
                    Me("Name") = value
                End Set
            End Property

            Public Property Enabled As Boolean
                Get
                    If IsDBNull(Me("Enabled")) Then Return False
                    Return CBool(Me("Enabled"))
                End Get
                Set(ByVal value As Boolean)
                    Me("Enabled") = value
                End Set
            End Property

            Public ReadOnly Property UserGroup As LicenseClass.UserGroups
                Get
                    Return CType(EnumID, LicenseClass.UserGroups)
                End Get
            End Property
        End Class

    End Class

End Namespace
