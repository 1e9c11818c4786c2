Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Client.GUILayer.Windows

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' The communication settings of a client (devices, channels and their relations in a
    ''' DeviceCommunicationDataSet), the connection selected by the user and the binding of the
    ''' client's device combo box to them.
    ''' </summary>
    Public Class CommunicationSettingsManagement

        ''' <summary>
        ''' Which table the device combo box lists.
        ''' </summary>
        Public Enum BindingStates
            None
            Devices
            DeviceCommunicationChannelRelations
        End Enum

        Private ReadOnly m_Owner As dMAPClient
        Private ReadOnly m_Settings As DeviceCommunicationDataSet
        Private m_SelectedConnection As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow = Nothing
        Private m_LastSelectedDeviceID As Integer = -1
        Private m_BindingState As BindingStates = BindingStates.None
        Private m_IsBindingStateChanging As Boolean = False

        Public Event DeviceComboBoxSelectedIndexChanged()
        Public Event SelectedConnectionChanged As EventHandler

        Public Sub New(ByVal aOwner As dMAPClient)
            m_Owner = aOwner
            m_Settings = New DeviceCommunicationDataSet()
            LoadSettings()
            SelectFirstConnection()
            If m_Owner IsNot Nothing AndAlso m_Owner.DeviceToolStripComboBox IsNot Nothing Then
                AddHandler m_Owner.DeviceToolStripComboBox.SelectedIndexChanged, AddressOf DeviceToolStripComboBox_SelectedIndexChanged
                BindDeviceComboBox(BindingStates.Devices)
            End If
        End Sub

