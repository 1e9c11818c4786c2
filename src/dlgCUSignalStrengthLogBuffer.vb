Imports NORLANIA.dMAP110.Common.MemoryMessage
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common

''' <summary>
''' Dialog that displays a profile buffer.
''' </summary>
''' <remarks>
''' </remarks>
Public Class dlgCUSignalStrengthLogBuffer
    Inherits System.Windows.Forms.Form
    Implements ICommandResultTool

#Region " Construction and Destruction "

    ''' <summary>
    ''' Parameterless constructor for the designer. At run time, when an entry assembly exists, it
    ''' throws unless ApplicationConfiguration.AllowDefaultConstruction is set. When allowed, the
    ''' dialog counts as initialized without a command manager, translator or buffer field.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Catch default construction request
        If Not IsNothing(System.Reflection.Assembly.GetEntryAssembly) _
            AndAlso Not ApplicationConfiguration.AllowDefaultConstruction Then
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If

        ' Initialized
        m_Initialized = True

    End Sub

#End Region

#Region " Construction and Destruction "

    ''' <summary>
    ''' Initializes a new instance of the <see cref="dlgCUSignalStrengthLogBuffer" /> class.
    ''' </summary>
    ''' <param name="aCommandManager">The <see cref="Commands" /> object.</param>
    ''' <param name="aTranslator">The <see cref="Translation" /> object.</param>
    ''' <param name="aBufferField">The buffer field to display.</param>
    Public Sub New(ByVal aCommandManager As Commands, _
                   ByVal aTranslator As Translation, _
                   ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
                   ByVal aBufferField As DeviceDescriptionDataSet.FieldsRow)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Save references to parameter objects
        m_CommandManager = aCommandManager
        ' This constructor leaves m_Initialized False. Init must therefore run before the dialog
        ' loads, and before Open, SaveAs, OpenWithExcel, Print or the BufferField setter, which
        ' all throw otherwise. The buffer field stored here is what the Load handler hands to the
        ' control.
        m_Translator = aTranslator
        m_BufferField = aBufferField
        m_CommandAndTreeTextManager = aCommandAndTreeTextManager

    End Sub

#End Region
#Region " Methods "

    ''' <summary>
    ''' Initialize dialog
    ''' </summary>
    ''' <param name="aGuiCmdHeader">The <see cref="CmdDataSet.GuiCmdRow" /> object.</param>
    Public Sub Init(ByVal aGuiCmdHeader As CmdDataSet) _
        Implements ICommandResultTool.Init

        ' Save references to parameter objects
        m_GuiCmdHeader = aGuiCmdHeader

        ' Initialize control
        ctrlProfileBuffer.Init(CommandManager, m_Translator, m_CommandAndTreeTextManager, m_GuiCmdHeader)

        ' Initialized
        m_Initialized = True

    End Sub

    ''' <summary>
    ''' Handles the Load event
    ''' </summary>
    ''' <param name="sender">Object that triggered the event</param>
    ''' <param name="e">Event arguments</param>
    Private Sub dlgProfileBuffer_Load(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) _
            Handles MyBase.Load

        ' Check that the dialog is initialized
        If Initialized Then

            ' when loaded, set the array field 
            ctrlProfileBuffer.ArrayField = BufferField

        Else
            ' Throw exception
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If

    End Sub

    ''' <summary>
    ''' Opens arrays field data from a file
    ''' </summary>
    ''' <param name="aFileName">Name of the file to open.</param>
    ''' <exception cref="dMAP110ProfileBufferException">When a file cannot be loaded.</exception>
    Public Sub Open(Optional ByVal aFileName As String = Nothing) _
        Implements ICommandResultTool.Open

        ' Check that the dialog is initialized
        If Initialized Then

            ' Without a file name, the control shows its own open dialog. With one, the file is
            ' read directly as XML whatever its extension.
            If IsNothing(aFileName) Then
                ctrlProfileBuffer.HandleOpen()
            Else
                ctrlProfileBuffer.HandleOpenXmlFile(aFileName, -1)
            End If

        Else
            ' Throw exception
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If

    End Sub

    ''' <summary>
    ''' Saves array field data to a file
    ''' </summary>
    ''' <param name="aFileName">Name of the file to save as.</param>
    ''' <exception cref="dMAP110ProfileBufferException">When a file cannot be saved.</exception>
    ''' <remarks>This method should be implemented by 3rd party components and invoked only internally from <see href="CD130CommandResult">CD130CommandResult</see>.</remarks>
    Private Sub SaveAs(Optional ByVal aFileName As String = Nothing) _
        Implements ICommandResultTool.SaveAs

        ' Check that the dialog is initialized
        If Initialized Then

            ' Check if the user wants to save data as xml file
            If IsNothing(aFileName) Then
                ctrlProfileBuffer.HandleSaveAs()
            Else
                ' The extension is lower-cased with the invariant culture, so ".XML" and ".Txt"
                ' match as well. GetFileInfo does not require the file to exist.
                Select Case My.Computer.FileSystem.GetFileInfo(aFileName).Extension.ToLower(System.Globalization.CultureInfo.InvariantCulture)
                    Case ".xml"
                        ctrlProfileBuffer.HandleSaveXmlFile(aFileName)
                    Case ".txt"
                        ctrlProfileBuffer.HandleSaveTxtFile(aFileName)
                    Case Else
                        ' Unknown or missing extensions fall back to XML, the same format Open
                        ' reads for a named file.
                        ctrlProfileBuffer.HandleSaveXmlFile(aFileName)
                End Select
            End If

        Else
            ' Throw exception
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If

    End Sub

    ''' <summary>
    ''' Opens array field data in MS Excel.
    ''' </summary>
    ''' <remarks>This method should be implemented by 3rd party components and invoked only internally from <see href="CD130CommandResult">CD130CommandResult</see>.</remarks>
    Private Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing) _
        Implements ICommandResultTool.OpenWithExcel

        ' Check that the dialog is initialized
        If Initialized Then

            ' Save data in MS Excel
            ctrlProfileBuffer.HandleOpenWithExcel(Me.ParentForm, aDefaultWorkbookName)
        Else
            ' Throw exception
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If

    End Sub

    ''' <summary>
    ''' Prints the Profile buffer.
    ''' </summary>
    ''' <remarks>This method should be implemented by 3rd party components and invoked only internally from <see href="CD130CommandResult">CD130CommandResult</see>.</remarks>
    Private Sub Print() _
        Implements ICommandResultTool.Print

        ' Check that the dialog is initialized
        If Initialized Then

            ' Print buffer
            ctrlProfileBuffer.HandlePrint(Me.ParentForm)

        Else

            ' Throw exception
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If

    End Sub

    ''' <summary>
    ''' Copies the Profile buffer table to clipboard.
    ''' </summary>
    ''' <remarks>This method should be implemented by 3rd party components and invoked only internally from <see href="CD130CommandResult">CD130CommandResult</see>.</remarks>
    Private Sub CopyToClipboard() _
        Implements ICommandResultTool.CopyToClipboard

        'not suported - do nothing here!

    End Sub

#Region " Command methods"

    ''' <summary>
    ''' Context menu open
    ''' </summary>
    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

    ''' <summary>
    ''' A cancelled open dialog is passed on to the host as ContextMenuOpenCommandClick, with this
    ''' dialog as sender and empty event arguments.
    ''' </summary>
    Private Sub ctrlProfileBuffer_OpenFileDialogCancelled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrlProfileBuffer.OpenFileDialogCancelled

        RaiseEvent ContextMenuOpenCommandClick(Me, New EventArgs())

    End Sub

