' Adjusts licensing for the dMAP110 client. It fills the shared user group table and lets a user
' who logs in as Administrator be moved to a user group given by local Windows group membership.
' It then turns the resulting rights into permission flags on the client. Login must run before
' UpdateLicensedApplicationConfiguration, because Login computes the two Windows role flags that
' the configuration step copies onto the client.
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP.WPF
Imports System.ComponentModel
Imports System.Threading

Public Class dMAP110LicenseManagement
  Inherits NORLANIA.MAP.Client.GUILayer.Windows.dMAPLicenseManagement

#Region " local constants "
  ''' <summary>
  ''' Prefix of the local Windows group names checked in Login; each name is the machine name, a
  ''' backslash, this prefix and the enum name of a user group.
  ''' </summary>
  Private Const WINDOWS_ROLE_PREFIX As String = "MAP110_"
#End Region

#Region " properties "
  ''' <summary>
  ''' Set by Login when the Windows user is in the built-in Administrators role; handed to the
  ''' client as the right to change the license of a Windows role user group.
  ''' </summary>
  Private m_IsMAP110WindowsRolesAdministrator As Boolean = False
  Protected ReadOnly Property IsMAP110WindowsRolesAdministrator() As Boolean
    Get
      Return m_IsMAP110WindowsRolesAdministrator
    End Get
  End Property

  ''' <summary>
  ''' Set by Login when a local Windows group matching a user group was found; handed to the client
  ''' as the right to trace to the system event log.
  ''' </summary>
  Private m_IsMAP110WindowsRole As Boolean = False
  Protected ReadOnly Property IsMAP110WindowsRole() As Boolean
    Get
      Return m_IsMAP110WindowsRole
    End Get
  End Property
#End Region


  Protected Overrides Sub InitializeUserGroupTable()
    ' Registers fifteen user groups with their enum ID and display name; only Sales Support gets
    ' False as the third argument.
    With NORLANIA.MAP.Licensing.LicenseClass.s_UserGroups.UserGroupTable
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.NORLANIADevelopment), "NORLANIA Development", True)
      ' Entwicklungs Group für NORLANIA
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.HeadQuarter), "Head Quarter", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Professional), "Professional", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.SalesSupport), "Sales Support", False)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Administrator), "Administrator", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.E470User), "E470 User", True)
      ' 4.700 User
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Standard), "Standard", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Certification), "Certification", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Engineering), "Engineering", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Installation), "Installation", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Reader), "Reader", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.FieldInspection), "Field Inspection", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Consumer), "Consumer", True)
      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Demo), "Demo", True)

      .AddUserGroupTableRow( _
        CInt(NORLANIA.MAP.Licensing.LicenseClass.UserGroups.SecurityOfficer), "Security Officer", True)
    End With
  End Sub

  Public Overrides Function Login(Optional ByVal isIgnoreLicense As Boolean = False) As Boolean
    ' Both flags are cleared first so values from an earlier login never survive a failed or
    ' non-administrator login.
    m_IsMAP110WindowsRolesAdministrator = False

    m_IsMAP110WindowsRole = False

    If MyBase.Login(isIgnoreLicense) Then
      Select Case MyBase.UserGroup
        Case NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Administrator
          Dim oWindowsPrincipal As System.Security.Principal.WindowsPrincipal = Nothing
          Dim sGroupName As String = Nothing
          Dim eUserGroup As NORLANIA.MAP.Licensing.LicenseClass.UserGroups = 0

          ' Get the Principal Object for the Current Thread
          System.Threading.Thread.GetDomain().SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)
          ' The principal policy is switched to Windows principals just before this, so
          ' CurrentPrincipal can be cast to WindowsPrincipal for the role checks.
          oWindowsPrincipal = CType(System.Threading.Thread.CurrentPrincipal, System.Security.Principal.WindowsPrincipal)

          If oWindowsPrincipal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
            m_IsMAP110WindowsRolesAdministrator = True
          End If

          ' The first matching group replaces Administrator and ends the search; for the Reader
          ' group on machine PC01 the checked name is PC01\ followed by WINDOWS_ROLE_PREFIX and
          ' Reader. The development group is skipped, so it can never be gained through a Windows
          ' group.
          For Each oUserGroupTableRow In MyBase.UserGroupTable
            eUserGroup = CType(oUserGroupTableRow.EnumID, NORLANIA.MAP.Licensing.LicenseClass.UserGroups)
            ' Ignore SuperUser
            If eUserGroup <> NORLANIA.MAP.Licensing.LicenseClass.UserGroups.NORLANIADevelopment Then
              sGroupName = String.Concat(Environment.MachineName, "\", WINDOWS_ROLE_PREFIX, eUserGroup.ToString())
              If oWindowsPrincipal.IsInRole(sGroupName) Then
                MyBase.SetUserGroup(eUserGroup)
                m_IsMAP110WindowsRole = True
                Exit For
              End If
            End If
          Next

        Case Else
          Exit Select
      End Select
    End If
    ' Reports the login state on every path, including a failed base login and groups other than
    ' Administrator.
    Return IsLoggedIn
  End Function

  Public Overrides Sub UpdateLicensedApplicationConfiguration(ByVal aClient As dMAPClient)
    MyBase.UpdateLicensedApplicationConfiguration(aClient)

    ' DirectCast throws InvalidCastException if the client is not a dMAP110; the base
    ' configuration is applied first, then the dMAP110 flags are set.
    Dim oClient As dMAP110 = DirectCast(aClient, dMAP110)
    oClient.ChangeLicenseOfWindowsRoleUserGroupAllowed = Me.IsMAP110WindowsRolesAdministrator
    oClient.TraceToSystemEventLogAllowed = Me.IsMAP110WindowsRole

    ' Switching user groups needs professional rights or the Administrator group, while the
    ' manufacturer client and continuous execution need professional rights alone.
    oClient.SwitchUserGroupAllowed = Me.HasProfessionalGroupRights OrElse Me.IsAdministratorGroup
    oClient.ProprietaryClientsAllowed = Me.IsLoggedIn
    oClient.ManufacturerClientAllowed = Me.HasProfessionalGroupRights

    oClient.CommunicationLogAllowed = IsLoggedIn
    ' Opening documents and running read and write commands are allowed for everyone; saving and
    ' the communication log need a logged-in user.
    oClient.OpenDocumentAllowed = True
    oClient.OpenTOUDocumentAllowed = True
    oClient.SaveDocumentAllowed = IsLoggedIn

    ' Set through the class name, so this is a shared setting that applies to every firmware
    ' update command, not just this client.
    GuiCmdFirmwareUpdateBaseClass.DeviceInitializationAllowed = Me.HasProfessionalGroupRights

    ' Demo users lose device-specific trees and E470 users lose generic trees; every other group
    ' keeps both.
    oClient.DeviceSpecificTreesAllowed = Not Me.IsDemoGroup
    oClient.GenericTreesAllowed = Not Me.IsE470UserGroup
    oClient.ContinuousCommandExecutionAllowed = Me.HasProfessionalGroupRights
    oClient.ReadCommandsAllowed = True
    oClient.WriteCommandsAllowed = True
  End Sub

End Class
