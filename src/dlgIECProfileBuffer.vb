Imports System.Globalization
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Result view of an IEC profile-buffer read: the profile text the meter sent (P.01 blocks or
''' P.98 records) parsed by IecProfileBufferModel into one grid row per entry. Saved as XML or
''' text, opened again from a saved file, exported to the spreadsheet. Init must run before the
''' dialog is loaded or used.
''' </summary>
Public Class dlgIECProfileBuffer
    Inherits Form
    Implements ICommandResultTool

    ''' <summary>
    ''' CheckInitialized throws this message as an InvalidOperationException.
    ''' </summary>
    Private Const INVALID_OPERATION_EXCEPTION_MESSAGE As String = "Dialog not initialized (Init method)."

    ''' <summary>
    ''' Declared WithEvents because the model's DataBindingDisposing and DataBindingInitialized
    ''' events drive the grid's DataSource.
    ''' </summary>
    Private WithEvents m_Model As New IecProfileBufferModel()
    Friend WithEvents gvArray As DataGridView
    Friend WithEvents dlgSaveFile As SaveFileDialog

    Private ReadOnly m_CommandManager As Commands
    Private ReadOnly m_Translator As Translation
    Private ReadOnly m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager
    ''' <summary>
    ''' The profile text given at construction is handed to the model on Load. Nothing or an empty
    ''' string leaves the model untouched.
    ''' </summary>
    Private ReadOnly m_Profile As String
    Private ReadOnly m_Calendar As Calendar
    ''' <summary>
    ''' Only Init sets this flag, and nothing resets it.
    ''' </summary>
    Private m_Initialized As Boolean = False

    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

    ''' <summary>
    ''' The dependencies are only stored here and reach the model in Init. The grid is built
    ''' read-only with no add or delete, and the save dialog defaults to the xml extension.
    ''' </summary>
    Public Sub New(ByVal aCommandManager As Commands, ByVal aTranslator As Translation, ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aProfile As String, ByVal aCalendar As Calendar)
        m_CommandManager = aCommandManager
        m_Translator = aTranslator
        m_CommandAndTreeTextManager = aCommandAndTreeTextManager
        m_Profile = aProfile
        m_Calendar = aCalendar
        gvArray = New DataGridView With {.Name = "gvArray", .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                         .ReadOnly = True, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
        dlgSaveFile = New SaveFileDialog With {.Filter = FileFilterUtility.GetFileFilter(1, 256), .DefaultExt = "xml", .RestoreDirectory = True}
        Controls.Add(gvArray)
        FormBorderStyle = FormBorderStyle.None
        ClientSize = New Size(640, 400)
        Text = "IEC profile buffer"
    End Sub

    Public ReadOnly Property Model As IecProfileBufferModel
        Get
            Return m_Model
        End Get
    End Property

    ''' <summary>
    ''' Must run before Load, Open, SaveAs and OpenWithExcel, because each of them throws until the
    ''' flag is set.
    ''' </summary>
    Public Sub Init(ByVal aGuiCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet) Implements ICommandResultTool.Init
        m_Model.Init(m_CommandManager, m_Translator, m_CommandAndTreeTextManager, aGuiCmdHeader, m_Calendar)
        m_Initialized = True
    End Sub

    Private Sub CheckInitialized()
        If Not m_Initialized Then Throw New InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
    End Sub

    Private Sub dlgIECProfileBuffer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CheckInitialized()
        ' Assigning IecData is what makes the model fill GridData. The grid is then bound in
        ' m_Model_DataBindingInitialized.
        If Not String.IsNullOrEmpty(m_Profile) Then m_Model.IecData = m_Profile
    End Sub

    Private Sub m_Model_DataBindingDisposing(ByVal sender As Object, ByVal e As NORLANIA.MAP.Common.BooleanValueEventArgs) Handles m_Model.DataBindingDisposing
        ' Clears the grid's binding whenever the model raises DataBindingDisposing.
        gvArray.DataSource = Nothing
    End Sub

    Private Sub m_Model_DataBindingInitialized(ByVal sender As Object, ByVal e As NORLANIA.MAP.Common.BooleanValueEventArgs) Handles m_Model.DataBindingInitialized
        If IsNothing(m_Model.GridData) Then Return
        ' The grid generates its columns from Items. Each header then takes the Caption of the
        ' Items column whose name matches the grid column's DataPropertyName, and sorting is
        ' turned off.
        gvArray.DataSource = m_Model.GridData.Items
        For Each lColumn As DataGridViewColumn In gvArray.Columns
            lColumn.HeaderText = m_Model.GridData.Items.Columns(lColumn.DataPropertyName).Caption
            lColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' Column 0 holds the running row number.
        If gvArray.Columns.Count > 0 Then gvArray.Columns(0).Visible = False
    End Sub

    ''' <summary>
    ''' With no file name nothing is opened, unlike SaveAs, which asks for one.
    ''' </summary>
    Public Sub Open(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.Open
        CheckInitialized()
        If Not IsNothing(aFileName) Then m_Model.OpenXmlFile(aFileName)
    End Sub

    Public Sub SaveAs(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.SaveAs
        CheckInitialized()
        ' With no file name the dialog suggests ValidGridTableTitleFileName, and Cancel returns
        ' without saving.
        If IsNothing(aFileName) Then
            dlgSaveFile.FileName = m_Model.ValidGridTableTitleFileName
            If dlgSaveFile.ShowDialog(Me) <> DialogResult.OK Then Return
            aFileName = dlgSaveFile.FileName
        End If
        ' ".txt" (any case) saves as text; every other name as XML.
        If String.Equals(IO.Path.GetExtension(aFileName), ".txt", StringComparison.OrdinalIgnoreCase) Then
            m_Model.SaveTxtFile(aFileName)
        Else
            m_Model.SaveXmlFile(aFileName)
        End If
    End Sub

    Public Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel
        CheckInitialized()
        ' The application's main form is passed as the owner of the export.
        m_Model.OpenWithExcel(My.Application.ApplicationContext.MainForm, aDefaultWorkbookName)
    End Sub

    ''' <summary>
    ''' Print and CopyToClipboard do nothing, and their Supported properties return False.
    ''' </summary>
    Public Sub Print() Implements ICommandResultTool.Print
    End Sub

    Public Sub CopyToClipboard() Implements ICommandResultTool.CopyToClipboard
    End Sub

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

End Class
