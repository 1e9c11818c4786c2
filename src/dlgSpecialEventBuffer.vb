' Shows the result of a special event buffer read as a header grid and a data grid, and implements
' ICommandResultTool so the host can open, save or export that result. The full constructor only
' stores collaborators. Init then hands the command header, cast to the special event header type,
' to both child controls and marks the dialog initialized, and Load binds the data set and buffer
' field. Open, save and Excel export always go through the header control first and the data
' control second, so both parts keep the same order in every file. Load, the BufferField setter
' and the open, save and Excel operations throw InvalidOperationException until the dialog is
' initialized.
Option Explicit On
Option Infer Off
Option Strict On

#Region " Compiler Switches "
#End Region
Imports System.Data
Imports System.IO
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

Public Class dlgSpecialEventBuffer
    Implements ICommandResultTool

    ''' <summary>
    ''' Shared message for every initialization guard in this class.
    ''' </summary>
    Private Const INVALID_OPERATION_EXCEPTION_MESSAGE As String = "Dialog not initialized (Init method)."

    Private m_CommandManager As Commands = Nothing
    Private m_Translator As Translation = Nothing
    Private m_GuiCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet = Nothing
    Private m_GuiCmdData As MAP.Common.DeviceDescriptionDataSet = Nothing
    Private m_DeviceInformation As MAP.Common.IDeviceInformation = Nothing
    Private m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing
    ''' <summary>
    ''' Kept equal to ctrlBufferData.ArrayField by the setter and by Load.
    ''' </summary>
    Private m_BufferField As MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

    ''' <summary>
    ''' Print and clipboard are reported unsupported, and their interface methods below are empty to
    ''' match.
    ''' </summary>
    Public ReadOnly Property PrintCommandSupported() As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return False
        End Get
    End Property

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

    Public Property BufferField() As MAP.Common.DeviceDescriptionDataSet.FieldsRow
        Get
            Return m_BufferField
        End Get
        Set(ByVal Value As MAP.Common.DeviceDescriptionDataSet.FieldsRow)
            ' Updates the control as well as the field, so an open dialog shows the new field
            ' without reloading.
            If (Initialized) Then
                m_BufferField = Value
                ctrlBufferData.ArrayField = Value
            Else
                Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
            End If
        End Set
    End Property

    Private ReadOnly Property CommandManager() As Commands
        Get
            Return m_CommandManager
        End Get
    End Property

    Private ReadOnly Property GuiCmdHeader() As NORLANIA.dMAP110.Common.CmdDataSet
        Get
            Return m_GuiCmdHeader
        End Get
    End Property

    Private ReadOnly Property GuiCmdData() As MAP.Common.DeviceDescriptionDataSet
        Get
            Return m_GuiCmdData
        End Get
    End Property

    Private ReadOnly Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
    End Property
    ''' <summary>
    ''' Set by Init, or by the parameterless constructor when it does not throw. The full
    ''' constructor leaves it False, so Init must run before the form loads or any command is used.
    ''' </summary>
    Dim m_Initialized As Boolean = False

    Private ReadOnly Property DeviceInformation() As MAP.Common.IDeviceInformation
        Get
            Return m_DeviceInformation
        End Get
    End Property

