Imports System.ComponentModel
Imports System.IO
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Licensing
Imports NORLANIA.MAP.Server

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Base form of a client: main menu, tool bars, communication log with its splitter, status
    ''' bar, the document, the options, the licence and the connection session. A client derives
    ''' from it, supplies its managers through the GetNew... functions and overrides the Handle...
    ''' methods. The base controls exist before the derived InitializeComponent runs.
    ''' </summary>
    Public Class dMAPClient
        Inherits System.Windows.Forms.Form

#Region " Fields "

        ''' <summary>
        ''' Created first in the constructor, before any base control or manager, so every later
        ''' step can already trace, including the MRU loading and saving errors.
        ''' </summary>
        Private ReadOnly m_Tracer As TracingClass
        ''' <summary>
        ''' Filled in the constructor from GetNewOptionsManager, or with a default manager when that
        ''' returns Nothing.
        ''' </summary>
        Private m_Options As dMAPOptionsManagement = Nothing
        ''' <summary>
        ''' Stays Nothing until Options is first clicked, and is then kept for later clicks.
        ''' </summary>
        Private m_OptionsViewModel As dMAPOptionsManagementViewModel = Nothing
        ''' <summary>
        ''' Protected, so derived clients can reach the licence manager directly as well as through
        ''' License. The constructor replaces a Nothing from GetNewLicenseManager with a default
        ''' manager.
        ''' </summary>
        Protected m_License As dMAPLicenseManagement = Nothing
        Private m_Session As dMAPClientSession = Nothing
        Private m_Document As DeviceDescriptionDocument = Nothing
        ''' <summary>
        ''' Nothing means there is no separate active document, and ActiveDocument then returns
        ''' m_Document. The Document setter clears it while it still points at the old document.
        ''' </summary>
        Private m_ActiveDocument As DeviceDescriptionDocument = Nothing
        ''' <summary>
        ''' Set in the Finally block of OnLoad, so it turns True even when the login or
        ''' HandleFormLoad throws.
        ''' </summary>
        Private m_IsLoaded As Boolean = False
        ''' <summary>
        ''' Set as the constructor's last step, after the managers, the session and the MRU list
        ''' exist.
        ''' </summary>
        Private m_IsBaseInitialized As Boolean = False
        ''' <summary>
        ''' Starts as NoUserGroup and is taken from License.UserGroup in OnLoad. After that, only
        ''' UpdateActiveUserGroup changes it.
        ''' </summary>
        Private m_ActiveUserGroup As LicenseClass.UserGroups = LicenseClass.UserGroups.NoUserGroup
        ''' <summary>
        ''' Nothing or empty makes DDSubsetInitialDirectory fall back to the user's Documents
        ''' folder.
        ''' </summary>
        Private m_DDSubsetInitialDirectory As String = Nothing
        ''' <summary>
        ''' Newest first, with no two entries equal when case is ignored. Holds at most
        ''' MRU_MAX_COUNT entries, and the user settings get a copy after each change.
        ''' </summary>
        Private ReadOnly m_MRUFiles As New List(Of String)
        Private Const MRU_MAX_COUNT As Integer = 8

#End Region

