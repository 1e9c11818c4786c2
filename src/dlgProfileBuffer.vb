' Wraps the ctrlProfileBuffer control in a dialog that serves as an ICommandResultTool, forwarding
' open, save-as and open-with-Excel commands to that control. The public constructor only stores
' the collaborators and the buffer field. The dialog counts as initialized only after Init hands
' the command header to the control, or when the parameterless constructor sets the flag itself.
' Until then, setting BufferField, loading the form, Open, SaveAs and OpenWithExcel all throw
' InvalidOperationException. A cancelled file dialog inside the control is passed on as
' ContextMenuOpenCommandClick.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports System.Globalization

Partial Public Class dlgProfileBuffer
    Implements ICommandResultTool

    ''' <summary>
    ''' Shared message for every guard that throws when the initialized flag is still False.
    ''' </summary>
    Private Const INVALID_OPERATION_EXCEPTION_MESSAGE As String = "Dialog not initialized (Init method)."

#Region "Member"

    Private m_CommandManager As Commands = Nothing
    Private m_Translator As Translation = Nothing
    Private m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing
    Private m_GuiCmdHeader As CmdDataSet = Nothing
    ''' <summary>
    ''' Passed to the control's ArrayField on Load and again on every later assignment through
    ''' BufferField.
    ''' </summary>
    Private m_BufferField As DeviceDescriptionDataSet.FieldsRow = Nothing

    ''' <summary>
    ''' Set to True only by Init or by the parameterless constructor; every command entry point
    ''' checks it first.
    ''' </summary>
    Private m_Initialized As Boolean = False

#End Region
#Region "ContextMenuEvents"
    ''' <summary>
    ''' Raised only when the control reports that its open-file dialog was cancelled.
    ''' </summary>
    Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

#End Region
#Region "Not Supported Command"

    ''' <summary>
    ''' Print has an empty body, so reporting False keeps the host from offering it.
    ''' </summary>
    ReadOnly Property PrintCommandSupported As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' CopyToClipboard likewise does nothing, so it is reported as unsupported.
    ''' </summary>
    ReadOnly Property CopyToClipboardCommandSupported As Boolean Implements ICommandResultTool.CopyToClipboardCommandSupported
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Supported Command"

    ReadOnly Property OpenCommandSupported As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return True
        End Get
    End Property

    ReadOnly Property SaveAsCommandSupported As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return True
        End Get
    End Property


    ReadOnly Property OpenWithExcelCommandSupported As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return True
        End Get
    End Property


#End Region

#Region "Properties"
    Public Property BufferField As DeviceDescriptionDataSet.FieldsRow
        Get
            Return m_BufferField
        End Get
        Set(value As DeviceDescriptionDataSet.FieldsRow)
            ' Before Init this throws, so the field given to the constructor stays in effect until
            ' then; after Init the new row also goes straight to the control.
            If Initialized Then
                m_BufferField = value
                ctrlProfileBuffer.ArrayField = value
            Else
                Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both flags are read from the control, so they reflect its current contents.
    ''' </summary>
    ReadOnly Property HasCaptureObjectListValue() As Boolean
        Get
            Return ctrlProfileBuffer.HasCaptureObjectListValue
        End Get
    End Property

    ReadOnly Property HasAllCapturedObjectValues() As Boolean
        Get
            Return ctrlProfileBuffer.HasAllCapturedObjectValues
        End Get
    End Property

#End Region

#Region "Internal Properties"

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

    Private ReadOnly Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Default Constructor only for C# # Integration
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' The configuration check runs only when an entry assembly is reported; with none,
        ' construction goes ahead.
        If Not IsNothing(General.Common.AppDataPath.EntryAssembly) Then
            If Not General.Common.ApplicationConfiguration.AllowDefaultConstruction Then
                Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
            End If
        End If

        ' Marks the dialog as ready even though the command manager, translator and text manager
        ' remain Nothing.
        m_Initialized = True
    End Sub

    ''' <summary>
    ''' Does not set the initialized flag, so Init must be called before the form loads or any
    ''' command runs.
    ''' </summary>
    Sub New(ByVal aCommandManager As Commands, ByVal aTranslator As Translation, ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aBufferField As DeviceDescriptionDataSet.FieldsRow)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_CommandManager = aCommandManager
        m_Translator = aTranslator
        m_BufferField = aBufferField
        m_CommandAndTreeTextManager = aCommandAndTreeTextManager
    End Sub


    Public Sub Init(ByVal aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init
        m_GuiCmdHeader = aGuiCmdHeader
        ' The flag is set only after the control's Init returns, so if that call throws, the
        ' dialog stays uninitialized.
        ctrlProfileBuffer.Init(CommandManager, m_Translator, m_CommandAndTreeTextManager, m_GuiCmdHeader)
        m_Initialized = True
    End Sub
#End Region

    ''' <summary>
    ''' Showing the form before Init throws here.
    ''' </summary>
    Private Sub dlgProfileBuffer_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Initialized Then
            ctrlProfileBuffer.ArrayField = BufferField
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Sub Open(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.Open
        If Initialized Then
            ' With no file name the control runs its own open flow; otherwise the named file is
            ' loaded as XML, with -1 passed through unchanged.
            If IsNothing(aFileName) Then
                ctrlProfileBuffer.HandleOpen()
            Else
                ctrlProfileBuffer.HandleOpenXmlFile(aFileName, -1)
            End If
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Sub SaveAs(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.SaveAs
        If Initialized Then
            If IsNothing(aFileName) Then
                ctrlProfileBuffer.HandleSaveAs()
            Else
                ' The extension is lowercased with the invariant culture, so "Data.TXT" becomes
                ' ".txt" and is saved as text.
                Dim lExtension As String = My.Computer.FileSystem.GetFileInfo(aFileName).Extension.ToLower(CultureInfo.InvariantCulture)
                Select Case lExtension
                    Case ".xml"
                        ctrlProfileBuffer.HandleSaveXmlFile(aFileName)
                    Case ".txt"
                        ctrlProfileBuffer.HandleSaveTxtFile(aFileName)
                    ' Any other extension, such as ".csv", or no extension at all, falls back to
                    ' saving as XML.
                    Case Else
                        ctrlProfileBuffer.HandleSaveXmlFile(aFileName)
                End Select
            End If
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel
        If Initialized Then
            ' The containing form and the optional workbook name are passed on to the control.
            ctrlProfileBuffer.HandleOpenWithExcel(Me.ParentForm, aDefaultWorkbookName)
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Sub Print() Implements ICommandResultTool.Print
        'Cancelation should be done in the application layer.
    End Sub

    Private Sub CopyToClipboard() Implements ICommandResultTool.CopyToClipboard
        'No explicit cancel of unsupported functions --> can't be called in Application Layer
    End Sub

    ''' <summary>
    ''' The control's cancellation is re-raised with this dialog as the sender.
    ''' </summary>
    Private Sub ctrlProfileBuffer_OpenFileDialogCancelled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrlProfileBuffer.OpenFileDialogCancelled
        RaiseEvent ContextMenuOpenCommandClick(Me, New System.EventArgs())
    End Sub
End Class