#End Region

#End Region

#Region "Properties"

    ''' <summary>
    ''' Capability flags for the host's commands; each one has to agree with what the matching
    ''' method does.
    ''' </summary>
    Public ReadOnly Property PrintCommandSupported() As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' False because CopyToClipboard does nothing.
    ''' </summary>
    Public ReadOnly Property CopyToClipboardCommandSupported() As Boolean Implements ICommandResultTool.CopyToClipboardCommandSupported
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property OpenCommandSupported() As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SaveAsCommandSupported() As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property OpenWithExcelCommandSupported() As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' field to be displayed (the value parameter is an BufferField of the readfield command)
    ''' </summary>
    ''' <value>A <see cref="DeviceDescriptionDataSet.FieldsRow" /> object.</value>
    ''' <exception cref="InvalidOperationException">When the object is not initialized.</exception>
    ''' <remarks>Set the ProfileField property to start to show an profile data</remarks>
    Public Property BufferField() As DeviceDescriptionDataSet.FieldsRow
        Get
            Return m_BufferField
        End Get
        Set(ByVal value As DeviceDescriptionDataSet.FieldsRow)

            ' Allowed only after initialization. The value is stored and pushed to the control at
            ' once, and the Load handler pushes the stored value again.
            If Initialized Then

                ' save to local variable
                m_BufferField = value

                ' Update control
                ctrlProfileBuffer.ArrayField = value

            Else

                ' Throw exception
                Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)

            End If

        End Set
    End Property

    ''' <summary>
    ''' Read straight from the control without an Initialized check.
    ''' </summary>
    Public ReadOnly Property HasCaptureObjectListValue() As Boolean
        Get
            Return ctrlProfileBuffer.HasCaptureObjectListValue
        End Get
    End Property

    Public ReadOnly Property HasAllCapturedObjectValues() As Boolean
        Get
            Return ctrlProfileBuffer.HasAllCapturedObjectValues
        End Get
    End Property

    ''' <summary>
    ''' The <see cref="Commands" /> object.
    ''' </summary>
    ''' <value>A <see cref="Commands" /> object.</value>
    Private ReadOnly Property CommandManager() As Commands
        Get
            Return m_CommandManager
        End Get
    End Property

    ''' <summary>
    ''' The <see cref="CmdDataSet.GuiCmdRow" /> object.
    ''' </summary>
    ''' <value>A <see cref="CmdDataSet.GuiCmdRow" /> object.</value>
    Private ReadOnly Property GuiCmdHeader() As CmdDataSet
        Get
            Return m_GuiCmdHeader
        End Get
    End Property

    ''' <summary>
    ''' Gets a value indicating whether this instance is initialized.
    ''' </summary>
    ''' <value>
    ''' <c>true</c> if this object is initialized; otherwise, <c>false</c>.
    ''' </value>
    ''' <remarks>
    ''' An object is initialized when Init is called.
    ''' </remarks>
    Private ReadOnly Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
    End Property

#End Region

#Region " Declarations "

    ''' <summary>
    ''' Exception message when dialog not initialized
    ''' </summary>
    Private Const INVALID_OPERATION_EXCEPTION_MESSAGE As String = "Dialog not initialized (Init method)."

    ' Application
    Private m_CommandManager As Commands = Nothing
    ''' <summary>
    ''' The translator and the command-and-tree-text manager are kept only to be passed to the
    ''' control in Init.
    ''' </summary>
    Private m_Translator As Translation = Nothing

    ' CmdDefinition
    Private m_GuiCmdHeader As CmdDataSet = Nothing

    Private m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing

    ' Miscellaneous
    Private m_BufferField As DeviceDescriptionDataSet.FieldsRow = Nothing
    ''' <summary>
    ''' Set True only by Init or by an allowed default construction.
    ''' </summary>
    Private m_Initialized As Boolean = False

#End Region

End Class
