' Turns the shared device client form into a single-window tool and wires in its own option,
' license and session types. The constructor runs in a fixed order. It builds the designer
' controls, enlarges toolbar images when the display scale is above 1 and binds the highlight
' button to a user setting. It then hides most inherited menu and toolbar items, deletes the
' cached interface-versions file, and creates an empty device description document with
' translation and command objects. It also loads a device-series list from resources. The base
' class gets its option, license and session objects from the GetNew* factory overrides, and the
' Shadows properties cast those objects back to the derived types. IsInitialized stays False until
' the constructor has finished.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.Licensing
Imports System.IO
Imports System.Xml
Imports System.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dMAP110
    Inherits NORLANIA.MAP.Client.GUILayer.Windows.dMAPClient


#Region " Member "
    ''' <summary>
    ''' Bare file names with no folder, for the local command, command-tree, device-mapping and
    ''' translation data.
    ''' </summary>
    Private Const LOCAL_FILENAME_COMMANDS As String = "Commands.xml"
    Private Const LOCAL_FILENAME_COMMANDTREES As String = "CommandTrees.xml"
    Private Const LOCAL_FILENAME_DEVICE_MAPPING As String = "DeviceMapping.xml"
    Private Const LOCAL_FILENAME_TRANSLATION As String = "Translation.xml"

    Private Const COSEM_MODEL_INFO_TEXT As String = "COSEM"

#Region " Variabled used for applying code review "
    ''' <summary>
    ''' Public field read by ColorDisabledCommands; assigning it directly skips the tree
    ''' re-highlighting that the property setter performs.
    ''' </summary>
    Public m_DisabledCommandsColor As Color = Color.Gray


#Region " Translation "
    ''' <summary>
    ''' contains the Translations
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public objTranslation As Translation = Nothing
#End Region
#End Region
#End Region
    ''' <summary>
    ''' Created in the constructor, so it is Nothing only while the form is being constructed.
    ''' </summary>
    Public objCommands As Commands = Nothing

    Public m_ProgressDlg As Form = Nothing
    ''' <summary>
    ''' Created by the field initializer, which runs before the constructor body and
    ''' InitializeComponent.
    ''' </summary>
    Public m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = New dMAP110CommandAndTreeTextManager

    ''' <summary>
    ''' Simulation-file switch and file name, off by default.
    ''' </summary>
    Public bBlGuiSimulationFile As Boolean = False
    Public sBlGuiSimulationFileName As String = ""

    Public oLastDeviceInfo As IDeviceInformation = Nothing

    Friend Log As clsAppEventLog = Nothing

    ''' <summary>
    ''' Shared, so every instance of the form reads and writes one progress value.
    ''' </summary>
    Public Shared ProgressBarStatus As Integer = 0

#Region " MemberS "
    ''' <summary>
    ''' Backing store for the private srcDeviceSeries property.
    ''' </summary>
    Private m_srcDeviceSeries As New BindingSource
    Private m_CommandTreeManager As CommandTreeManagement = Nothing
    Private m_ShowRootTreeItem As Boolean = False

    Private oDeviceInfoBasis As IDeviceInformation = Nothing
    Private oDeviceInfoCu As IDeviceInformation = Nothing

    Private m_oGuiCmd As GuiCmdBase = Nothing
    ''' <summary>
    ''' Declared WithEvents so that handlers using a Handles clause detach from the old dialog and
    ''' attach to the new one whenever this field is reassigned.
    ''' </summary>
    Private WithEvents m_NewChildDialog As Form = Nothing
    Private m_BlCommandManager As IBlController = Nothing

    Private m_DeviceSpecificTreesAllowed As Boolean = True

    Private m_GenericTreesAllowed As Boolean = True

    Private m_ContinuousCommandExecutionAllowed As Boolean = True

    Private m_IsInitialized As Boolean = False

    ''' <summary>
    ''' Remembered values that start as Nothing or False; for the UserGroups enum, Nothing gives the
    ''' enum's default value, not a null reference.
    ''' </summary>
    Private m_LastFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = Nothing
    Private m_LastLicensedUserGroup As LicenseClass.UserGroups = Nothing
    Private m_LastDeveloperMode As Boolean = False
    Private m_LastContinuousCommandExecutionEnabled As Boolean = False
    Private m_LastDeviceSpecificTreesEnabled As Boolean = False
    Private m_LastGenericTreesEnabled As Boolean = False
    Private m_LastActiveUserGroup As LicenseClass.UserGroups = Nothing
    Private m_LastActiveDeviceSerie As String = Nothing
    Private m_TestInfoLastGuiCmd As GuiCmdBase = Nothing
    Private m_TestInfoLastExecuteCommandExceptionMessage As String = Nothing
    ''' <summary>
    ''' Filled in the constructor by splitting a comma-separated resource string, so each list entry
    ''' is one text between commas.
    ''' </summary>
    Private picassoList As List(Of String) = Nothing

