Imports NORLANIA.MAP.Licensing

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' User groups and licence of a client. The user-group table, the group rights and
    ''' SetUserGroup are kept here; the licence itself comes from LicenseClass, which finds no
    ''' licence in this build: Login leaves the user in NoUserGroup (not logged in).
    ''' </summary>
    Public Class dMAPLicenseManagement

        Private ReadOnly m_License As LicenseClass
        Private m_UserGroup As LicenseClass.UserGroups = LicenseClass.UserGroups.NoUserGroup
        Private m_UserName As String = Nothing

        ''' <summary>
        ''' Raised when the user group changes (login, SetUserGroup, licence removal).
        ''' </summary>
        Public Event UserGroupChanged As EventHandler

        Public Sub New()
            m_License = New LicenseClass(AppDomain.CurrentDomain.FriendlyName)
            InitializeUserGroupTable()
        End Sub

#Region " Properties "

        Public ReadOnly Property UserGroup As LicenseClass.UserGroups
            Get
                Return m_UserGroup
            End Get
        End Property

        ''' <summary>
        ''' Display name of the current group, from the user group table.
        ''' </summary>
        Public ReadOnly Property UserGroupName As String
            Get
                Return LicenseClass.UserGroupToStringFull(m_UserGroup)
            End Get
        End Property

        Public ReadOnly Property UserName As String
            Get
                Return m_UserName
            End Get
        End Property

        ''' <summary>
        ''' The groups this client knows (filled by InitializeUserGroupTable).
        ''' </summary>
        Public ReadOnly Property UserGroupTable As UserGroupsDataSet.UserGroupTableDataTable
            Get
                Return LicenseClass.s_UserGroups.UserGroupTable
            End Get
        End Property

        ''' <summary>
        ''' A user is logged in while he belongs to a group of the table.
        ''' </summary>
        Public ReadOnly Property IsLoggedIn As Boolean
            Get
                Return m_UserGroup <> LicenseClass.UserGroups.NoUserGroup
            End Get
        End Property

        Public ReadOnly Property IsNORLANIADevelopmentGroup As Boolean
            Get
                Return m_UserGroup = LicenseClass.UserGroups.NORLANIADevelopment
            End Get
        End Property

        Public ReadOnly Property IsAdministratorGroup As Boolean
            Get
                Return m_UserGroup = LicenseClass.UserGroups.Administrator OrElse m_UserGroup = LicenseClass.UserGroups.Admin
            End Get
        End Property

        Public ReadOnly Property IsDemoGroup As Boolean
            Get
                Return m_UserGroup = LicenseClass.UserGroups.Demo OrElse m_UserGroup = LicenseClass.UserGroups.DemoBase
            End Get
        End Property

        Public ReadOnly Property IsE470UserGroup As Boolean
            Get
                Return m_UserGroup = LicenseClass.UserGroups.E470User
            End Get
        End Property

        Public ReadOnly Property IsReaderGroup As Boolean
            Get
                Return m_UserGroup = LicenseClass.UserGroups.Reader
            End Get
        End Property

        ''' <summary>
        ''' Development, head quarter, professional and sales support users have the professional
        ''' rights (expert commands, continuous execution, device initialisation).
        ''' </summary>
        Public ReadOnly Property HasProfessionalGroupRights As Boolean
            Get
                Select Case m_UserGroup
                    Case LicenseClass.UserGroups.NORLANIADevelopment, LicenseClass.UserGroups.NORLANIA,
                         LicenseClass.UserGroups.HeadQuarter, LicenseClass.UserGroups.Professional,
                         LicenseClass.UserGroups.SalesSupport, LicenseClass.UserGroups.Sales_Support
                        Return True
                    Case Else
                        Return False
                End Select
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Fills the user group table of the client (EnumID, display name, enabled).
        ''' </summary>
        Protected Overridable Sub InitializeUserGroupTable()
        End Sub

        ''' <summary>
        ''' Logs the Windows user in with the group of his licence. Without a licence the user
        ''' stays in NoUserGroup and False is returned; aIsIgnoreLicense only suppresses nothing
        ''' here, the check stays in force.
        ''' </summary>
        Public Overridable Function Login(Optional ByVal isIgnoreLicense As Boolean = False) As Boolean
            Dim licensedGroup As LicenseClass.UserGroups = LicenseClass.UserGroups.NoUserGroup
            m_UserName = Environment.UserName
            If m_License.FindLicense(m_UserName, licensedGroup) Then
                SetUserGroup(licensedGroup)
            Else
                SetUserGroup(LicenseClass.UserGroups.NoUserGroup)
            End If
            Return IsLoggedIn
        End Function

        ''' <summary>
        ''' Puts the user into a group. Only NoUserGroup or an enabled group of the user group
        ''' table is accepted; returns False (group unchanged) otherwise.
        ''' </summary>
        Public Function SetUserGroup(ByVal aUserGroup As LicenseClass.UserGroups) As Boolean
            If aUserGroup <> LicenseClass.UserGroups.NoUserGroup Then
                Dim row As UserGroupsDataSet.UserGroupTableRow = UserGroupTable.FindByEnumID(CInt(aUserGroup))
                If row Is Nothing OrElse Not row.Enabled Then
                    Return False
                End If
            End If
            If m_UserGroup <> aUserGroup Then
                m_UserGroup = aUserGroup
                RaiseEvent UserGroupChanged(Me, EventArgs.Empty)
            End If
            Return True
        End Function

        ''' <summary>
        ''' Sets the client flags that depend on the licence and the user group.
        ''' </summary>
        Public Overridable Sub UpdateLicensedApplicationConfiguration(ByVal aClient As dMAPClient)
            If aClient Is Nothing Then Return
            aClient.UseLicensedFunctionalityAllowed = IsLoggedIn
            aClient.UseExpertConfigurationAllowed = IsNORLANIADevelopmentGroup
            aClient.SwitchUserGroupAllowed = HasProfessionalGroupRights
            aClient.ProprietaryClientsAllowed = IsLoggedIn
            aClient.ManufacturerClientAllowed = HasProfessionalGroupRights
            aClient.CommunicationLogAllowed = IsLoggedIn
            aClient.OpenDocumentAllowed = True
            aClient.OpenTOUDocumentAllowed = True
            aClient.SaveDocumentAllowed = IsLoggedIn
            aClient.ReadCommandsAllowed = True
            aClient.WriteCommandsAllowed = IsLoggedIn
            aClient.TraceToSystemEventLogAllowed = False
            aClient.ChangeLicenseOfWindowsRoleUserGroupAllowed = False
        End Sub

        ''' <summary>
        ''' Writes a licence for a user and group. The licence part refuses (no key can be
        ''' validated here): False, the group is unchanged.
        ''' </summary>
        Public Function SetNewLicenseForUser(ByVal aUserName As String, ByVal aUserGroup As LicenseClass.UserGroups, ByVal aLicenseKey As String) As Boolean
            Return m_License.SetLicense(aUserName, aUserGroup, aLicenseKey)
        End Function

        ''' <summary>
        ''' Removes the licence of the installation; the user falls back to NoUserGroup.
        ''' </summary>
        Public Sub RemoveLicense()
            m_License.RemoveLicense(False)
            SetUserGroup(LicenseClass.UserGroups.NoUserGroup)
        End Sub

        ''' <summary>
        ''' Removes the service-organisation licence (there is none).
        ''' </summary>
        Public Sub RemoveSOLicense()
            m_License.RemoveLicense(True)
        End Sub

#End Region

    End Class

End Namespace