#Region " Constructor and Destructor "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' FilterIndex 1 in HandleSaveAs picks the first entry of this filter. DefaultExt adds
        ' "xml" when the user types a name without an extension.
        dlgSaveFile.Filter = FileFilterUtility.GetFileFilter(1, _
                                                             256)
        dlgSaveFile.DefaultExt = "xml"

        ' Default construction is refused when an entry assembly exists and configuration forbids
        ' it. Otherwise the dialog counts as initialized even though no collaborators are set.
        If (Not IsNothing(AppDataPath.EntryAssembly) AndAlso Not ApplicationConfiguration.AllowDefaultConstruction) Then
            Throw New NotSupportedException(My.Resources.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        Else
            m_Initialized = True
        End If
    End Sub

    Public Sub New(ByVal aCommandManager As Commands, ByVal aTranslator As Translation, ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aBufferField As MAP.Common.DeviceDescriptionDataSet.FieldsRow, ByVal aGuiCmdData As MAP.Common.DeviceDescriptionDataSet, ByVal aDeviceInformation As MAP.Common.IDeviceInformation)
        MyBase.New()
        InitializeComponent()
        dlgSaveFile.Filter = FileFilterUtility.GetFileFilter(1, _
                                                             256)
        dlgSaveFile.DefaultExt = "xml"
        ' Save dialogs start in the main form's save-as data path.
        dlgSaveFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
        m_CommandManager = aCommandManager
        m_Translator = aTranslator
        m_BufferField = aBufferField
        m_GuiCmdData = aGuiCmdData
        m_DeviceInformation = aDeviceInformation
        m_CommandAndTreeTextManager = aCommandAndTreeTextManager
    End Sub

#End Region
    ''' <summary>
    ''' CType fails with InvalidCastException if the header is not the special event header type.
    ''' The flag is set only after both child Inits succeed, so a failed Init leaves the dialog
    ''' unusable.
    ''' </summary>
    Public Sub Init(ByVal aGuiCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet) Implements ICommandResultTool.Init
        m_GuiCmdHeader = aGuiCmdHeader
        ctrlBufferHeader.Init(CommandManager, m_CommandAndTreeTextManager, CType(m_GuiCmdHeader, NORLANIA.dMAP110.Common.CmdHeaderReadSpecialEventHeaderDataSet))
        ctrlBufferData.Init(CommandManager, m_Translator, m_CommandAndTreeTextManager, CType(m_GuiCmdHeader, NORLANIA.dMAP110.Common.CmdHeaderReadSpecialEventHeaderDataSet), DeviceInformation)

        m_Initialized = True
    End Sub
    ''' <summary>
    ''' Binds the data set to the header control and the buffer field to the data control. Without
    ''' Init, showing the form throws here.
    ''' </summary>
    Private Sub dlgProfileBuffer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (Initialized) Then
            ctrlBufferHeader.Data = GuiCmdData
            ctrlBufferData.ArrayField = BufferField
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Public Sub Open(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.Open
        If (Initialized) Then
            ' A Nothing file name is silently ignored and no open dialog is shown.
            If Not IsNothing(aFileName) Then
                HandleOpenXmlFile(aFileName)
            End If
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub
    Private Sub SaveAs( _
        Optional ByVal aFileName As String = Nothing) _
            Implements ICommandResultTool.SaveAs
        If (Initialized) Then
            If (IsNothing(aFileName)) Then
                HandleSaveAs()
            Else
                ' The extension is compared case-insensitively. "Result.TXT" gives ".txt" and is
                ' saved as text, while any other extension, or none, is saved as XML.
                Select Case My.Computer.FileSystem.GetFileInfo(aFileName).Extension.ToLowerInvariant()
                    Case ".xml"
                        'XML File
                        HandleSaveXmlFile(aFileName)
                    Case ".txt"
                        'Save to TXT File
                        HandleSaveTxtFile(aFileName)
                    Case Else
                        'Save to XML File
                        HandleSaveXmlFile(aFileName)
                End Select
            End If
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Sub Common_ICommandResultTool_OpenWithExcel( _
        Optional ByVal aDefaultWorkbookName As String = Nothing) _
            Implements ICommandResultTool.OpenWithExcel
        If (Initialized) Then
            HandleOpenWithExcel(aDefaultWorkbookName)
        Else
            Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
        End If
    End Sub

    Private Sub Common_ICommandResultTool_Print() Implements ICommandResultTool.Print
    End Sub

    Private Sub Common_ICommandResultTool_CopyToClipboard() Implements ICommandResultTool.CopyToClipboard
    End Sub

    ''' <summary>
    ''' The form caption is used as the suggested file name. Saving happens in the FileOk handler,
    ''' not from ShowDialog's return value.
    ''' </summary>
    Private Sub HandleSaveAs()
        dlgSaveFile.FileName = Text
        dlgSaveFile.FilterIndex = 1
        dlgSaveFile.ShowDialog()
    End Sub

    ''' <summary>
    ''' Passes a non-Nothing name, so SaveAs routes by extension instead of opening the dialog
    ''' again.
    ''' </summary>
    Private Sub dlgSaveFile_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSaveFile.FileOk
        SaveAs(dlgSaveFile.FileName)
    End Sub

    Private Sub HandleOpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing)
        Try
            ' Using disposes the proxy even when export fails. Any exception is shown in a message
            ' box and not rethrown.
            Using excelProxy As IDisposable = New NORLANIA.General.Server.LateBindingComponents.ExcelProxyClass()
                Dim excel As IExcelProxy = CType(excelProxy, IExcelProxy)
                If (IsNothing(aDefaultWorkbookName)) Then
                    excel.NewWorkbook(Text)
                Else
                    excel.NewWorkbook(aDefaultWorkbookName)
                End If
                excel.ActiveWorksheetIndex = 1
                excel.ChangeActiveWorksheetName(Text)
                excel.PageSetupLeftHeader = Text
                ' The workbook stays hidden while it is filled.
                excel.Visible = False
                Dim rowIndex As Integer = 0
                ' Each export returns the next row index. The header starts at row 0 and the data
                ' starts three rows past the header's result, so a header ending at 10 puts the
                ' data at 13.
                rowIndex = Me.ctrlBufferHeader.Model.ExportExcelData(My.Application.ApplicationContext.MainForm, excel, rowIndex)
                rowIndex = Me.ctrlBufferData.Model.ExportExcelData(My.Application.ApplicationContext.MainForm, excel, rowIndex + 3)

            End Using
        Catch ex As Exception
            MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, "Excel Export")
        End Try

    End Sub

    ''' <summary>
    ''' Header and data are read from sections 1 and 2 of the same file, the same order
    ''' HandleSaveXmlFile writes them.
    ''' </summary>
    Private Sub HandleOpenXmlFile(ByVal aFileName As String)

        ctrlBufferHeader.HandleOpenXmlFile(aFileName, 1)
        ctrlBufferData.HandleOpenXmlFile(aFileName, 2)

    End Sub

    ''' <summary>
    ''' Moves to the first element named dataSetName and reads it with its inline schema into a
    ''' temporary DataSet. Merge then adds any missing tables and columns with keys, and
    ''' preserveChanges False lets incoming values overwrite existing rows.
    ''' </summary>
    Private Sub ReadXmlData(ByVal aFileName As String, ByVal aData As DataSet, ByVal dataSetName As String)
        Using xmlTextReader As New System.Xml.XmlTextReader(aFileName)
            Dim reader As New DataSet

            xmlTextReader.ReadToFollowing(dataSetName)

            reader.ReadXml(xmlTextReader, System.Data.XmlReadMode.ReadSchema)
            aData.Merge(reader, False, MissingSchemaAction.AddWithKey)

        End Using
    End Sub

    ''' <summary>
    ''' Writes the command header and both grids with schema, in the layout that HandleOpenXmlFile
    ''' reads back.
    ''' </summary>
    Private Sub HandleSaveXmlFile(ByVal aFileName As String)
        GuiCmdBaseClass.WriteXmlCommandResult(aFileName, _
                                             GuiCmdHeader, _
                                             Me.ctrlBufferHeader.Model.GridData, _
                                             Me.ctrlBufferData.Model.GridData, _
                                             System.Data.XmlWriteMode.WriteSchema)

    End Sub

    ''' <summary>
    ''' Layout is the caption, one blank line, the header grid, three blank lines, then the data
    ''' grid. Append False overwrites an existing file, and errors are shown in a message box.
    ''' </summary>
    Private Sub HandleSaveTxtFile(ByVal aFileName As String)
        Try
            Using textWriter As New StreamWriter(aFileName, False)
                textWriter.WriteLine(Text)
                textWriter.WriteLine()
                ctrlBufferHeader.Model.ExportTxtData(textWriter)
                textWriter.WriteLine()
                textWriter.WriteLine()
                textWriter.WriteLine()
                ctrlBufferData.Model.ExportTxtData(textWriter)
            End Using
        Catch ex As Exception
            MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, "TXT Export")
        End Try

    End Sub

    ''' <summary>
    ''' A cancelled open in the data control is re-raised as ContextMenuOpenCommandClick from this
    ''' dialog, so the host only needs to listen on the dialog.
    ''' </summary>
    Private Sub ctrlBufferData_OpenFileDialogCancelled(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctrlBufferData.OpenFileDialogCancelled
        RaiseEvent ContextMenuOpenCommandClick(Me, New EventArgs())
    End Sub
End Class