#Region " Base controls "

        ''' <summary>
        ''' The base controls are public fields, so a derived form can add items to these menus and
        ''' tool bars, hide them or dock against them.
        ''' </summary>
        Public MDIParentPrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog
        Public MAPCommunicationTracingControl As CommunicationTracingControl
        Public splCommunicationLog As System.Windows.Forms.Splitter
        Public pnlFirstMainToolBar As System.Windows.Forms.Panel
        Public pnlSecondMainToolBar As System.Windows.Forms.Panel
        Public TreeTypesDataSet As System.Data.DataSet

        ''' <summary>
        ''' Declared WithEvents so that the Handles clauses further down attach to whatever instance
        ''' the field holds. The handlers are wired the moment InitializeBaseComponent assigns the
        ''' field.
        ''' </summary>
        Public WithEvents MDIParentMenuStrip As System.Windows.Forms.MenuStrip
        Public WithEvents MDIParentToolStrip As System.Windows.Forms.ToolStrip
        Public WithEvents ConnectionToolStrip As System.Windows.Forms.ToolStrip
        Public WithEvents MDIParentStatusStrip As System.Windows.Forms.StatusStrip
        ''' <summary>
        ''' StatusToolStripStatusLabel shows the state set by UpdateConnectionStatus.
        ''' UserGroupToolStripStatusLabel shows the text set by UpdateUserGroupStatus.
        ''' </summary>
        Public StatusToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
        Public UserGroupToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel

        ' File
        Public FileMenu As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents OpenOnModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents OpenTOUToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public SaveToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public SendFileToDeviceToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public SendFileToDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public ExportProductionFileToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public ExportProductionFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public PrintItemsToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public WithEvents PrintSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public PrintSetupCompareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public RecentFilesToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public RecentFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public ExitToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        ' Edit
        Public EditMenu As System.Windows.Forms.ToolStripMenuItem
        Public CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        ' View
        Public ViewMenu As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents CommunicationLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        ' Device
        Public DeviceMenu As System.Windows.Forms.ToolStripMenuItem
        Public tssConnectionCommands As System.Windows.Forms.ToolStripSeparator
        Public LoadTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents DisConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public tssTransmissionCommands As System.Windows.Forms.ToolStripSeparator
        Public ReadSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WriteSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public LoadSendCommandsToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public LoadFromDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public SendToDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public AbortSessionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        ' Tools
        Public ToolsMenu As System.Windows.Forms.ToolStripMenuItem
        Public UpdateFirmwareVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public CompareToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public CompareToMeterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public ASCIITextConverterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public mnuTools_KeyWrapper As System.Windows.Forms.ToolStripMenuItem
        Public mnuTools_GenerateImageFile As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuImageFileGeneratorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents FormGeneratorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
        Public WithEvents EventAndControlBitAlayzerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public tspEventViewer As System.Windows.Forms.ToolStripSeparator
        Public mnuMain_Extras_EventViewer As System.Windows.Forms.ToolStripMenuItem
        Public OptionsToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        ''' <summary>
        ''' Visible only while SwitchUserGroupAllowed is set. Its entries are rebuilt by
        ''' FillUserGroupMenu each time the user group status is refreshed.
        ''' </summary>
        Public WithEvents UserGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        ' Windows
        Public WindowsMenu As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents TileVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        ' Help
        Public HelpMenu As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents LicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

        ' Standard tool bar
        Public WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
        Public WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
        Public WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
        Public WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton

        ' Connection tool bar
        Public WithEvents DeviceToolStripComboBox As BindableToolStripComboBox
        Public WithEvents ServerToolStripComboBox As BindableToolStripComboBox
        Public WithEvents PhoneToolStripComboBox As BindableToolStripComboBox
        Public ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Public SessionNewToolStripButton As System.Windows.Forms.ToolStripButton
        Public SessionConnectionToolStripButton As System.Windows.Forms.ToolStripButton
        Public ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Public ReadToolStripButton As System.Windows.Forms.ToolStripButton
        Public WriteToolStripButton As System.Windows.Forms.ToolStripButton
        Public LoadSendToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public LoadFromDeviceToolStripButton As System.Windows.Forms.ToolStripButton
        Public SendToDeviceToolStripButton As System.Windows.Forms.ToolStripButton
        Public AbortSessionToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public AbortSessionToolStripButton As System.Windows.Forms.ToolStripButton
        Public TreeTypeToolStripComboBox As System.Windows.Forms.ToolStripComboBox
        Public VerificationToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Public WithEvents cmdVerification As System.Windows.Forms.ToolStripButton
        Public CommandToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar

#End Region

#Region " Constructor "

        ''' <summary>
        ''' The order is fixed: tracer, base controls, then options, licence, session and the MRU
        ''' list. The GetNew... functions are overridable and are called here, inside the base
        ''' constructor. An override therefore runs before the derived class's field initializers
        ''' and constructor body, and must not rely on them.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            m_Tracer = New TracingClass(Me.GetType().Name, TracingDataSet.Owners.dMAPClientGui, True, True)
            InitializeBaseComponent()
            Name = "dMAPClient"

            ' A Nothing from an override is replaced by a default manager, so Options, License and
            ' Session are all set once the constructor returns. The application settings are read
            ' straight away.
            m_Options = GetNewOptionsManager()
            If m_Options Is Nothing Then m_Options = New dMAPOptionsManagement(Nothing)
            m_Options.GetAppSettings()

            m_License = GetNewLicenseManager()
            If m_License Is Nothing Then m_License = New dMAPLicenseManagement()

            m_Session = GetNewClientSession()
            ' The session gets this form as its owner. The second argument is False both in the
            ' factory and in this fallback.
            If m_Session Is Nothing Then m_Session = New dMAPClientSession(Me, False)

            ' Needs RecentFilesToolStripMenuItem to exist, so it must come after
            ' InitializeBaseComponent.
            LoadMRUList()

            m_IsBaseInitialized = True
        End Sub

        ''' <summary>
        ''' Builds the menus, the tool bars, the communication log with its splitter and the status
        ''' bar. Docking: menu, tool bar panels at the top; status bar, log and splitter at the
        ''' bottom; the derived form fills the rest.
        ''' </summary>
        Private Sub InitializeBaseComponent()
            ' Layout is suspended while dozens of items and six docked controls are added, and it
            ' runs once at the end.
            Me.SuspendLayout()

            ' The preview dialog starts without a document. Print Preview does nothing until some
            ' code assigns a document to it.
            MDIParentPrintPreviewDialog = New PrintPreviewDialog() With {.Name = "MDIParentPrintPreviewDialog", .Visible = False}
            TreeTypesDataSet = New DataSet("TreeTypesDataSet")

            ' --- menu -------------------------------------------------------------------
            MDIParentMenuStrip = New MenuStrip() With {.Name = "MDIParentMenuStrip", .Dock = DockStyle.Top}

            ' Each item is made before its parent menu, so the parent gets all its entries in one
            ' AddRange. The order of each array is the order shown in the menu.
            NewToolStripMenuItem = MenuItem("NewToolStripMenuItem", "&New", Keys.Control Or Keys.N)
            OpenToolStripMenuItem = MenuItem("OpenToolStripMenuItem", "&Open...", Keys.Control Or Keys.O)
            OpenOnModelToolStripMenuItem = MenuItem("OpenOnModelToolStripMenuItem", "Open on &Model...")
            OpenTOUToolStripMenuItem = MenuItem("OpenTOUToolStripMenuItem", "Open &TOU...")
            SaveToolStripSeparator = Separator("SaveToolStripSeparator")
            SaveToolStripMenuItem = MenuItem("SaveToolStripMenuItem", "&Save", Keys.Control Or Keys.S)
            SaveAsToolStripMenuItem = MenuItem("SaveAsToolStripMenuItem", "Save &As...")
            CloseToolStripMenuItem = MenuItem("CloseToolStripMenuItem", "&Close")
            SendFileToDeviceToolStripSeparator = Separator("SendFileToDeviceToolStripSeparator")
            SendFileToDeviceToolStripMenuItem = MenuItem("SendFileToDeviceToolStripMenuItem", "Send File to Device...")
            ExportProductionFileToolStripSeparator = Separator("ExportProductionFileToolStripSeparator")
            ExportProductionFileToolStripMenuItem = MenuItem("ExportProductionFileToolStripMenuItem", "Export Production File...")
            PrintItemsToolStripSeparator = Separator("PrintItemsToolStripSeparator")
            PrintSetupToolStripMenuItem = MenuItem("PrintSetupToolStripMenuItem", "Print Set&up...")
            PrintSetupCompareToolStripMenuItem = MenuItem("PrintSetupCompareToolStripMenuItem", "Print Setup Compare...")
            PrintToolStripMenuItem = MenuItem("PrintToolStripMenuItem", "&Print...", Keys.Control Or Keys.P)
            PrintPreviewToolStripMenuItem = MenuItem("PrintPreviewToolStripMenuItem", "Print Pre&view")
            RecentFilesToolStripSeparator = Separator("RecentFilesToolStripSeparator")
            RecentFilesToolStripMenuItem = MenuItem("RecentFilesToolStripMenuItem", "Recent &Files")
            ExitToolStripSeparator = Separator("ExitToolStripSeparator")
            ExitToolStripMenuItem = MenuItem("ExitToolStripMenuItem", "E&xit")
            FileMenu = MenuItem("FileMenu", "&File")
            FileMenu.DropDownItems.AddRange(New ToolStripItem() {NewToolStripMenuItem, OpenToolStripMenuItem, OpenOnModelToolStripMenuItem, OpenTOUToolStripMenuItem,
                SaveToolStripSeparator, SaveToolStripMenuItem, SaveAsToolStripMenuItem, CloseToolStripMenuItem,
                SendFileToDeviceToolStripSeparator, SendFileToDeviceToolStripMenuItem, ExportProductionFileToolStripSeparator, ExportProductionFileToolStripMenuItem,
                PrintItemsToolStripSeparator, PrintSetupToolStripMenuItem, PrintSetupCompareToolStripMenuItem, PrintToolStripMenuItem, PrintPreviewToolStripMenuItem,
                RecentFilesToolStripSeparator, RecentFilesToolStripMenuItem, ExitToolStripSeparator, ExitToolStripMenuItem})
            ' The recent files entry and its separator stay hidden until UpdateMRUMenu finds at
            ' least one file.
            RecentFilesToolStripSeparator.Visible = False
            RecentFilesToolStripMenuItem.Visible = False

            CopyToolStripMenuItem = MenuItem("CopyToolStripMenuItem", "&Copy", Keys.Control Or Keys.C)
            PasteToolStripMenuItem = MenuItem("PasteToolStripMenuItem", "&Paste", Keys.Control Or Keys.V)
            EditMenu = MenuItem("EditMenu", "&Edit")
            EditMenu.DropDownItems.AddRange(New ToolStripItem() {CopyToolStripMenuItem, PasteToolStripMenuItem})

            ToolBarToolStripMenuItem = MenuItem("ToolBarToolStripMenuItem", "&Toolbar")
            ToolBarToolStripMenuItem.CheckOnClick = True
            ToolBarToolStripMenuItem.Checked = True
            StatusBarToolStripMenuItem = MenuItem("StatusBarToolStripMenuItem", "&Status Bar")
            StatusBarToolStripMenuItem.CheckOnClick = True
            ' Changing Checked from False to True raises CheckedChanged at once, because the
            ' WithEvents field is already set. StatusBarToolStripMenuItem_CheckedChanged then
            ' meets a status strip that is still Nothing, which is why it tests for it.
            StatusBarToolStripMenuItem.Checked = True
            CommunicationLogToolStripMenuItem = MenuItem("CommunicationLogToolStripMenuItem", "&Communication Log")
            CommunicationLogToolStripMenuItem.CheckOnClick = True
            ' False is already the default, so no CheckedChanged is raised here. The log and
            ' splitter start hidden through their own Visible = False.
            CommunicationLogToolStripMenuItem.Checked = False
            ViewMenu = MenuItem("ViewMenu", "&View")
            ViewMenu.DropDownItems.AddRange(New ToolStripItem() {ToolBarToolStripMenuItem, StatusBarToolStripMenuItem, CommunicationLogToolStripMenuItem})

            tssConnectionCommands = Separator("tssConnectionCommands")
            LoadTreeToolStripMenuItem = MenuItem("LoadTreeToolStripMenuItem", "Load &Tree")
            ConnectToolStripMenuItem = MenuItem("ConnectToolStripMenuItem", "&Connect")
            DisConnectToolStripMenuItem = MenuItem("DisConnectToolStripMenuItem", "&Disconnect")
            tssTransmissionCommands = Separator("tssTransmissionCommands")
            ReadSelectionToolStripMenuItem = MenuItem("ReadSelectionToolStripMenuItem", "&Read Selection")
            WriteSelectionToolStripMenuItem = MenuItem("WriteSelectionToolStripMenuItem", "&Write Selection")
            LoadSendCommandsToolStripSeparator = Separator("LoadSendCommandsToolStripSeparator")
            LoadFromDeviceToolStripMenuItem = MenuItem("LoadFromDeviceToolStripMenuItem", "&Load from Device")
            SendToDeviceToolStripMenuItem = MenuItem("SendToDeviceToolStripMenuItem", "&Send to Device")
            AbortSessionToolStripMenuItem = MenuItem("AbortSessionToolStripMenuItem", "&Abort Session")
            DeviceMenu = MenuItem("DeviceMenu", "&Device")
            DeviceMenu.DropDownItems.AddRange(New ToolStripItem() {tssConnectionCommands, LoadTreeToolStripMenuItem, ConnectToolStripMenuItem, DisConnectToolStripMenuItem,
                tssTransmissionCommands, ReadSelectionToolStripMenuItem, WriteSelectionToolStripMenuItem,
                LoadSendCommandsToolStripSeparator, LoadFromDeviceToolStripMenuItem, SendToDeviceToolStripMenuItem, AbortSessionToolStripMenuItem})

            UpdateFirmwareVersionToolStripMenuItem = MenuItem("UpdateFirmwareVersionToolStripMenuItem", "Update &Firmware Version...")
            CompareToFileToolStripMenuItem = MenuItem("CompareToFileToolStripMenuItem", "Compare to File...")
            CompareToMeterToolStripMenuItem = MenuItem("CompareToMeterToolStripMenuItem", "Compare to Meter...")
            ASCIITextConverterToolStripMenuItem = MenuItem("ASCIITextConverterToolStripMenuItem", "ASCII Text Converter...")
            mnuTools_KeyWrapper = MenuItem("mnuTools_KeyWrapper", "Key Wrapper...")
            mnuTools_GenerateImageFile = MenuItem("mnuTools_GenerateImageFile", "Generate Image File...")
            mnuImageFileGeneratorToolStripMenuItem = MenuItem("mnuImageFileGeneratorToolStripMenuItem", "&Image File Generator...")
            ' Both generator entries start disabled. A derived client has to enable them before
            ' their Handle... methods can be reached from the menu.
            mnuImageFileGeneratorToolStripMenuItem.Enabled = False
            FormGeneratorToolStripMenuItem = MenuItem("FormGeneratorToolStripMenuItem", "Form &Generator...")
            FormGeneratorToolStripMenuItem.Enabled = False
            ToolStripSeparator3 = Separator("ToolStripSeparator3")
            EventAndControlBitAlayzerToolStripMenuItem = MenuItem("EventAndControlBitAlayzerToolStripMenuItem", "&Event and Control Bit Analyser...")
            tspEventViewer = Separator("tspEventViewer")
            mnuMain_Extras_EventViewer = MenuItem("mnuMain_Extras_EventViewer", "Event &Viewer...")
            OptionsToolStripSeparator = Separator("OptionsToolStripSeparator")
            UserGroupToolStripMenuItem = MenuItem("UserGroupToolStripMenuItem", "&User Group")
            OptionsToolStripMenuItem = MenuItem("OptionsToolStripMenuItem", "&Options...")
            ToolsMenu = MenuItem("ToolsMenu", "&Tools")
            ToolsMenu.DropDownItems.AddRange(New ToolStripItem() {UpdateFirmwareVersionToolStripMenuItem, CompareToFileToolStripMenuItem, CompareToMeterToolStripMenuItem,
                ASCIITextConverterToolStripMenuItem, mnuTools_KeyWrapper, mnuTools_GenerateImageFile, mnuImageFileGeneratorToolStripMenuItem, FormGeneratorToolStripMenuItem,
                ToolStripSeparator3, EventAndControlBitAlayzerToolStripMenuItem, tspEventViewer, mnuMain_Extras_EventViewer,
                OptionsToolStripSeparator, UserGroupToolStripMenuItem, OptionsToolStripMenuItem})

            CascadeToolStripMenuItem = MenuItem("CascadeToolStripMenuItem", "&Cascade")
            TileVerticalToolStripMenuItem = MenuItem("TileVerticalToolStripMenuItem", "Tile &Vertical")
            WindowsMenu = MenuItem("WindowsMenu", "&Windows")
            WindowsMenu.DropDownItems.AddRange(New ToolStripItem() {CascadeToolStripMenuItem, TileVerticalToolStripMenuItem})

            LicenseToolStripMenuItem = MenuItem("LicenseToolStripMenuItem", "&Registration...")
            AboutToolStripMenuItem = MenuItem("AboutToolStripMenuItem", "&About...")
            HelpMenu = MenuItem("HelpMenu", "&Help")
            HelpMenu.DropDownItems.AddRange(New ToolStripItem() {LicenseToolStripMenuItem, AboutToolStripMenuItem})

            MDIParentMenuStrip.Items.AddRange(New ToolStripItem() {FileMenu, EditMenu, ViewMenu, DeviceMenu, ToolsMenu, WindowsMenu, HelpMenu})

            ' --- tool bars ----------------------------------------------------------------
            MDIParentToolStrip = New ToolStrip() With {.Name = "MDIParentToolStrip", .Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
            NewToolStripButton = Button("NewToolStripButton", "New")
            OpenToolStripButton = Button("OpenToolStripButton", "Open")
            SaveToolStripButton = Button("SaveToolStripButton", "Save")
            PrintPreviewToolStripButton = Button("PrintPreviewToolStripButton", "Print Preview")
            MDIParentToolStrip.Items.AddRange(New ToolStripItem() {NewToolStripButton, OpenToolStripButton, SaveToolStripButton, PrintPreviewToolStripButton})

            ConnectionToolStrip = New ToolStrip() With {.Name = "ConnectionToolStrip", .Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
            ' Device is a pick-only list. Server and Phone keep the editable default style and
            ' start hidden. AutoSize is off, so the widths stay fixed.
            DeviceToolStripComboBox = New BindableToolStripComboBox() With {.Name = "DeviceToolStripComboBox", .DropDownStyle = ComboBoxStyle.DropDownList, .ToolTipText = "Device", .AutoSize = False, .Width = 160}
            ServerToolStripComboBox = New BindableToolStripComboBox() With {.Name = "ServerToolStripComboBox", .ToolTipText = "Server", .AutoSize = False, .Width = 120, .Visible = False}
            PhoneToolStripComboBox = New BindableToolStripComboBox() With {.Name = "PhoneToolStripComboBox", .ToolTipText = "Phone number", .AutoSize = False, .Width = 120, .Visible = False}
            ToolStripSeparator1 = Separator("ToolStripSeparator1")
            SessionNewToolStripButton = Button("SessionNewToolStripButton", "New Session")
            SessionConnectionToolStripButton = Button("SessionConnectionToolStripButton", "Connection")
            ToolStripSeparator2 = Separator("ToolStripSeparator2")
            ReadToolStripButton = Button("ReadToolStripButton", "Read")
            WriteToolStripButton = Button("WriteToolStripButton", "Write")
            LoadSendToolStripSeparator = Separator("LoadSendToolStripSeparator")
            LoadFromDeviceToolStripButton = Button("LoadFromDeviceToolStripButton", "Load from Device")
            SendToDeviceToolStripButton = Button("SendToDeviceToolStripButton", "Send to Device")
            AbortSessionToolStripSeparator = Separator("AbortSessionToolStripSeparator")
            AbortSessionToolStripButton = Button("AbortSessionToolStripButton", "Abort")
            TreeTypeToolStripComboBox = New ToolStripComboBox() With {.Name = "TreeTypeToolStripComboBox", .DropDownStyle = ComboBoxStyle.DropDownList}
            VerificationToolStripSeparator = Separator("VerificationToolStripSeparator")
            ' CheckOnClick flips Checked on each click, which makes the button a toggle. Like the
            ' other buttons, it shows text only.
            cmdVerification = New ToolStripButton() With {.Name = "cmdVerification", .Text = "Verification", .CheckOnClick = True, .DisplayStyle = ToolStripItemDisplayStyle.Text}
            CommandToolStripProgressBar = New ToolStripProgressBar() With {.Name = "CommandToolStripProgressBar"}
            ConnectionToolStrip.Items.AddRange(New ToolStripItem() {DeviceToolStripComboBox, ServerToolStripComboBox, PhoneToolStripComboBox, ToolStripSeparator1,
                SessionNewToolStripButton, SessionConnectionToolStripButton, ToolStripSeparator2, ReadToolStripButton, WriteToolStripButton,
                LoadSendToolStripSeparator, LoadFromDeviceToolStripButton, SendToDeviceToolStripButton, AbortSessionToolStripSeparator, AbortSessionToolStripButton,
                TreeTypeToolStripComboBox, VerificationToolStripSeparator, cmdVerification, CommandToolStripProgressBar})

            ' Each tool strip sits in its own auto-sizing top panel. The View menu hides the
            ' panels, not the strips, and GrowAndShrink keeps each panel exactly as tall as its
            ' strip.
            pnlFirstMainToolBar = New Panel() With {.Name = "pnlFirstMainToolBar", .Dock = DockStyle.Top, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            pnlFirstMainToolBar.Controls.Add(MDIParentToolStrip)
            pnlSecondMainToolBar = New Panel() With {.Name = "pnlSecondMainToolBar", .Dock = DockStyle.Top, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            pnlSecondMainToolBar.Controls.Add(ConnectionToolStrip)

            ' --- communication log and status bar ------------------------------------------
            MAPCommunicationTracingControl = New CommunicationTracingControl() With {.Name = "MAPCommunicationTracingControl", .Dock = DockStyle.Bottom, .Height = 120, .Visible = False}
            splCommunicationLog = New Splitter() With {.Name = "splCommunicationLog", .Dock = DockStyle.Bottom, .Height = 4, .Visible = False}

            ' Spring gives the status text all the free width, which pushes the user group label
            ' to the right end.
            StatusToolStripStatusLabel = New ToolStripStatusLabel() With {.Name = "StatusToolStripStatusLabel", .Spring = True, .TextAlign = ContentAlignment.MiddleLeft, .Text = "Ready"}
            UserGroupToolStripStatusLabel = New ToolStripStatusLabel() With {.Name = "UserGroupToolStripStatusLabel", .BorderSides = ToolStripStatusLabelBorderSides.Left}
            MDIParentStatusStrip = New StatusStrip() With {.Name = "MDIParentStatusStrip", .Dock = DockStyle.Bottom}
            MDIParentStatusStrip.Items.AddRange(New ToolStripItem() {StatusToolStripStatusLabel, UserGroupToolStripStatusLabel})

            ' Index 0 is docked last: the derived form's fill control comes in front of these.
            Me.Controls.Add(splCommunicationLog)
            ' Docking runs from the highest index down, so the control added last is placed first.
            ' The menu goes at the very top and the status bar at the very bottom. The first tool
            ' bar panel sits under the menu, the second under that, the log above the status bar
            ' and the splitter above the log.
            Me.Controls.Add(MAPCommunicationTracingControl)
            Me.Controls.Add(pnlSecondMainToolBar)
            Me.Controls.Add(pnlFirstMainToolBar)
            Me.Controls.Add(MDIParentStatusStrip)
            Me.Controls.Add(MDIParentMenuStrip)
            ' MainMenuStrip names the strip that gets keyboard activation and into which the menus
            ' of MDI child windows are merged.
            Me.MainMenuStrip = MDIParentMenuStrip

            Me.ResumeLayout(False)
            ' ResumeLayout(False) skips the pending layout. PerformLayout then lays everything out
            ' once, with all the children in place.
            Me.PerformLayout()
        End Sub

        ''' <summary>
        ''' Keys.None is the default and leaves ShortcutKeys unset. Any other value becomes the
        ''' shortcut; for example, Keys.Control Or Keys.N appears as Ctrl+N beside the text.
        ''' </summary>
        Private Shared Function MenuItem(ByVal aName As String, ByVal aText As String, Optional ByVal aShortcut As Keys = Keys.None) As ToolStripMenuItem
            Dim item As New ToolStripMenuItem(aText) With {.Name = aName}
            If aShortcut <> Keys.None Then item.ShortcutKeys = aShortcut
            Return item
        End Function

        Private Shared Function Separator(ByVal aName As String) As ToolStripSeparator
            Return New ToolStripSeparator() With {.Name = aName}
        End Function

        ''' <summary>
        ''' Text-only display, since none of the base buttons is given an image.
        ''' </summary>
        Private Shared Function Button(ByVal aName As String, ByVal aText As String) As ToolStripButton
            Return New ToolStripButton(aText) With {.Name = aName, .DisplayStyle = ToolStripItemDisplayStyle.Text}
        End Function