#End Region

#Region " Controls "
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdSaveAs As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClear As System.Windows.Forms.ToolStripButton
    Public WithEvents cmdHighlightAvailableCommands As NORLANIA.General.Client.GUILayer.Windows.BindableToolStripButton
    Friend WithEvents mnuCtxTrace As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCtxTrace_Clear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtxTrace_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtxTrace_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents staMain As System.Windows.Forms.StatusStrip
    Friend WithEvents stlDlmsId As NORLANIA.General.Client.GUILayer.Windows.ExtendedToolStripStatusLabel
    Friend WithEvents stlFwv As NORLANIA.General.Client.GUILayer.Windows.ExtendedToolStripStatusLabel
    Friend WithEvents stlConfigId As NORLANIA.General.Client.GUILayer.Windows.ExtendedToolStripStatusLabel
    Friend WithEvents tllDetailViewTitle As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tllCommandTracerTitle As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmdExpandTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdColapseTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSaveResultAs As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdOpenResultWithExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdOpenResult As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdPrintResult As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdCopyClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdOpenCommandLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCtxTrace_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtxTrace_CopySelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdContinuousExecuteSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlsTreeViewBottom As System.Windows.Forms.ToolStrip
    Friend WithEvents tlsTreeViewProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tlsCancelContinuousExecute As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdTreeOpenFile As System.Windows.Forms.ToolStripButton
#End Region


