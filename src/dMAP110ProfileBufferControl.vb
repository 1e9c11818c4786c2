Imports NORLANIA.MAP.Client
Imports NORLANIA.dMAP110.Common

Partial Class dMAP110ProfileBufferControl
    ''' <summary>
    ''' WithEvents lets the handler below receive BufferDataAsTextWriting.
    ''' </summary>
    Private WithEvents m_dMAP110Model As dMAP110ProfileBufferModel = Nothing
    Protected ReadOnly Property Model() As dMAP110ProfileBufferModel
        Get
            Return m_dMAP110Model
        End Get
    End Property
    Public Sub New()
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Initialize scaling
        General.Client.GUILayer.Windows.ImageScaler.Instance(Me).ScaleContextMenuStrip(cmsArray)

        'This call must after call InitializeComponent()
        'the InitializeComponent() will refresh the whole 
        'MyBase.Model to InitialArrayFieldModel by CreateModel()
        m_dMAP110Model = DirectCast(m_Model, dMAP110ProfileBufferModel)

        'hotfix 1.26.2279 part 2 disable grid tooltips. it can be enabled once deviceDescriptor strings are constructed with low-memory objects.
        UseGridViewToolTip = False
    End Sub

    ''' <summary>
    ''' The constructor casts m_Model to dMAP110ProfileBufferModel, so this must keep creating that
    ''' type.
    ''' </summary>
    Protected Overloads Overrides Sub CreateModel()
        m_Model = New dMAP110ProfileBufferModel(Me.ParentForm)
    End Sub

    ''' <summary>
    ''' Call this before the open or save file dialog can show, because both throw while the model
    ''' is uninitialized.
    ''' </summary>
    Public Overridable Overloads Sub Init(ByVal aCommandManager As Commands, ByVal aTranslator As Translation, _
        ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
        ByVal aGuiCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet)
        'Initialize Model's member variables
        'which are not set in Constructor.
        Model.Init(aCommandManager, aTranslator, aCommandAndTreeTextManager, _
            aGuiCmdHeader)

        ' Read-only cells take the editable colours, so they look the same as editable cells.
        CellColorReadOnlyDefinedValue = CellColorDefinedValue
        CellColorReadOnlyDBNullValue = CellColorDBNullValue

        ShowArrayItemFieldIndexColumn = False
    End Sub
    Protected Overrides Function HandleOpenFileDialogShowing() As Boolean

        If Not Model.Initialized Then
            Throw New InvalidOperationException("Model not initialized (Init method).")
        End If

        Return False
    End Function

    Protected Overrides Sub HandleSaveFileDialogShowing()
        If Model.Initialized Then
            ' RestoreDirectory puts the current directory back after the dialog closes.
            Me.dlgSaveFile.RestoreDirectory = True
            Me.dlgSaveFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
            Me.dlgSaveFile.Title = GUILayer.Windows.MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_SAVEAS"))
            'IDS_SAVEAS "Save as"
        Else
            Throw New InvalidOperationException("Model not initialized (Init method).")
        End If
    End Sub

    Public Overrides Sub HandleOpenWithExcel(Optional ByVal aOwner As IWin32Window = Nothing, Optional ByVal aDefaultWorkbookName As String = Nothing)
        ' Without an owner, the main form is passed as owner.
        If IsNothing(aOwner) Then
            MyBase.HandleOpenWithExcel(My.Application.ApplicationContext.MainForm, aDefaultWorkbookName)
        Else
            MyBase.HandleOpenWithExcel(aOwner, aDefaultWorkbookName)
        End If
    End Sub

    ''' <summary>
    ''' The text file is written from the grid control gvArray, not from the model.
    ''' </summary>
    Private Sub m_dMAP110Model_BufferDataAsTextWriting(sender As Object, e As MAP.Common.StreamWriterValueEventArgs) Handles m_dMAP110Model.BufferDataAsTextWriting
        ExportDataGridHandler.s_ExportDataGridTXT(e.Value, Me.gvArray)

    End Sub
End Class