#End Region

#Region " Properties "

        Public ReadOnly Property Tracer As TracingClass
            Get
                Return m_Tracer
            End Get
        End Property

        Public ReadOnly Property Options As dMAPOptionsManagement
            Get
                Return m_Options
            End Get
        End Property

        Public ReadOnly Property License As dMAPLicenseManagement
            Get
                Return m_License
            End Get
        End Property

        Public ReadOnly Property Session As dMAPClientSession
            Get
                Return m_Session
            End Get
        End Property

        ''' <summary>
        ''' The client's device description document.
        ''' </summary>
        Public Property Document As DeviceDescriptionDocument
            Get
                Return m_Document
            End Get
            Set(ByVal value As DeviceDescriptionDocument)
                ' If the active document was the old Document (or both were Nothing), it is
                ' cleared so that ActiveDocument follows the new Document. An active document set
                ' on its own stays: with A active and B as Document, setting Document to C keeps A
                ' active.
                If m_ActiveDocument Is m_Document Then m_ActiveDocument = Nothing
                m_Document = value
            End Set
        End Property

        ''' <summary>
        ''' The document the commands work on: the one set last, else Document.
        ''' </summary>
        Public Property ActiveDocument As DeviceDescriptionDocument
            Get
                ' Falls back to Document, so setting ActiveDocument to Nothing hands the commands
                ' back to Document.
                If m_ActiveDocument IsNot Nothing Then Return m_ActiveDocument
                Return m_Document
            End Get
            Set(ByVal value As DeviceDescriptionDocument)
                m_ActiveDocument = value
            End Set
        End Property

        ''' <summary>
        ''' The base only checks ActiveDocument. The property is overridable, so a derived client
        ''' may decide differently.
        ''' </summary>
        Public Overridable ReadOnly Property HasActiveDocument As Boolean
            Get
                Return ActiveDocument IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' True once the constructor of the client has run completely.
        ''' </summary>
        Public Overridable ReadOnly Property IsInitialized As Boolean
            Get
                Return m_IsBaseInitialized
            End Get
        End Property

        ''' <summary>
        ''' True once HandleFormLoad has run.
        ''' </summary>
        Public ReadOnly Property IsLoaded As Boolean
            Get
                Return m_IsLoaded
            End Get
        End Property

        ''' <summary>
        ''' The user group whose command tree is shown (may differ from the licensed group when
        ''' switching groups is allowed).
        ''' </summary>
        Public ReadOnly Property ActiveUserGroup As LicenseClass.UserGroups
            Get
                Return m_ActiveUserGroup
            End Get
        End Property

        ''' <summary>
        ''' Owner for dialogs of the client.
        ''' </summary>
        Public ReadOnly Property DialogOwner As IWin32Window
            Get
                Return Me
            End Get
        End Property

        Public Property DDSubsetInitialDirectory As String
            Get
                ' Nothing or an empty string gives the user's Documents folder, so setting the
                ' property to an empty string restores that default.
                If String.IsNullOrEmpty(m_DDSubsetInitialDirectory) Then
                    Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                End If
                Return m_DDSubsetInitialDirectory
            End Get
            Set(ByVal value As String)
                m_DDSubsetInitialDirectory = value
            End Set
        End Property

        ''' <summary>
        ''' The recently used files, newest first.
        ''' </summary>
        Public ReadOnly Property MRUFiles As IList(Of String)
            Get
                ' AsReadOnly wraps the live list instead of copying it. The view shows later
                ' changes, but callers cannot change the list through it.
                Return m_MRUFiles.AsReadOnly()
            End Get
        End Property

        ' Flags set by the client and by its licence management.
        Public Property LicensingEnabled As Boolean = False
        ''' <summary>
        ''' Defaults: opening documents, opening TOU calendars and read commands are allowed.
        ''' Saving, write commands and every other feature stay off until the client or its licence
        ''' management sets them.
        ''' </summary>
        Public Property RemoteCommandDialogEnabled As Boolean = False
        Public Property SilentDocumentModeEnabled As Boolean = False
        Public Property ReportTestInfoAllowed As Boolean = False
        Public Property UseLicensedFunctionalityAllowed As Boolean = False
        Public Property UseExpertConfigurationAllowed As Boolean = False
        Public Property TraceToSystemEventLogAllowed As Boolean = False
        Public Property ChangeLicenseOfWindowsRoleUserGroupAllowed As Boolean = False
        Public Property SwitchUserGroupAllowed As Boolean = False
        Public Property ProprietaryClientsAllowed As Boolean = False
        Public Property ManufacturerClientAllowed As Boolean = False
        Public Property CommunicationLogAllowed As Boolean = False
        Public Property OpenDocumentAllowed As Boolean = True
        Public Property OpenTOUDocumentAllowed As Boolean = True
        Public Property SaveDocumentAllowed As Boolean = False
        Public Property ReadCommandsAllowed As Boolean = True
        Public Property WriteCommandsAllowed As Boolean = False

#End Region

#Region " Factories (overridden by the client) "

        ''' <summary>
        ''' Returns Nothing unless a derived client overrides it.
        ''' </summary>
        Protected Overridable Function GetMyApplication() As My.IMyApplication
            Return Nothing
        End Function

        ''' <summary>
        ''' Called from the constructor before the derived constructor body has run. A Nothing
        ''' result is replaced by the same default.
        ''' </summary>
        Protected Overridable Function GetNewOptionsManager() As dMAPOptionsManagement
            Return New dMAPOptionsManagement(Nothing)
        End Function

        ''' <summary>
        ''' Called on the first click of Options only. The view model it returns is reused for all
        ''' later clicks.
        ''' </summary>
        Protected Overridable Function GetNewOptionsManagementViewModel(ByVal aOptionsManagement As dMAPOptionsManagement) As dMAPOptionsManagementViewModel
            Return New dMAPOptionsManagementViewModel(aOptionsManagement)
        End Function

        Protected Overridable Function GetNewLicenseManager() As dMAPLicenseManagement
            Return New dMAPLicenseManagement()
        End Function

        Protected Overridable Function GetNewClientSession() As dMAPClientSession
            Return New dMAPClientSession(Me, False)
        End Function

#End Region

#Region " Handlers (overridden by the client) "

        ''' <summary>
        ''' Called from OnLoad after login, after the licence configuration and after
        ''' ActiveUserGroup is set. An exception here is traced and rethrown, but the form still
        ''' counts as loaded.
        ''' </summary>
        Protected Overridable Sub HandleFormLoad()
        End Sub

        ''' <summary>
        ''' Runs after the base OnFormClosing has raised FormClosing to other subscribers. Setting
        ''' e.Cancel here keeps the form open, even when the close came from Exit.
        ''' </summary>
        Protected Overridable Sub HandleFormClosing(ByVal e As FormClosingEventArgs)
        End Sub

        Protected Overridable Sub HandleOpenDocumentClick()
        End Sub

        Protected Overridable Sub HandleOpenTOUDocumentClick()
        End Sub

        ''' <summary>
        ''' Called from a recent files entry. Marking the arguments invalid makes MRUItem_Click drop
        ''' that entry from the list.
        ''' </summary>
        Protected Overridable Sub HandleMRUFileListItemClick(ByVal e As MRUItemEventArgs)
        End Sub

        ''' <summary>
        ''' ForceSaveAs is True only from Save As. The Save entry and the Save button pass False.
        ''' </summary>
        Protected Overridable Sub HandleSaveDocumentClick(Optional ByVal ForceSaveAs As Boolean = False)
        End Sub

        ''' <summary>
        ''' After the licence changed: the session is updated.
        ''' </summary>
        Protected Overridable Sub HandleLicenseChanged()
            ' Called after every click on Registration, whether or not the group changed. An
            ' override that does not call the base skips this session update.
            Session.UpdateSessionData(False)
        End Sub

        ''' <summary>
        ''' After the active user group changed: status bar and controls are updated.
        ''' </summary>
        Protected Overridable Sub HandleActiveUserGroupChanged()
            UpdateUserGroupStatus()
            ' UpdateUserGroupStatus runs first, so the status label and the user group menu show
            ' the new group before the session refreshes the rest of the GUI state.
            Session.UpdateGuiState(New Nullable(Of Boolean)())
        End Sub

        ''' <summary>
        ''' After the options changed (options dialog closed with OK).
        ''' </summary>
        Public Overridable Sub HandleOptionsChanged()
            ' Called from the Options click only after the dialog returned OK. The base does
            ' nothing but trace.
            Tracer.Trace("HandleOptionsChanged", TracingDataSet.VerboseLevels.Function)
        End Sub

        Protected Overridable Sub HandleMnuItemImageFileGeneratorClick()
        End Sub

        Protected Overridable Sub HandleFormGeneratorClick()
        End Sub

        Protected Overridable Sub DoEventAlayser()
        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' Sets the user group whose tree is shown and tells the client.
        ''' </summary>
        Public Sub UpdateActiveUserGroup(ByVal aUserGroup As LicenseClass.UserGroups)
            ' A real change goes through HandleActiveUserGroupChanged, which in the base refreshes
            ' the status. The same group only refreshes the status. An override of that handler
            ' that does not call the base leaves the status label and the group menu to the
            ' override.
            If m_ActiveUserGroup <> aUserGroup Then
                m_ActiveUserGroup = aUserGroup
                HandleActiveUserGroupChanged()
            Else
                UpdateUserGroupStatus()
            End If
        End Sub

        ''' <summary>
        ''' Full name of a resource file of the application: the file in the folder of the user
        ''' interface culture (e.g. de\Translation.xml) if there is one, else the one beside the
        ''' program.
        ''' </summary>
        Public Function GetFullApplicationResourceFileName(ByVal aFileName As String) As String
            Dim baseDirectory As String = AppDataPath.LocalToProgramFiles
            ' Uses the UI culture of the calling thread, so a call from another thread may look in
            ' different folders.
            Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
            ' Walks up the culture chain. With UI culture de-CH, the folder de-CH is tried first,
            ' then its parent de. The invariant culture has an empty name and ends the loop.
            While culture IsNot Nothing AndAlso Not String.IsNullOrEmpty(culture.Name)
                Dim localized As String = Path.Combine(baseDirectory, culture.Name, aFileName)
                If File.Exists(localized) Then Return localized
                culture = culture.Parent
            End While
            ' Returned even if no such file exists beside the program. The caller has to handle a
            ' missing file.
            Return Path.Combine(baseDirectory, aFileName)
        End Function

        ''' <summary>
        ''' Lets the form process the messages waiting in its queue (layout, paint).
        ''' </summary>
        Public Sub ClearOutMessageQueue()
            ' Application.DoEvents handles every message waiting for the thread, user input
            ' included, so click handlers and timers can run before this returns.
            Application.DoEvents()
        End Sub

        ''' <summary>
        ''' Puts a file at the top of the recently used list.
        ''' </summary>
        Public Sub AddToMRUList(ByVal aFileName As String)
            ' Nothing or an empty name is ignored, and the list and the settings stay unchanged.
            If String.IsNullOrEmpty(aFileName) Then Return
            ' Duplicates are found without regard to case, so C:\A.xml and c:\a.xml count as one
            ' entry. The spelling just passed in is the one kept.
            m_MRUFiles.RemoveAll(Function(f) String.Equals(f, aFileName, StringComparison.OrdinalIgnoreCase))
            m_MRUFiles.Insert(0, aFileName)
            ' With eight entries already there, adding a new file makes nine, and the oldest
            ' (last) entry is dropped.
            While m_MRUFiles.Count > MRU_MAX_COUNT
                m_MRUFiles.RemoveAt(m_MRUFiles.Count - 1)
            End While
            ' Saves the list to the user settings and rebuilds the recent files menu.
            UpdateMRUMenu()
        End Sub

        ''' <summary>
        ''' Reads the recently used files from the user settings (as the last run saved them; the
        ''' settings are read from the file once per process).
        ''' </summary>
        Private Sub LoadMRUList()
            Try
                ' No more than MRU_MAX_COUNT entries are taken, even if the settings hold more. A
                ' failing read is traced, and the menu is still built from whatever the list
                ' holds.
                If dMAPClientSettings.Default.MRUFiles IsNot Nothing Then m_MRUFiles.AddRange(dMAPClientSettings.Default.MRUFiles.Cast(Of String)().Take(MRU_MAX_COUNT))
            Catch ex As Exception
                m_Tracer.Trace(String.Format("LoadMRUList ERROR: {0}", ex.Message), TracingDataSet.VerboseLevels.Fail)
            End Try
            ' False: the list was just read from the settings, so it is not written back.
            UpdateMRUMenu(False)
        End Sub

        ''' <summary>
        ''' Shows the recently used files in the menu and, when aSave, keeps them in the user settings.
        ''' </summary>
        Private Sub UpdateMRUMenu(Optional ByVal aSave As Boolean = True)
            If aSave Then
                Try
                    ' The list is copied into a StringCollection for the settings property, and
                    ' the settings are saved on every change. A failing save is only traced, and
                    ' the menu is still rebuilt.
                    Dim files As New Specialized.StringCollection()
                    files.AddRange(m_MRUFiles.ToArray())
                    dMAPClientSettings.Default.MRUFiles = files
                    dMAPClientSettings.Default.Save()
                Catch ex As Exception
                    m_Tracer.Trace(String.Format("Saving the recent files ERROR: {0}", ex.Message), TracingDataSet.VerboseLevels.Fail)
                End Try
            End If
            ' The submenu is rebuilt from scratch each time, so its entries always follow the list
            ' order.
            RecentFilesToolStripMenuItem.DropDownItems.Clear()
            For i As Integer = 0 To m_MRUFiles.Count - 1
                Dim fileName As String = m_MRUFiles(i)
                ' A text like "&1 C:\file.xml" gives the entries access keys 1 to 8. Tag keeps the
                ' plain path, which MRUItem_Click reads back.
                Dim item As New ToolStripMenuItem(String.Format("&{0} {1}", i + 1, fileName)) With {.Tag = fileName}
                AddHandler item.Click, AddressOf MRUItem_Click
                RecentFilesToolStripMenuItem.DropDownItems.Add(item)
            Next
            ' With an empty list, both the entry and its separator are hidden again.
            RecentFilesToolStripMenuItem.Visible = m_MRUFiles.Count > 0
            RecentFilesToolStripSeparator.Visible = m_MRUFiles.Count > 0
        End Sub

        Private Sub MRUItem_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The path comes from Tag, not Text, so the numbering prefix is not part of it.
            Dim fileName As String = CStr(DirectCast(sender, ToolStripItem).Tag)
            Dim args As New MRUItemEventArgs(fileName)
            HandleMRUFileListItemClick(args)
            ' Invalid entries are removed and valid ones move to the top. List.Remove compares
            ' exactly, unlike AddToMRUList, but Tag holds the stored spelling, so it matches.
            If args.IsInvalid Then
                m_MRUFiles.Remove(fileName)
            Else
                m_MRUFiles.Remove(fileName)
                m_MRUFiles.Insert(0, fileName)
            End If
            ' Saves and rebuilds the menu. The item that was clicked is thrown away with the other
            ' old entries.
            UpdateMRUMenu()
        End Sub

        ''' <summary>
        ''' Shows the connection state in the status bar.
        ''' </summary>
        Friend Sub UpdateConnectionStatus(ByVal aState As dMAPClientState)
            ' Nothing leaves the label unchanged. Executing wins over connected, which wins over
            ' ready, so a command running on a connected device shows Executing...
            If aState Is Nothing Then Return
            If aState.IsCommandExecuting Then
                StatusToolStripStatusLabel.Text = "Executing..."
            ElseIf aState.IsLocalConnected Then
                StatusToolStripStatusLabel.Text = "Connected"
            Else
                StatusToolStripStatusLabel.Text = "Ready"
            End If
        End Sub

        ''' <summary>
        ''' The status bar names the active user group (the one whose tree is shown); the user
        ''' group menu gets its entries now, so that it opens on hover as a submenu does.
        ''' </summary>
        Private Sub UpdateUserGroupStatus()
            ' Without a licence manager, neither the label nor the user group menu is touched.
            If License Is Nothing Then Return
            If License.IsLoggedIn Then
                UserGroupToolStripStatusLabel.Text = LicenseClass.UserGroupToStringFull(ActiveUserGroup)
            Else
                UserGroupToolStripStatusLabel.Text = "Not registered"
            End If
            UserGroupToolStripMenuItem.Visible = SwitchUserGroupAllowed
            ' Rebuilt here, not when the menu opens; FillUserGroupMenu explains why.
            FillUserGroupMenu()
        End Sub

        ''' <summary>
        ''' The log and the splitter are always shown or hidden together, so the splitter never
        ''' appears without its log.
        ''' </summary>
        Private Sub ShowCommunicationLog(ByVal aVisible As Boolean)
            MAPCommunicationTracingControl.Visible = aVisible
            splCommunicationLog.Visible = aVisible
        End Sub

#End Region

#Region " Form events "

        ''' <summary>
        ''' Loads the licence, runs the client's HandleFormLoad and marks the form as loaded.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' MyBase.OnLoad first raises Load for other subscribers. Then login, the licence
            ' configuration of this form and the active group are set before HandleFormLoad runs,
            ' so the client's handler sees the licensed flags and the group.
            MyBase.OnLoad(e)
            Try
                License.Login()
                License.UpdateLicensedApplicationConfiguration(Me)
                m_ActiveUserGroup = License.UserGroup
                HandleFormLoad()
            Catch ex As Exception
                Tracer.Trace(String.Format("HandleFormLoad ERROR: {0}", ex.ToString()), TracingDataSet.VerboseLevels.Fail)
                ' Throw without an argument rethrows the same exception with its stack trace,
                ' after it has been traced. The Finally block still marks the form as loaded.
                Throw
            Finally
                m_IsLoaded = True
            End Try
            ' HandleFormLoad may have closed or disposed the form. In that case the GUI updates
            ' below are skipped.
            If Me.IsDisposed OrElse Me.Disposing Then Return
            ' Follows the flag set by the licence configuration or by HandleFormLoad. A disabled
            ' item cannot be checked, so the log cannot be opened.
            CommunicationLogToolStripMenuItem.Enabled = CommunicationLogAllowed
            UpdateUserGroupStatus()
            Session.UpdateGuiState(New Nullable(Of Boolean)())
        End Sub

        ''' <summary>
        ''' Once the window is shown, the data-bound lists (device series, devices) are filled, so
        ''' the GUI state is brought up to date again.
        ''' </summary>
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            If Me.IsDisposed OrElse Me.Disposing Then Return
            Session.UpdateGuiState(New Nullable(Of Boolean)())
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            ' The base raises FormClosing to other subscribers before the client's handler gets
            ' the same arguments.
            MyBase.OnFormClosing(e)
            HandleFormClosing(e)
        End Sub

        Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
            ' The menu item and the tool bar button both land here. When OpenDocumentAllowed is
            ' False, the click silently does nothing.
            If OpenDocumentAllowed Then HandleOpenDocumentClick()
        End Sub

        Private Sub OpenTOUToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenTOUToolStripMenuItem.Click
            ' Gated the same way by OpenTOUDocumentAllowed, and it has no tool bar button.
            If OpenTOUDocumentAllowed Then HandleOpenTOUDocumentClick()
        End Sub

        Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripMenuItem.Click, SaveToolStripButton.Click
            HandleSaveDocumentClick(False)
        End Sub

        Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsToolStripMenuItem.Click
            ' Only Save As passes True.
            HandleSaveDocumentClick(True)
        End Sub

        Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
            ' Close goes through OnFormClosing, so HandleFormClosing can still cancel the exit.
            Me.Close()
        End Sub

        Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintPreviewToolStripMenuItem.Click, PrintPreviewToolStripButton.Click
            ' Does nothing until a document has been assigned to the preview dialog.
            If MDIParentPrintPreviewDialog.Document IsNot Nothing Then MDIParentPrintPreviewDialog.ShowDialog(Me)
        End Sub

        Private Sub ToolBarToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.CheckedChanged
            ' Checked is first set while the base controls are built, before the panels exist.
            If pnlFirstMainToolBar IsNot Nothing Then pnlFirstMainToolBar.Visible = ToolBarToolStripMenuItem.Checked
            If pnlSecondMainToolBar IsNot Nothing Then pnlSecondMainToolBar.Visible = ToolBarToolStripMenuItem.Checked
        End Sub

        Private Sub StatusBarToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.CheckedChanged
            ' Also reached once during construction, while the status strip is still Nothing.
            If MDIParentStatusStrip IsNot Nothing Then MDIParentStatusStrip.Visible = StatusBarToolStripMenuItem.Checked
        End Sub

        Private Sub CommunicationLogToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CommunicationLogToolStripMenuItem.CheckedChanged
            ' Being checked is not enough: without CommunicationLogAllowed the log stays hidden
            ' even when the item is checked.
            ShowCommunicationLog(CommunicationLogToolStripMenuItem.Checked AndAlso CommunicationLogAllowed)
        End Sub

        Private Sub OptionsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsToolStripMenuItem.Click
            Try
                ' Created on the first click and kept, so later dialogs share the same view model.
                If m_OptionsViewModel Is Nothing Then
                    m_OptionsViewModel = GetNewOptionsManagementViewModel(Options)
                End If
                ' The second argument is the inverse of UseExpertConfigurationAllowed. Only OK
                ' leads to HandleOptionsChanged.
                If m_OptionsViewModel.ShowOptionsDialog(Me, Not UseExpertConfigurationAllowed) = DialogResult.OK Then
                    HandleOptionsChanged()
                End If
            Catch ex As Exception
                ' The title is the menu text without its access-key ampersand and trailing dots,
                ' so "&Options..." becomes "Options".
                MessageDialog.Show(Me, OptionsToolStripMenuItem.Text.Replace("&", "").TrimEnd("."c), ex, MessageDialog.ReportSeverityLevels.Error, FormStartPosition.CenterParent)
            End Try
        End Sub

        Private Sub LicenseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LicenseToolStripMenuItem.Click
            ' Captured before Login so that a change of the licensed group can be detected
            ' afterwards.
            Dim previousGroup As LicenseClass.UserGroups = License.UserGroup
            ' A failed login only shows a note. The licence configuration and HandleLicenseChanged
            ' still run.
            If Not License.Login() Then
                MessageDialog.Show(Me, LicenseToolStripMenuItem.Text.Replace("&", "").TrimEnd("."c), "No licence was found for this installation.", MessageDialog.ReportSeverityLevels.Information, FormStartPosition.CenterParent)
            End If
            License.UpdateLicensedApplicationConfiguration(Me)
            ' Compares the licensed group before and after, not the active group. When the licence
            ' keeps its group, a group the user switched to stays active.
            If previousGroup <> License.UserGroup Then
                UpdateActiveUserGroup(License.UserGroup)
            End If
            HandleLicenseChanged()
        End Sub

        ''' <summary>
        ''' One entry per enabled user group, the active one checked. Mono raises DropDownOpening
        ''' only for an item that already has entries, so the list is made whenever the group or
        ''' licence changes, not when it opens.
        ''' </summary>
        Private Sub FillUserGroupMenu()
            ' The old entries are removed first, and only rows with Enabled set get an entry.
            UserGroupToolStripMenuItem.DropDownItems.Clear()
            For Each row As UserGroupsDataSet.UserGroupTableRow In License.UserGroupTable
                If row.Enabled Then
                    ' Tag carries the UserGroups value that the click handler casts back. The
                    ' check follows ActiveUserGroup, not the licensed group.
                    Dim item As New ToolStripMenuItem(row.Name) With {.Tag = row.UserGroup, .Checked = (row.UserGroup = ActiveUserGroup)}
                    ' The click goes through UpdateActiveUserGroup, which ends in
                    ' UpdateUserGroupStatus and so rebuilds this menu with the check on the chosen
                    ' group.
                    AddHandler item.Click, Sub(s, a) UpdateActiveUserGroup(CType(DirectCast(s, ToolStripItem).Tag, LicenseClass.UserGroups))
                    UserGroupToolStripMenuItem.DropDownItems.Add(item)
                End If
            Next
        End Sub

        Private Sub mnuImageFileGeneratorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuImageFileGeneratorToolStripMenuItem.Click
            ' The generator and analyser entries all run through RunMenuTool, so a failing tool is
            ' shown and traced instead of ending the client.
            RunMenuTool(mnuImageFileGeneratorToolStripMenuItem, AddressOf HandleMnuItemImageFileGeneratorClick)
        End Sub

        Private Sub FormGeneratorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FormGeneratorToolStripMenuItem.Click
            RunMenuTool(FormGeneratorToolStripMenuItem, AddressOf HandleFormGeneratorClick)
        End Sub

        Private Sub EventAndControlBitAlayzerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EventAndControlBitAlayzerToolStripMenuItem.Click
            RunMenuTool(EventAndControlBitAlayzerToolStripMenuItem, AddressOf DoEventAlayser)
        End Sub

        ''' <summary>
        ''' Runs the tool of a menu item. A tool that fails (for instance one whose window needs a
        ''' library this system lacks) is reported in a message and traced; the client goes on.
        ''' </summary>
        Private Sub RunMenuTool(ByVal aItem As ToolStripItem, ByVal aTool As Action)
            Try
                aTool()
            Catch ex As Exception
                ' The trace gets the whole exception, stack included. The message title is the
                ' item text without its ampersand and trailing dots.
                Tracer.Trace(String.Format("{0} failed: {1}", aItem.Name, ex), TracingDataSet.VerboseLevels.Fail)
                MessageDialog.Show(Me, aItem.Text.Replace("&", "").TrimEnd("."c), ex, MessageDialog.ReportSeverityLevels.Error, FormStartPosition.CenterParent)
            End Try
        End Sub

        Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
            ' GetEntryAssembly can be Nothing, for instance when the code is loaded from unmanaged
            ' code. The assembly of the actual form type is used then.
            Dim asm As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), Me.GetType().Assembly)
            Dim name As Reflection.AssemblyName = asm.GetName()
            ' Shows the form's caption and the assembly version on two lines.
            MessageBox.Show(Me, String.Format("{0}{1}Version {2}", Me.Text, Environment.NewLine, name.Version), AboutToolStripMenuItem.Text.Replace("&", "").TrimEnd("."c), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Shows the communication with the device (one line per frame or message).
    ''' </summary>
    Public Class CommunicationTracingControl
        Inherits UserControl

        Private ReadOnly m_Log As RichTextBox

        Public Sub New()
            ' Read-only and without wrapping, so a long frame stays on one line and scrolls
            ' sideways.
            m_Log = New RichTextBox() With {.Name = "rtbCommunicationLog", .Dock = DockStyle.Fill, .ReadOnly = True, .BorderStyle = BorderStyle.None, .WordWrap = False}
            Controls.Add(m_Log)
        End Sub

        Public ReadOnly Property LogTextBox As RichTextBox
            Get
                Return m_Log
            End Get
        End Property

        ''' <summary>
        ''' Appends a line to the log (from any thread).
        ''' </summary>
        Public Sub AppendLine(ByVal aText As String)
            ' From another thread, the call is posted with BeginInvoke and returns at once. The
            ' posted calls then run on the GUI thread in the order they were posted.
            If m_Log.InvokeRequired Then
                m_Log.BeginInvoke(New Action(Of String)(AddressOf AppendLine), aText)
            Else
                m_Log.AppendText(aText & Environment.NewLine)
            End If
        End Sub

        ''' <summary>
        ''' Unlike AppendLine, this does not switch threads, so it has to be called on the GUI
        ''' thread.
        ''' </summary>
        Public Sub Clear()
            m_Log.Clear()
        End Sub

    End Class

End Namespace