#Region " < Properties > "
    ''' <summary>
    ''' The cast succeeds because GetNewOptionsManager creates a dMAP110OptionsManagement; if the
    ''' base held any other type, CType would throw InvalidCastException.
    ''' </summary>
    Public Shadows ReadOnly Property Options As dMAP110OptionsManagement
        Get
            Return CType(MyBase.Options, dMAP110OptionsManagement)
        End Get
    End Property

    ''' <summary>
    ''' Works only because GetNewLicenseManager supplies the derived license type.
    ''' </summary>
    Public Shadows ReadOnly Property License As dMAP110LicenseManagement
        Get
            Return CType(MyBase.License, dMAP110LicenseManagement)
        End Get
    End Property

    ''' <summary>
    ''' Works only because GetNewClientSession supplies a dMAP110ClientSession built with this form
    ''' as owner.
    ''' </summary>
    Public Shadows ReadOnly Property Session As dMAP110ClientSession
        Get
            Return CType(MyBase.Session, dMAP110ClientSession)
        End Get
    End Property

    Public ReadOnly Property CommandTreeManager() As CommandTreeManagement
        Get
            Return m_CommandTreeManager
        End Get
    End Property


    ''' <summary>
    ''' Marks the property as not CLS-compliant, so the compiler's compliance check does not flag
    ''' its IBlController type.
    ''' </summary>
    <CLSCompliant(False)> _
    Public ReadOnly Property BlCommandManager() As IBlController
        Get
            Return m_BlCommandManager
        End Get
    End Property

    Public ReadOnly Property ActiveGuiCmd() As GuiCmdBase
        Get
            Return m_oGuiCmd
        End Get
    End Property


    ''' <summary>
    ''' Mogelichkeit der Anpassung der Farbe "ausgegrauter" Kommandos
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ColorDisabledCommands() As Color
        Get
            Return m_DisabledCommandsColor
        End Get
        Set(ByVal value As Color)
            ' The Equals check prevents a redraw when the same color is assigned again. IsLoaded
            ' defers the repaint until the form is loaded, and the tree re-highlights with the
            ' user's saved on/off choice.
            If Not Equals(value, m_DisabledCommandsColor) Then
                m_DisabledCommandsColor = value
                If IsLoaded Then
                    Using New ActiveFormWaitCursor
                        CmdTreeViewControl.HighlightActiveCommands(My.Settings.Tool_HighlightAvailableCommands)
                    End Using
                End If
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property HasActiveDocument() As Boolean
        Get
            ' Needs both the document and its DD to exist; AndAlso stops DD from being read when
            ' ActiveDocument is Nothing.
            Return (Not Me.ActiveDocument Is Nothing AndAlso Not Me.ActiveDocument.DD Is Nothing)
        End Get
    End Property


    ''' <summary>
    ''' Plain flag; setting it does not refresh the tree.
    ''' </summary>
    Public Property DeviceSpecificTreesAllowed() As Boolean
        Get
            Return m_DeviceSpecificTreesAllowed
        End Get
        Set(ByVal value As Boolean)
            m_DeviceSpecificTreesAllowed = value
        End Set
    End Property

    Public Property GenericTreesAllowed() As Boolean
        Get
            Return m_GenericTreesAllowed
        End Get
        Set(ByVal value As Boolean)
            m_GenericTreesAllowed = value
        End Set
    End Property

    ''' <summary>
    ''' Plain flag, like the tree permissions above; changing it triggers no UI update.
    ''' </summary>
    Public Property ContinuousCommandExecutionAllowed() As Boolean
        Get
            Return m_ContinuousCommandExecutionAllowed
        End Get
        Set(ByVal value As Boolean)
            m_ContinuousCommandExecutionAllowed = value
        End Set
    End Property

    Public Overrides ReadOnly Property IsInitialized() As Boolean
        Get
            ' True only after the constructor has reached its last statement.
            Return m_IsInitialized
        End Get
    End Property

    Private ReadOnly Property srcDeviceSeries() As BindingSource
        Get
            Return m_srcDeviceSeries
        End Get
    End Property


#End Region

#Region " < Constructors > "

    ''' <summary>
    ''' InitializeComponent must run first, because the later steps use designer-created controls
    ''' such as tlsTreeView, pnlCmdResult and CmdTreeViewControl.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Scaler is the display scale factor for this form; all of the following scaling is
        ' skipped at a factor of 1 or less.
        Dim ImageScaler As ImageScaler = ImageScaler.Instance(Me)

        ' The panel background image is passed Scaler - 1, so at a scale of 2 ScaleImage receives
        ' 1 as its last argument.
        If ImageScaler.Scaler > 1 Then
            ImageScaler.ScaleToolStripImages(tlsTreeView, -1, -1)
            ImageScaler.ScaleToolStripImages(tlsDetailView, -1, -1)

            ImageScaler.ScaleToolStripImages(tlsCommandTracer, -1, -1)
            ImageScaler.ScaleContextMenuStrip(mnuCtxTrace)

            'wenn man im VS2010 dieses Problem hat, müssen die im Problem Reporting aufgeführten Punkte gelöst werden (http://www.visualstudio.com/en-us/news/vs2010-vpr1-readme-vs#c0000_1102w)
            pnlCmdResult.BackgroundImage = ImageScaler.ScaleImage(pnlCmdResult.BackgroundImage, pnlCmdResult.BackgroundImage.Size.Width, pnlCmdResult.BackgroundImage.Size.Height, ImageScaler.Scaler - 1)
        End If

        'create bindable components
        Me.InitializeBindableUserComponent()

        ' Settings are initialized with the dialog owner before the tree control is linked to this
        ' form and before culture support is enabled.
        ApplicationSettings.Initialize(DialogOwner)
        'connect CommandTreeControlV1 to the MainForm (this)
        CmdTreeViewControl.MainForm = Me
        Options.UserCultureSupported = True

        ' set MAP110
        Me.LicensingEnabled = True
        ' The form runs as a single window, not an MDI container. The MDI parent toolbar is hidden
        ' between SuspendLayout and ResumeLayout(True), so the layout is computed once, right
        ' away.
        Me.IsMdiContainer = False
        Me.RemoteCommandDialogEnabled = True

        Me.SuspendLayout()
        Me.MDIParentToolStrip.Visible = False
        Me.ResumeLayout(True)


        ' ReadEvent und WriteEvent für BL-Commands genauso wie ClearEvent spezifisch machen, für dMAP110 erforderlich, für dMAP nicht
        Me.ConfigureSpecificClientCommands()

        ' Deletes the cached interface-versions file from application data on every start.
        Me.InitializeDeviceInterfaceVersionsDataset()

        ' Starts with an empty document that has MAP infos enabled and scaler/unit write access
        ' enabled by default.
        Document = New DeviceDescriptionDocument()
        Document.DeviceDescription.MAPInfosEnabled = True
        Document.DeviceDescription.ExtendedAttributeWriteAccessDefinitionSupport = DeviceDescriptionDataSet.ExtendedAttributeWriteAccessDefinitionSupports.ScalerUnitIsEnabledAsDefault


        objTranslation = New Translation()
        objCommands = New Commands()

        ' Dadurch, dass hier keine Lizens vorhanden ist, muss der ImageFileGenerator frei geschalten werden. Für diese Version ist der 
        ' Nutzer die Lizens!!!
        mnuImageFileGeneratorToolStripMenuItem.Enabled = True

        ' Pricasso Device Series aus der Resources lesen und in Member Variable speichern für schnellere Laufzeit
        picassoList = _
            My.Resources.Resources.Picasso_DeviceSeries.Split(","c).ToList


        ' Set last, so IsInitialized reports False while any earlier constructor step is running
        ' or if one of them throws.
        m_IsInitialized = True
    End Sub