#Region " Properties "

        Public ReadOnly Property Settings As DeviceCommunicationDataSet
            Get
                Return m_Settings
            End Get
        End Property

        ''' <summary>
        ''' The device/channel relation the commands run on (Nothing when no connection is set up).
        ''' </summary>
        Public Property SelectedConnection As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow
            Get
                Return m_SelectedConnection
            End Get
            Set(ByVal value As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow)
                If value IsNot m_SelectedConnection Then
                    m_SelectedConnection = value
                    If value IsNot Nothing AndAlso value.DevicesRow IsNot Nothing Then
                        m_LastSelectedDeviceID = value.DevicesRow.DeviceID
                    End If
                    RaiseEvent SelectedConnectionChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        Public ReadOnly Property LastSelectedDeviceID As Integer
            Get
                Return m_LastSelectedDeviceID
            End Get
        End Property

        Public ReadOnly Property BindingState As BindingStates
            Get
                Return m_BindingState
            End Get
        End Property

        ''' <summary>
        ''' True while the device combo box is being bound to another table.
        ''' </summary>
        Public ReadOnly Property IsBindingStateChanging As Boolean
            Get
                Return m_IsBindingStateChanging
            End Get
        End Property

        Private ReadOnly Property SelectedInterfaceTypeName As String
            Get
                If m_SelectedConnection Is Nothing OrElse m_SelectedConnection.CommunicationChannelsRow Is Nothing Then Return String.Empty
                Return m_SelectedConnection.CommunicationChannelsRow.PhysicalInterfaceTypeValue.ToString()
            End Get
        End Property

        ''' <summary>
        ''' The selected channel is a network (TCP) port.
        ''' </summary>
        Public ReadOnly Property IsTcpPortType As Boolean
            Get
                Return String.Equals(SelectedInterfaceTypeName, DeviceCommunicationDataSet.PhysicalInterfaceTypeNames.NETWORK.ToString(), StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>
        ''' The selected channel is a modem port (PSTN, GSM ...).
        ''' </summary>
        Public ReadOnly Property IsModemPortType As Boolean
            Get
                Dim name As String = SelectedInterfaceTypeName
                Return name.IndexOf("MODEM", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                       name.IndexOf("PSTN", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                       name.IndexOf("GSM", StringComparison.OrdinalIgnoreCase) >= 0
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Full name of the settings file (DeviceCommunication.xml in the user's application data).
        ''' </summary>
        Public ReadOnly Property SettingsFileName As String
            Get
                Return IO.Path.Combine(DeviceCommunicationDataSet.DefaultPersistenceLocation, m_Settings.DefaultPersistenceName)
            End Get
        End Property

        ''' <summary>
        ''' Reads the stored settings; without a usable file one local connection is set up: the
        ''' optical port with DLMS, the public client without authentication.
        ''' </summary>
        Public Sub LoadSettings()
            Try
                If IO.File.Exists(SettingsFileName) Then
                    m_Settings.ReadXml(SettingsFileName, XmlReadMode.IgnoreSchema)
                End If
            Catch ex As Exception
                m_Settings.Clear()
            End Try
            If m_Settings.DeviceCommunicationChannelRelations.Rows.Count = 0 Then
                m_Settings.AddConnection("Meter", "Undefined", "Optical Port", DeviceCommunicationDataSet.PhysicalInterfaceTypeNames.OPTICAL,
                                         DeviceCommunicationDataSet.SessionProtocolNames.DLMS, DeviceCommunicationDataSet.PredefinedSecurityClientIDs.PublicClient,
                                         DeviceCommunicationDataSet.DataAccessAuthenticationMechanismNames.NONE)
            End If
        End Sub

        ''' <summary>
        ''' Writes the settings file.
        ''' </summary>
        Public Sub SaveSettings()
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(SettingsFileName))
            m_Settings.WriteXml(SettingsFileName, XmlWriteMode.IgnoreSchema)
        End Sub

        ''' <summary>
        ''' Selects the first relation of the settings (if any).
        ''' </summary>
        Public Sub SelectFirstConnection()
            If m_Settings.DeviceCommunicationChannelRelations.Rows.Count > 0 Then
                SelectedConnection = CType(m_Settings.DeviceCommunicationChannelRelations.Rows(0), DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow)
            Else
                SelectedConnection = Nothing
            End If
        End Sub

        ''' <summary>
        ''' After the session protocol of a channel changed: the GUI state of the selected
        ''' connection is refreshed.
        ''' </summary>
        Public Sub InitializeGuiStateOfNewChannel(ByVal aChannel As DeviceCommunicationDataSet.CommunicationChannelsRow)
            If aChannel Is Nothing Then Return
            RaiseEvent SelectedConnectionChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Lists the rows of the chosen table in the device combo box. The items are the typed rows
        ''' themselves (not DataRowViews), as the clients cast SelectedItem to the row type; the list
        ''' is built anew when the table changes.
        ''' </summary>
        Private Sub BindDeviceComboBox(ByVal aBindingState As BindingStates)
            m_IsBindingStateChanging = True
            Try
                Dim combo As BindableToolStripComboBox = m_Owner.DeviceToolStripComboBox
                Dim selected As Object = combo.SelectedItem
                combo.DataSource = Nothing
                Select Case aBindingState
                    Case BindingStates.Devices
                        combo.DisplayMember = "DeviceName"
                        combo.DataSource = m_Settings.Devices.Rows.Cast(Of DeviceCommunicationDataSet.DevicesRow)().ToList()
                    Case BindingStates.DeviceCommunicationChannelRelations
                        combo.DisplayMember = String.Empty
                        combo.DataSource = m_Settings.DeviceCommunicationChannelRelations.Rows.Cast(Of DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow)().ToList()
                End Select
                If selected IsNot Nothing AndAlso combo.ComboBox.Items.Contains(selected) Then combo.SelectedItem = selected
                If m_BindingState = BindingStates.None Then
                    AddHandler m_Settings.Devices.RowChanged, AddressOf BoundTable_Changed
                    AddHandler m_Settings.Devices.RowDeleted, AddressOf BoundTable_Changed
                    AddHandler m_Settings.DeviceCommunicationChannelRelations.RowChanged, AddressOf BoundTable_Changed
                    AddHandler m_Settings.DeviceCommunicationChannelRelations.RowDeleted, AddressOf BoundTable_Changed
                End If
                m_BindingState = aBindingState
            Finally
                m_IsBindingStateChanging = False
            End Try
        End Sub

        Private Sub BoundTable_Changed(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
            If m_IsBindingStateChanging OrElse e.Action = DataRowAction.Nothing OrElse e.Action = DataRowAction.Commit Then Return
            If e.Action = DataRowAction.Change AndAlso e.Row.RowState = DataRowState.Detached Then Return
            BindDeviceComboBox(m_BindingState)
        End Sub

        Private Sub DeviceToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            If m_IsBindingStateChanging Then Return
            Dim item As Object = m_Owner.DeviceToolStripComboBox.SelectedItem
            Dim device As DeviceCommunicationDataSet.DevicesRow = TryCast(item, DeviceCommunicationDataSet.DevicesRow)
            Dim relationItem As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow = TryCast(item, DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow)
            If relationItem IsNot Nothing Then
                SelectedConnection = relationItem
            ElseIf device IsNot Nothing Then
                For Each relation As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow In m_Settings.DeviceCommunicationChannelRelations.Rows
                    If relation.DevicesRow Is device Then
                        SelectedConnection = relation
                        Exit For
                    End If
                Next
            End If
            RaiseEvent DeviceComboBoxSelectedIndexChanged()
        End Sub

#End Region

    End Class

End Namespace
