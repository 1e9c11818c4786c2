' Shows a dialog for setting up an emergency readout: the user picks a working folder and a buffer
' selector option (all, last day, last month or from-to) through a profile buffer selector
' control. The full constructor binds the readout data set to the grid, starts tracing, and stores
' the calendar and the default option. It then loads a simple device description model, whose
' selector parameter field is handed to the selector control once the form is shown. On Shown the
' default option's radio button is checked, and OK stays enabled only while the control reports a
' valid selection. Public read-only properties expose the chosen option, field and folder.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server

Imports norlaniaParam = System.Tuple(Of String, System.Enum)


Public Class dlgEmergencyReadout

#Region "Constructors"

    ''' <summary>
    ''' When AppDataPath.EntryAssembly is Nothing, the check is skipped and construction always
    ''' succeeds; otherwise it throws unless configuration allows default construction. This path
    ''' never creates the tracer or loads the selector model, so Selector1ParameterField stays
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        If Not IsNothing(AppDataPath.EntryAssembly) Then
            If ApplicationConfiguration.AllowDefaultConstruction = False Then
                Throw New NotSupportedException(My.Resources.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
            End If
        End If 'to properly manage the inherited building form in the designer.


    End Sub

    Public Sub New(ByVal aActiveCalendar As Globalization.Calendar, _
                   ByVal aDefaultSelector1ParameterOption As NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options, _
                   ByVal aCurrentWorkingFolder As String, _
                   ByVal aEmergencyReadoutDataSet As EmergencyReadoutDataSet)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        dgvSelectableData.DataSource = aEmergencyReadoutDataSet

        ' The tracer must exist before InitializeProfileBufferSelector1Model runs, because that
        ' method passes Me.Tracer to LoadModel.
        m_Tracer = New General.Common.TracingClass(Me.GetType.Name, TracingDataSet.Owners.MAPGui, True, True)
        m_Tracer.Trace("New", TracingDataSet.VerboseLevels.Full)

        ' This must be set before the model is built, since InitializeProfileBufferSelector1Model
        ' reads Me.ActiveCalendar for the DDs row.
        m_ActiveCalendar = aActiveCalendar
        m_DefaultSelector1ParameterOption = aDefaultSelector1ParameterOption
        Me.txtWorkingFolder.Text = aCurrentWorkingFolder
        Me.InitializeProfileBufferSelector1Model()
        ' This is set only after the model load has returned without throwing.
        m_Initialized = True

    End Sub
#End Region

#Region "Private Attributes"
    Private m_ActiveCalendar As Globalization.Calendar = Nothing
    ''' <summary>
    ''' This is filled by DeviceDescriptionFileUtility.LoadModel; it stays empty if loading fails.
    ''' </summary>
    Private m_ProfileBufferSelector1Model As New DeviceDescriptionDataSet
    ''' <summary>
    ''' This remains Nothing when LoadModel returns False.
    ''' </summary>
    Private m_Selector1ParameterField As DeviceDescriptionDataSet.FieldsRow = Nothing
    Private m_DefaultSelector1ParameterOption As CmdHeaderProfileClassDataSet.BufferSelector1Options = CmdHeaderProfileClassDataSet.BufferSelector1Options.All
    Private m_Initialized As Boolean = False
    Private m_Tracer As General.Common.TracingClass = Nothing
#End Region

#Region "Protected/Private Methods/Functions"
    ''' <summary>
    ''' Builds a temporary data set that holds a single simple-model DD and one object named after
    ''' it with ".Profile" appended, then loads the client model from file into
    ''' m_ProfileBufferSelector1Model. The Using block disposes the temporary set, so only the
    ''' member model and the field taken from it survive.
    ''' </summary>
    Private Sub InitializeProfileBufferSelector1Model()

        Using ddDataSet As New DeviceDescriptionDataSet
            With ddDataSet
                ' -- SingletonDD --
                With New DeviceDescriptionStatus(.DDs.AddDDsRow("ObjectList_ProfileBufferSelector1Model", Nothing, Nothing, Nothing, Nothing, Me.ActiveCalendar, Nothing))
                    .DeviceDescriptionType = DeviceDescriptionStatus.DeviceDescriptionTypes.SimpleModel
                End With
                ' -- Objects --
                .Objects.AddObjectsRow(.SingletonDD, .SingletonDD.DDName & ".Profile", Nothing, Nothing, Nothing, Nothing, Nothing, CType(7, Short), 1, 0, 0, True, Nothing)
                ' -- Read model from file --
                .Attributes.BeginFindByAttribute()
                If DeviceDescriptionFileUtility.LoadModel(.SingletonDD.DDModelID, Nothing, .SingletonDD.DDFirmware, DeviceDescriptionDataSet.ModelTypes.ClientModel, .SingletonDD.DDCalendarObject, 0, DeviceDescriptionFileUtility.TemplatesReloadingModes.None, m_ProfileBufferSelector1Model, Me.Tracer, ddDataSet, Nothing, Nothing, True, False, False) Then
                    ' Reads the first child object of the loaded singleton DD, so the loaded model
                    ' must contain at least one child object.
                    m_Selector1ParameterField = m_ProfileBufferSelector1Model.Fields.GetSelectorParameterFieldAt(m_ProfileBufferSelector1Model.SingletonDD.ChildObjects(0).FindAttributeBy(2, False, False), 1)
                End If
            End With
        End Using
      

    End Sub

    Private Sub dlgEmergencyReadout_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' -- Add mode --
        MAPDialogTitle.UpdateTitle(Me, "")
        ' Repaints at once so the new title shows before the rest of the handler runs.
        Me.Update() ' update title ASAP
        ' -- Reset parameters --
        ctrlProfileBufferSelector1.Selector1ParameterField = Me.Selector1ParameterField
        ' The field is assigned first, and only then is the default option's radio button checked.
        ResetSelector1ParameterOption(Me.DefaultSelector1ParameterOption)

    End Sub

    ''' <summary>
    ''' Maps an option onto the matching radio button of the date selector. Any value not listed
    ''' falls back to All, which is the same fallback BufferSelector1Option uses.
    ''' </summary>
    Public Sub ResetSelector1ParameterOption(ByVal aBufferSelector1Option As CmdHeaderProfileClassDataSet.BufferSelector1Options)
        Select Case aBufferSelector1Option
            Case CmdHeaderProfileClassDataSet.BufferSelector1Options.All
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonAll_Checked = True
            Case CmdHeaderProfileClassDataSet.BufferSelector1Options.LastDay
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonLastDay_Checked = True
            Case CmdHeaderProfileClassDataSet.BufferSelector1Options.LastMonth
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonLastMonth_Checked = True
            Case CmdHeaderProfileClassDataSet.BufferSelector1Options.FromTo
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonFromTo_Checked = True
            Case Else
                 ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonAll_Checked = True
        End Select

    End Sub
#End Region

#Region "Event handlers"
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK follows the control's validity. Focus moves to OK only on a change to valid, so pressing
    ''' Enter can then accept.
    ''' </summary>
    Private Sub ctrlProfileBufferSelector1_IsSelector1ValidChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctrlProfileBufferSelector1.IsSelector1ValidChanged
        If ctrlProfileBufferSelector1.IsSelector1Valid Then
            Me.cmdOk.Enabled = True
            Me.cmdOk.Focus()
        Else
            Me.cmdOk.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The browser opens at the folder currently typed in. If the user cancels, the text is left
    ''' unchanged.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        dlgFolderBrowser.SelectedPath = Me.txtWorkingFolder.Text
        If System.Windows.Forms.DialogResult.OK = dlgFolderBrowser.ShowDialog() Then
            Me.txtWorkingFolder.Text = dlgFolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub ctrlProfileBufferSelector1_IsSelector1ValidChanged(ByVal sender As System.Object, ByVal e As NORLANIA.MAP.Common.BooleanValueEventArgs) Handles ctrlProfileBufferSelector1.IsSelector1ValidChanged
    End Sub

#End Region

#Region "Public Attributes"
    Public ReadOnly Property ActiveCalendar() As Globalization.Calendar
        Get
            Return m_ActiveCalendar
        End Get
    End Property

    Private ReadOnly Property DefaultSelector1ParameterOption() As NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options
        Get
            Return m_DefaultSelector1ParameterOption
        End Get
    End Property

    ''' <summary>
    ''' Tests the radio buttons in a fixed order, and the first checked one wins. If none is
    ''' checked, it returns All, so a value set through ResetSelector1ParameterOption reads back the
    ''' same.
    ''' </summary>
    Public ReadOnly Property BufferSelector1Option() As NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options
        Get
            If ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonAll_Checked Then
                Return CmdHeaderProfileClassDataSet.BufferSelector1Options.All
            ElseIf ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonLastDay_Checked Then
                Return CmdHeaderProfileClassDataSet.BufferSelector1Options.LastDay
            ElseIf ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonLastMonth_Checked Then
                Return CmdHeaderProfileClassDataSet.BufferSelector1Options.LastMonth
            ElseIf ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonFromTo_Checked Then
                Return CmdHeaderProfileClassDataSet.BufferSelector1Options.FromTo
            Else
                Return CmdHeaderProfileClassDataSet.BufferSelector1Options.All
            End If
        End Get
    End Property

    ''' <summary>
    ''' This is Nothing after default construction or when the model load returned False.
    ''' </summary>
    Public ReadOnly Property Selector1ParameterField() As DeviceDescriptionDataSet.FieldsRow
        Get
            Return m_Selector1ParameterField
        End Get
    End Property

    ''' <summary>
    ''' Returns the text box contents as typed; nothing here checks that the folder exists.
    ''' </summary>
    Public ReadOnly Property WorkingFolder() As String
        Get
            Return txtWorkingFolder.Text
        End Get
    End Property

    Private ReadOnly Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
    End Property

    Private ReadOnly Property Tracer() As General.Common.TracingClass
        Get
            Return m_Tracer
        End Get
    End Property



#End Region

End Class
