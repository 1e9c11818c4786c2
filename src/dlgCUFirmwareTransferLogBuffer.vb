' Hosts the profile-buffer control ctrlProfileBuffer in a form and exposes it through
' ICommandResultTool, so a caller can open, save or export its contents through one interface. The
' expected order is to construct with the command manager, translator, text manager and buffer
' field, call Init with the command header, then show the form. Init hands all of these to the
' control and sets the initialized flag. BufferField, Load, Open, SaveAs and OpenWithExcel throw
' InvalidOperationException until that flag is set, and a cancelled open dialog in the control is
' forwarded as ContextMenuOpenCommandClick.
Imports System.ComponentModel
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.E.Client.Forms
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports Microsoft.VisualBasic

Public Partial Class dlgCUFirmwareTransferLogBuffer
    Inherits Form
    Implements ICommandResultTool

#Region "Public Interface"

#Region "Attributes"

    Private Const INVALID_OPERATION_EXCEPTION_MESSAGE As String = "Dialog not initialized (Init method)."

    Private m_CommandManager As Commands = Nothing
    Private m_Translator As Translation = Nothing


    Private m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing


    Private m_GuiCmdHeader As CmdDataSet = Nothing

    Private m_BufferField As DeviceDescriptionDataSet.FieldsRow = Nothing

    ''' <summary>
    ''' Gate for the public operations. Init sets it, and so does the parameterless constructor
    ''' directly.
    ''' </summary>
    Private m_Initialized As Boolean = False

#End Region

#Region "Properties"

    ''' <summary>
    ''' Print and clipboard are reported unsupported, while open, save and Excel export are reported
    ''' supported.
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

    Public Property BufferField As DeviceDescriptionDataSet.FieldsRow
        Get
            Return m_BufferField
        End Get
        Set(ByVal value As DeviceDescriptionDataSet.FieldsRow)
            ' Keeps the field and the control's ArrayField in step, and changes them only after
            ' initialization.
            If Initialized Then
                m_BufferField = value
                ctrlProfileBuffer.ArrayField = value
            Else
                Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
            End If
        End Set
    End Property

    Public ReadOnly Property HasCaptureObjectListValue As Boolean
        Get
            Return ctrlProfileBuffer.HasCaptureObjectListValue
        End Get
    End Property

    Public ReadOnly Property HasAllCapturedObjectValues As Boolean
        Get
            Return ctrlProfileBuffer.HasAllCapturedObjectValues
        End Get
    End Property

    Private ReadOnly Property CommandManager As Commands
        Get
            Return m_CommandManager
        End Get
    End Property

    Private ReadOnly Property GuiCmdHeader As CmdDataSet
        Get
            Return m_GuiCmdHeader
        End Get
    End Property

    Private ReadOnly Property Initialized As Boolean
        Get
            Return m_Initialized
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        ' This call is required by the  Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not IsNothing(Reflection.Assembly.GetEntryAssembly()) AndAlso _
            Not ApplicationConfiguration.AllowDefaultConstruction Then
            ' Default construction is refused when an entry assembly exists, unless the
            ' configuration allows it. With no entry assembly the check is skipped.
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If

        ' This path marks the dialog initialized without calling Init, so the control never
        ' receives the command manager or header here.
        m_Initialized = True

    End Sub

    Public Sub New(ByVal aCommandManager As Commands, _
                   ByVal aTranslator As Translation, _
                   ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
                   ByVal aBufferField As DeviceDescriptionDataSet.FieldsRow)
        MyBase.New()

        Me.InitializeComponent()

        ' This constructor only stores its arguments. Nothing reaches ctrlProfileBuffer until Init
        ' runs, and the initialized flag stays False.
        m_CommandManager = aCommandManager
        m_Translator = aTranslator

        m_BufferField = aBufferField

        m_CommandAndTreeTextManager = aCommandAndTreeTextManager

    End Sub

#End Region

#Region "Init"

    ''' <summary>
    ''' can also be called from instantiating class
    ''' </summary>
    ''' <param name="aGuiCmdHeader"></param>
    ''' <remarks></remarks>
    Public Sub Init(ByVal aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init
        m_GuiCmdHeader = aGuiCmdHeader

        ' Passes the stored constructor arguments and this header to the control. The flag is set
        ' only after the control's Init returns, so if that call throws the dialog stays
        ' uninitialized.
        ctrlProfileBuffer.Init(CommandManager, m_Translator, m_CommandAndTreeTextManager, m_GuiCmdHeader)


        m_Initialized = True
    End Sub

    Private Sub dlgProfileBuffer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load copies BufferField onto the control, so a field given to the constructor, which
        ' bypasses the property setter, reaches the control before display.
        If Initialized Then
            ' Add any initialization after the InitializeComponent() call.
            ctrlProfileBuffer.ArrayField = BufferField
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

#End Region

#Region "Command Result Tool Implementation"

    Public Sub Open(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.Open
        If Initialized Then
            ' Nothing lets the control show its own open dialog, while a given name is always
            ' opened as an XML file.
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
                ' The extension is lowercased with the invariant culture, so ".TXT" and ".txt"
                ' match alike. Only .txt is saved as text, and every other extension, including
                ' none, is saved as XML.
                Dim lFileNameExtension As String = My.Computer.FileSystem.GetFileInfo(aFileName).Extension.ToLower(System.Globalization.CultureInfo.InvariantCulture)

                Select Case lFileNameExtension
                    Case ".xml"
                        ctrlProfileBuffer.HandleSaveXmlFile(aFileName)
                    Case ".txt"
                        ctrlProfileBuffer.HandleSaveTxtFile(aFileName)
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
            ' The parent form is passed as owner, and it is Nothing when this form is not hosted
            ' inside another form.
            ctrlProfileBuffer.HandleOpenWithExcel(Me.ParentForm, aDefaultWorkbookName)
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Sub Print() Implements ICommandResultTool.Print

    End Sub

    Private Sub CopyToClipboard() Implements ICommandResultTool.CopyToClipboard

    End Sub

#End Region

#Region " Open File Dialog Cancelled "


    Private Sub ctrlProfileBuffer_OpenFileDialogCancelled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrlProfileBuffer.OpenFileDialogCancelled
        ' A cancelled open dialog in the control becomes ContextMenuOpenCommandClick, raised with
        ' this dialog as sender.
        RaiseEvent ContextMenuOpenCommandClick(Me, New EventArgs)

    End Sub

#End Region


#Region "ContextMenuOpenCommandClick Event"

    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

#End Region

#End Region


End Class
