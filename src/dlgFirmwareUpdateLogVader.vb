Imports System.ComponentModel
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common


''' <summary>
''' Borderless dialog that hosts ctrlProfileFirmware and forwards the command-result tool calls to
''' it. Load, Open, SaveAs, OpenWithExcel and the BufferField setter throw InvalidOperationException
''' until the dialog counts as initialized.
''' </summary>
Public Class dlgFirmwareUpdateLogVader
    Implements ICommandResultTool

#Region "Fields"
    ''' <summary>
    ''' Shared by every initialization guard in this class.
    ''' </summary>
    Private Const INVALID_OPERATION_EXCEPTION_MESSAGE As String = "Dialog not initialized (Init method)."
#End Region

#Region "Events"
    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

    ''' <summary>
    ''' The Supported flags are constants. Print and CopyToClipboard report False, which matches
    ''' their empty bodies below.
    ''' </summary>
    Public ReadOnly Property PrintCommandSupported As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property CopyToClipboardCommandSupported As Boolean Implements ICommandResultTool.CopyToClipboardCommandSupported
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property OpenCommandSupported As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SaveAsCommandSupported As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property OpenWithExcelCommandSupported As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return True
        End Get
    End Property
#End Region

#Region "Properties"

    Private m_BufferField As DeviceDescriptionDataSet.FieldsRow = Nothing

    Public Property BufferField() As DeviceDescriptionDataSet.FieldsRow
        Get
            Return m_BufferField
        End Get
        Set(ByVal Value As DeviceDescriptionDataSet.FieldsRow)
            ' The field is stored and pushed to the grid control together, so both always hold the
            ' same row.
            If Initialized Then
                m_BufferField = Value
                Me.ctrlProfileFirmware.ArrayField = Value
            Else
                Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Evaluates the value of an array table column in the most recent log entry, if any. This is used to enable/disable the 
    ''' open dialog button with the parent form.
    ''' </summary>
    ''' <value><c>True</c> if any captured object was is available to be presented, otherwise <c>False</c>.</value>
    Public ReadOnly Property HasCaptureObjectListValue As Boolean

        Get
            Return Me.ctrlProfileFirmware.HasCaptureObjectListValue
        End Get
    End Property

    ''' <summary>
    ''' Indicates whether the converted data table used to present the profile buffer contents to the end user holds at least a
    ''' value for each captured object. If this property evaluates to <c>False</c> this is likely due to a wrong current index
    ''' setting during an array read of a well configured profile. This may cause problems with online export of the data to
    ''' spreadsheet formats.
    ''' </summary>
    ''' <value><c>True</c> if values are available for each captured object, otherwise <c>False</c>.</value>
    ''' <remarks>This can be useful for checking whether a partial array read was successful.</remarks>
    Public ReadOnly Property HasAllCapturedObjectValues As Boolean

        Get
            Return Me.ctrlProfileFirmware.HasAllCapturedObjectValues
        End Get
    End Property

    Private ReadOnly Property CommandManager() As Commands
        Get
            Return m_CommandManager
        End Get
    End Property

    Private ReadOnly Property GuiCmdHeader() As CmdDataSet
        Get
            Return m_GuiCmdHeader
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the initialization state of the control.
    ''' </summary>
    ''' <value><c>True</c>, if the dialog has been initialized, <c>False</c> otherwise.</value>
    Private ReadOnly Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
    End Property


    Private m_CommandManager As Commands = Nothing

    Private m_Translator As Translation = Nothing

    Private m_GuiCmdHeader As CmdDataSet = Nothing

    Private m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing

    Private m_Initialized As Boolean = False
#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Throws when an entry assembly exists and default construction is not allowed. Otherwise
        ' the dialog counts as initialized without Init, so ctrlProfileFirmware never receives a
        ' command manager or header from here.
        If Not IsNothing(System.Reflection.Assembly.GetEntryAssembly) AndAlso Not ApplicationConfiguration.AllowDefaultConstruction Then
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If

        m_Initialized = True
    End Sub

    ''' <summary>
    ''' This constructor leaves the dialog uninitialized. Init must run before the form loads, or
    ''' Load throws.
    ''' </summary>
    Public Sub New(ByVal aCommandManager As Commands, ByVal aTranslator As Translation, ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aBufferField As DeviceDescriptionDataSet.FieldsRow)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_CommandManager = aCommandManager
        m_Translator = aTranslator

        m_BufferField = aBufferField
        m_CommandAndTreeTextManager = aCommandAndTreeTextManager
    End Sub

    ''' <summary>
    ''' Hands the stored command manager, translator and text manager to the control, so the
    ''' constructor values must be set first.
    ''' </summary>
    Public Sub Init(ByVal aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init

        m_GuiCmdHeader = aGuiCmdHeader

        ctrlProfileFirmware.Init(CommandManager, m_Translator, m_CommandAndTreeTextManager, m_GuiCmdHeader)

        m_Initialized = True
    End Sub

    ''' <summary>
    ''' Showing the form before Init throws here. On success, the buffer field is pushed to the
    ''' control.
    ''' </summary>
    Private Sub dlgProfileBuffer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        If Initialized Then
            Me.ctrlProfileFirmware.ArrayField = BufferField
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    ''' <summary>
    ''' Nothing shows the control's own open dialog. A given name is always read as XML, whatever
    ''' its extension.
    ''' </summary>
    Public Sub Open(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.Open
        If Initialized Then
            If IsNothing(aFileName) Then
                ctrlProfileFirmware.HandleOpen()
            Else
                ctrlProfileFirmware.HandleOpenXmlFile(aFileName, -1)
            End If

        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Overloads Sub SaveAs(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.SaveAs
        If Initialized Then
            If IsNothing(aFileName) Then
                ctrlProfileFirmware.HandleSaveAs()
            Else
                ' The extension includes the leading dot and is lowercased with the invariant
                ' culture, so "LOG.TXT" gives ".txt" and is saved as text.
                Dim lExtension As String = My.Computer.FileSystem.GetFileInfo(aFileName).Extension.ToLower(System.Globalization.CultureInfo.InvariantCulture)
                Select Case lExtension
                    Case ".xml"
                        ctrlProfileFirmware.HandleSaveXmlFile(aFileName)
                    Case ".txt"
                        ctrlProfileFirmware.HandleSaveTxtFile(aFileName)
                    ' Any other extension, or none, is saved as XML.
                    Case Else
                        ctrlProfileFirmware.HandleSaveXmlFile(aFileName)
                End Select
            End If
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel
        If Initialized Then
            ' ParentForm is Nothing when this form is not hosted inside another form.
            ctrlProfileFirmware.HandleOpenWithExcel(Me.ParentForm, aDefaultWorkbookName)
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Overloads Sub Print() Implements ICommandResultTool.Print

    End Sub

    Private Overloads Sub CopyToClipboard() Implements ICommandResultTool.CopyToClipboard

    End Sub

    Private Sub ctrlProfileFirmware_OpenFileDialogCancelled(sender As Object, e As EventArgs) Handles ctrlProfileFirmware.OpenFileDialogCancelled
        RaiseEvent ContextMenuOpenCommandClick(Me, New EventArgs)
    End Sub
End Class
