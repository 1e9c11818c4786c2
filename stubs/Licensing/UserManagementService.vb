' Stand-in for the sign-in service NORLANIA.dMAP.UserManagement (the user store and its login are not available here; see README): no user exists, no login succeeds, no master password is set.
Namespace NORLANIA.dMAP.UserManagement

    ''' <summary>
    ''' Sign-in service: holds the user signed in (never anyone here) and the audit log switch.
    ''' </summary>
    Public Class UserManagementService

        Public Enum LicenseTypeEnum
            None = 0
            MAP110
            dMAP
        End Enum

        ''' <summary>
        ''' The application the sign-in is asked for.
        ''' </summary>
        Public Shared CURRENT_APPLICATION As LicenseTypeEnum = LicenseTypeEnum.None

        ''' <summary>
        ''' The user signed in; stays Nothing, since no login succeeds.
        ''' </summary>
        Public Shared s_CurrentLoggedInUser As UserInformation = Nothing

        Private Shared s_AuditLoggingInitialized As Boolean = False

        Public Shared ReadOnly Property AuditLoggingInitialized As Boolean
            Get
                Return s_AuditLoggingInitialized
            End Get
        End Property

        ''' <summary>
        ''' Prepares the audit log of sign-in attempts (only a flag here; nothing is written).
        ''' </summary>
        Public Sub InitAuditLogging()
            s_AuditLoggingInitialized = True
        End Sub

        ''' <summary>
        ''' Checks a user name and password against the user store. No store exists: refused.
        ''' </summary>
        Public Function Login(ByVal aUserName As String, ByVal aPassword As String) As Boolean
            s_CurrentLoggedInUser = Nothing
            Return False
        End Function

        ''' <summary>
        ''' Reads the stored master password into the model. None is stored: False.
        ''' </summary>
        Public Function GetMasterPassword(ByVal aModel As LicenseModel) As Boolean
            If aModel IsNot Nothing Then
                aModel.UserName = Nothing
                aModel.Password = Nothing
            End If
            Return False
        End Function

    End Class

    ''' <summary>
    ''' A user of the user store.
    ''' </summary>
    Public Class UserInformation
        Public Property UserID As String
        Public Property UserName As String
        Public Property UserGroup As String
    End Class

    ''' <summary>
    ''' Master password data of the user store.
    ''' </summary>
    Public Class LicenseModel
        Public Property UserName As String
        Public Property Password As String
    End Class

End Namespace

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Client side of the sign-in: shows the login and tells whether a master password is set.
    ''' Stand-in: no login dialog exists, the login is refused.
    ''' </summary>
    Public Class dMAPUserManagement

        Private m_Owner As System.Windows.Forms.Form = Nothing
        Private ReadOnly m_Service As New NORLANIA.dMAP.UserManagement.UserManagementService

        Public ReadOnly Property Owner As System.Windows.Forms.Form
            Get
                Return m_Owner
            End Get
        End Property

        Public Sub Initialise(ByVal aOwner As System.Windows.Forms.Form)
            m_Owner = aOwner
        End Sub

        ''' <summary>
        ''' Asks for the login. No user store exists: the login fails and no user is signed in.
        ''' </summary>
        Public Function ShowUserLogin() As Boolean
            Return m_Service.Login(Environment.UserName, Nothing)
        End Function

        ''' <summary>
        ''' True when the user store has a master password (copied into aModel).
        ''' </summary>
        Public Shared Function IsMasterPassworsSet(ByVal aModel As NORLANIA.dMAP.UserManagement.LicenseModel) As Boolean
            Return New NORLANIA.dMAP.UserManagement.UserManagementService().GetMasterPassword(aModel)
        End Function

    End Class

End Namespace
