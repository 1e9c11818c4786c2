Imports System.Configuration
Imports System.Collections.Specialized

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' User settings of the client base form: the recently used files, newest first.
    ''' </summary>
    Public NotInheritable Class dMAPClientSettings
        Inherits ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the one shared instance so that reads and writes from several threads
        ''' are serialized.
        ''' </summary>
        Private Shared ReadOnly s_Default As dMAPClientSettings = CType(Synchronized(New dMAPClientSettings()), dMAPClientSettings)

        Public Shared ReadOnly Property [Default] As dMAPClientSettings
            Get
                Return s_Default
            End Get
        End Property

        ''' <summary>
        ''' A user-scoped setting is kept per Windows user and may be changed at run time.
        ''' </summary>
        <UserScopedSetting()>
        Public Property MRUFiles As StringCollection
            Get
                Return CType(Me("MRUFiles"), StringCollection)
            End Get
            Set(ByVal value As StringCollection)
                ' The new list is only held in memory until Save is called on the settings.
                Me("MRUFiles") = value
            End Set
        End Property

    End Class

End Namespace
