Imports System.Globalization
Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Options of a client: the culture and the device connection options. A client derives from
    ''' it to add its own options and to keep them in its settings (GetAppSettings/SetAppSettings).
    ''' </summary>
    Public Class dMAPOptionsManagement
        Inherits DeviceConnectionOptions

        Private m_Culture As CultureInfo
        Private m_UserCultureSupported As Boolean = False

        Public Event OptionsChanged As EventHandler

        Public Sub New(ByVal aCulture As CultureInfo)
            m_Culture = If(aCulture, CultureInfo.CurrentUICulture)
            SetDefaults()
        End Sub

        Private Sub SetDefaults()
            ObjectListSource = DeviceConnectionOptions.ObjectListSources.FromDScModule
            ReconnectCondition = ILocalDeviceConnection.ObjectListSyncConditions.ConnectionReconnected
            DataTypeDefinition = DeviceConnectionOptions.AttributeTypeDefinitionSources.DeviceDescription
            ShowInactiveObjects = False
            LoadUnitScaler = False
            CheckAccessRights = True
            WriteCommandAbortingMode = IDeviceDescriptionConnection2.WriteAbortingModes.Matched
            DataSyncMode = IDeviceDescriptionConnection2.WriteSynchronisationModes.Synchronized
        End Sub

#Region " Properties "

        Public Property Culture As CultureInfo
            Get
                Return m_Culture
            End Get
            Set(ByVal value As CultureInfo)
                m_Culture = If(value, CultureInfo.CurrentUICulture)
            End Set
        End Property

        ''' <summary>
        ''' When True the user interface follows the culture of the user (Culture), else the
        ''' invariant texts are shown.
        ''' </summary>
        Public Property UserCultureSupported As Boolean
            Get
                Return m_UserCultureSupported
            End Get
            Set(ByVal value As Boolean)
                m_UserCultureSupported = value
                If value AndAlso m_Culture IsNot Nothing Then
                    System.Threading.Thread.CurrentThread.CurrentUICulture = m_Culture
                End If
            End Set
        End Property

        Public Property ReconnectCondition As ILocalDeviceConnection.ObjectListSyncConditions
        Public Property DataTypeDefinition As DeviceConnectionOptions.AttributeTypeDefinitionSources
        Public Property ShowInactiveObjects As Boolean
        Public Property LoadUnitScaler As Boolean
        Public Property CheckAccessRights As Boolean
        Public Property WriteCommandAbortingMode As IDeviceDescriptionConnection2.WriteAbortingModes
        Public Property DataSyncMode As IDeviceDescriptionConnection2.WriteSynchronisationModes

#End Region

#Region " Methods "

        ''' <summary>
        ''' Loads the options. The base options are not stored: they get their defaults.
        ''' </summary>
        Public Overridable Sub GetAppSettings()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Saves the options and tells the listeners.
        ''' </summary>
        Public Overridable Sub SetAppSettings()
            RaiseEvent OptionsChanged(Me, EventArgs.Empty)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Shows the options of a dMAPOptionsManagement to the user.
    ''' </summary>
    Public Class dMAPOptionsManagementViewModel

        Private ReadOnly m_Model As dMAPOptionsManagement

        Public Sub New(ByVal aModel As dMAPOptionsManagement)
            m_Model = aModel
        End Sub

        Public ReadOnly Property Model As dMAPOptionsManagement
            Get
                Return m_Model
            End Get
        End Property

        ''' <summary>
        ''' Shows the options in a property grid; OK saves them (SetAppSettings), Cancel reloads
        ''' the stored ones.
        ''' </summary>
        Public Overridable Function ShowOptionsDialog(ByVal owner As IWin32Window, Optional ByVal HideExpertOptions As Boolean = False) As DialogResult
            Using dlg As New Form()
                dlg.Text = "Options"
                dlg.StartPosition = FormStartPosition.CenterParent
                dlg.FormBorderStyle = FormBorderStyle.SizableToolWindow
                dlg.ClientSize = New Size(420, 380)
                Dim grid As New PropertyGrid() With {.Dock = DockStyle.Fill, .SelectedObject = m_Model, .Enabled = True}
                grid.HelpVisible = Not HideExpertOptions
                Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
                Dim cmdCancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
                Dim cmdOk As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK}
                buttons.Controls.Add(cmdCancel)
                buttons.Controls.Add(cmdOk)
                dlg.Controls.Add(grid)
                dlg.Controls.Add(buttons)
                dlg.AcceptButton = cmdOk
                dlg.CancelButton = cmdCancel
                Dim result As DialogResult = dlg.ShowDialog(owner)
                If result = DialogResult.OK Then
                    m_Model.SetAppSettings()
                Else
                    m_Model.GetAppSettings()
                End If
                Return result
            End Using
        End Function

    End Class

End Namespace