#End Region

#Region " < Methods > "


    Private Sub InitializeBindableUserComponent()

        ' Two-way binding of the button's Checked state to the highlight setting;
        ' OnPropertyChanged updates the setting as soon as the button toggles, and
        ' ColorDisabledCommands reads the same setting when it redraws.
        Me.cmdHighlightAvailableCommands.DataBindings.Add(New System.Windows.Forms.Binding("checked", My.MySettings.Default, "tool_highlightavailablecommands", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))

    End Sub

    ''' <summary>
    ''' Diese Features werden hier nicht mehr benötigt
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Sub ConfigureSpecificClientCommands()
        ' Runs once in the constructor and only changes Visible, so the hidden items keep their
        ' handlers and stay hidden unless other code shows them again.
        Tracer.Trace("ConfigureSpecificClient", TracingDataSet.VerboseLevels.Information)

        ' new file menu simplification
        NewToolStripMenuItem.Visible = False
        ' Open is one of only two items this method explicitly keeps visible; the event and
        ' control bit analyzer item at the end is the other.
        OpenToolStripMenuItem.Visible = True
        OpenOnModelToolStripMenuItem.Visible = False
        OpenTOUToolStripMenuItem.Visible = False

        ' Datei/Projekt in köntainer  28.11.2008 
        SaveToolStripSeparator.Visible = False
        SaveToolStripMenuItem.Visible = False
        SaveAsToolStripMenuItem.Visible = False

        CloseToolStripMenuItem.Visible = False

        SendFileToDeviceToolStripSeparator.Visible = False
        SendFileToDeviceToolStripMenuItem.Visible = False
        ExportProductionFileToolStripSeparator.Visible = False
        ExportProductionFileToolStripMenuItem.Visible = False

        PrintItemsToolStripSeparator.Visible = False
        PrintSetupToolStripMenuItem.Visible = False
        PrintSetupCompareToolStripMenuItem.Visible = False
        PrintToolStripMenuItem.Visible = False
        PrintPreviewToolStripMenuItem.Visible = False

        EditMenu.Visible = False
        Me.ToolBarToolStripMenuItem.Visible = False
        LoadSendCommandsToolStripSeparator.Visible = False
        LoadFromDeviceToolStripMenuItem.Visible = False
        SendToDeviceToolStripMenuItem.Visible = False
        AbortSessionToolStripMenuItem.Visible = False

        tssConnectionCommands.Visible = False
        LoadTreeToolStripMenuItem.Visible = False
        ConnectToolStripMenuItem.Visible = False
        DisConnectToolStripMenuItem.Visible = False
        tssTransmissionCommands.Visible = False
        ReadSelectionToolStripMenuItem.Visible = False
        WriteSelectionToolStripMenuItem.Visible = False
        UpdateFirmwareVersionToolStripMenuItem.Visible = False
        CompareToFileToolStripMenuItem.Visible = False
        CompareToMeterToolStripMenuItem.Visible = False
        ASCIITextConverterToolStripMenuItem.Visible = False
        mnuTools_KeyWrapper.Visible = False
        mnuTools_GenerateImageFile.Visible = False
        tspEventViewer.Visible = False
        mnuMain_Extras_EventViewer.Visible = False
        ToolStripSeparator3.Visible = False

        WindowsMenu.Visible = False

        LoadSendToolStripSeparator.Visible = False
        LoadFromDeviceToolStripButton.Visible = False
        SendToDeviceToolStripButton.Visible = False
        AbortSessionToolStripSeparator.Visible = False
        AbortSessionToolStripButton.Visible = False
        ToolStripSeparator1.Visible = False
        TreeTypeToolStripComboBox.Visible = False
        SessionNewToolStripButton.Visible = False
        SessionConnectionToolStripButton.Visible = False
        ToolStripSeparator2.Visible = False
        ReadToolStripButton.Visible = False
        WriteToolStripButton.Visible = False
        CommandToolStripProgressBar.Visible = False

        ' Shown explicitly even though most other inherited tools are hidden above.
        EventAndControlBitAlayzerToolStripMenuItem.Visible = True
    End Sub


    ''' <summary>
    ''' Initialization of thr DeviceInterfaceVersionsDataSet
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Sub InitializeDeviceInterfaceVersionsDataset()
        Tracer.Trace("InitializeDeviceInterfaceVersionsDataset", TracingDataSet.VerboseLevels.Information)
        ' Run at every construction, so each start begins without the interface-versions file left
        ' from an earlier run.
        DeviceInterfaceVersionsDataSet.DeleteDeviceInterfaceVersionsFileFromAppData()
    End Sub

    ''' <summary>
    ''' Hands this project's My.Application to the base form, which expects the shared
    ''' IMyApplication interface.
    ''' </summary>
    Protected Overrides Function GetMyApplication() As NORLANIA.MAP.Client.GUILayer.Windows.My.IMyApplication
        Return My.Application
    End Function

    ''' <summary>
    ''' The base class calls this factory; the Options property depends on it returning the derived
    ''' options type.
    ''' </summary>
    Protected Overrides Function GetNewOptionsManager() As dMAPOptionsManagement
        Return New dMAP110OptionsManagement(Nothing)
    End Function

    Protected Overrides Function GetNewOptionsManagementViewModel(ByVal aOptionsManagement As dMAPOptionsManagement) As dMAPOptionsManagementViewModel
        ' DirectCast needs the argument to already be a dMAP110OptionsManagement, which holds when
        ' it comes from GetNewOptionsManager.
        Return New dMAP110OptionsManagementViewModel(DirectCast(aOptionsManagement, dMAP110OptionsManagement))
    End Function

    Protected Overrides Function GetNewLicenseManager() As dMAPLicenseManagement
        ' Supplies the license object that the License property casts back.
        Return New dMAP110LicenseManagement
    End Function

    Protected Overrides Function GetNewClientSession() As dMAPClientSession
        ' Passes this form to the new session so that the session is bound to this window.
        Return New dMAP110ClientSession(Me)
    End Function


#End Region

End Class
