' A Windows Forms dialog for editing a primary-data-adaption command header. LoadData binds the
' header to the network, pulse output, register resolution, losses and demand monitoring
' sub-controls, and removes the tabs for features the device lacks. When the header reports a
' change to the mega scaler or the nominal current or voltage, UpdateValues refreshes the
' dependent controls. When any sub-control changes its error state, the invalid tabs get an icon
' and OK is disabled. Of the ICommandResultTool commands, only SaveAs does work; it writes the
' header as XML with schema. Init or LoadData must run before these handlers or SaveAs, since they
' all read CmdHeader.
Imports System.Text

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server.Modules
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.OBIS

Public Class dlgPrimaryDataAdaption
    Implements ICommandResultTool

    ''' <summary>
    ''' Outside design mode, this throws NotSupportedException unless the application configuration
    ''' allows default construction.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        If Not DesignMode AndAlso Not ApplicationConfiguration.AllowDefaultConstruction Then
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    ''' <summary>
    ''' With this constructor m_GuiCmd stays Nothing, so pulse output captions built by
    ''' GetTerminalDesignation carry no logical-name description.
    ''' </summary>
    Public Sub New(aCommandManager As Commands, aTranslator As Translation)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    Public Sub New(aGuiCmd As GuiCmdPDA)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_GuiCmd = aGuiCmd

    End Sub

    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

    ''' <summary>
    ''' This stays False while LoadData fills the controls, so header events and the pulse-length
    ''' combo do not recompute values or write to the header before loading ends.
    ''' </summary>
    Private Property IsInitialised As Boolean = False

    ''' <summary>
    ''' The field is declared WithEvents, so assigning a new header through CmdHeader moves the
    ''' Handles subscriptions of CmdHeaderValuesChangedHandler to that header.
    ''' </summary>
    Private WithEvents m_CmdHeader As CmdHeaderPDADataSet = Nothing

    Public Property CmdHeader() As CmdHeaderPDADataSet
        Get
            Return m_CmdHeader
        End Get
        Set(value As CmdHeaderPDADataSet)
            m_CmdHeader = value
        End Set
    End Property

    ''' <summary>
    ''' One dialog instance is reused across SaveAs calls; its InitialDirectory comes from the
    ''' folder the main form last saved to.
    ''' </summary>
    Private m_DlgSaveFile As New SaveFileDialog

    Private m_GuiCmd As GuiCmdPDA = Nothing

    Private Sub dlgPrimaryDataAdaption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MAPDialogTitle.UpdateTitle(Me, "")
    End Sub

    ''' <summary>
    ''' Unsupported tabs are removed from the tab control rather than hidden, but their controls
    ''' still exist, and ErrorStateHandler still checks ctrlLosses and ctrlDemandMonitoring for
    ''' validity.
    ''' </summary>
    Public Sub LoadData(ByRef aCmdHeader As CmdHeaderPDADataSet)

        IsInitialised = False

        CmdHeader = aCmdHeader

        CmdHeader.AllDeviceInfos.checkModelId("B40+")

        CmdHeader.InitMonitorThresholdPrecalculatedValueList()

        CmdHeader.AllDeviceInfos.checkModelId("B40+")

        If CmdHeader.AllDeviceInfos.hasPrimaryValues Then
            ctrlNetwork.LoadValues(CmdHeader)
        Else
            TabCtrlPrimaryValues.Controls.Remove(Me.TabPageNetwork)
        End If

        CreatePulseOutputs(CmdHeader)
        ctrlRegisterResolution.LoadValues(CmdHeader)

        If CmdHeader.AllDeviceInfos.hasLosses Then
            ctrlLosses.LoadValues(CmdHeader)
        Else
            TabCtrlPrimaryValues.Controls.Remove(Me.TabPageLosses)
        End If

        If CmdHeader.AllDeviceInfos.hasDemandMonitoring() Then
            ctrlDemandMonitoring.LoadValues(CmdHeader)
        Else
            TabCtrlPrimaryValues.Controls.Remove(Me.TabPageDemandMonitoring)
        End If

        ' UpdateValues runs once here, before IsInitialised turns True, so derived values are
        ' shown from the start even though change events were ignored during loading.
        UpdateValues()

        IsInitialised = True

    End Sub

    ''' <summary>
    ''' The Static flag keeps its value between calls on this instance. If UpdateValues makes the
    ''' header raise one of these events again, the nested call is skipped instead of recursing.
    ''' </summary>
    Private Sub CmdHeaderValuesChangedHandler() Handles m_CmdHeader.MegaScalerChanged, m_CmdHeader.PrimaryNominalCurrentChanged, m_CmdHeader.PrimaryNominalVoltageChanged

        Static ItemValueChangedIsRunning As Boolean = False

        If IsInitialised AndAlso ItemValueChangedIsRunning = False Then
            ItemValueChangedIsRunning = True

            UpdateValues()

            ItemValueChangedIsRunning = False
        End If
    End Sub

    ''' <summary>
    ''' Validity is recomputed from scratch on every ErrorStateChanged event. Image index 0 marks a
    ''' tab, and -1 clears the mark. OK is enabled only if every checked control is valid, including
    ''' hidden pulse outputs and controls whose tab was removed.
    ''' </summary>
    Public Sub ErrorStateHandler() Handles ctrlNetwork.ErrorStateChanged, ctrlRegisterResolution.ErrorStateChanged, ctrlLosses.ErrorStateChanged, ctrlPulseOutput8.ErrorStateChanged, ctrlPulseOutput7.ErrorStateChanged, ctrlPulseOutput6.ErrorStateChanged, ctrlPulseOutput5.ErrorStateChanged, ctrlPulseOutput4.ErrorStateChanged, ctrlPulseOutput3.ErrorStateChanged, ctrlPulseOutput2.ErrorStateChanged, ctrlPulseOutput1.ErrorStateChanged, ctrlDemandMonitoring.ErrorStateChanged

        Dim componentsNotValid As Boolean = False

        Me.SuspendLayout()

        If Me.ctrlNetwork.IsValid() Then
            TabPageNetwork.ImageIndex = -1
        Else
            TabPageNetwork.ImageIndex = 0
            componentsNotValid = True
        End If

        ' The pulse tab mark is cleared first and set again at the first invalid output, so one
        ' failing output of the eight is enough to flag the tab.
        TabPagePulseOutput.ImageIndex = -1

        For index As Integer = 1 To NUM_PULSE_OUTPUTS
            If Not GetPulseOutputInstance(index).IsValid() Then
                TabPagePulseOutput.ImageIndex = 0
                componentsNotValid = True
                Exit For
            End If
        Next index

        If Me.ctrlRegisterResolution.IsValid() Then
            TabPageResolution.ImageIndex = -1
        Else
            TabPageResolution.ImageIndex = 0
            componentsNotValid = True
        End If

        If Me.ctrlLosses.IsValid() Then
            Me.TabPageLosses.ImageIndex = -1
        Else
            TabPageLosses.ImageIndex = 0
            componentsNotValid = True
        End If

        If Me.ctrlDemandMonitoring.IsValid() Then
            TabPageDemandMonitoring.ImageIndex = -1
        Else
            TabPageDemandMonitoring.ImageIndex = 0
            componentsNotValid = True
        End If

        ButtonOk.Enabled = Not componentsNotValid

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The network and register resolution controls refresh first. Then the header updates its
    ''' energy direction and diagnostic unit, and after that the pulse outputs and, if present,
    ''' losses are refreshed.
    ''' </summary>
    Private Sub UpdateValues()
        If CmdHeader.AllDeviceInfos.hasPrimaryValues Then Me.ctrlNetwork.UpdateValues()
        Me.ctrlRegisterResolution.UpdateValues()
        CmdHeader.UpdateEnergyDirection()
        CmdHeader.UpdateDiagnosticUnit()
        UpdateCtrlRegisterResolutionValues()

        If CmdHeader.AllDeviceInfos.hasLosses Then
            ctrlLosses.UpdateValues()
        End If
    End Sub

    ''' <summary>
    ''' Calls UpdateValues on each pulse output control from 1 to NUM_PULSE_OUTPUTS.
    ''' </summary>
    Private Sub UpdateCtrlRegisterResolutionValues()
        For index As Integer = 1 To NUM_PULSE_OUTPUTS
            GetPulseOutputInstance(index).UpdateValues()
        Next
    End Sub

    ''' <summary>
    ''' The combo gets ten entries: 20, 40, … 200. Each enabled output overwrites pulseLength, so
    ''' the combo shows the duration of the last enabled output in order 1 to 8. For example, if
    ''' outputs 2 and 5 are enabled with durations 40 and 80, the combo shows 80. Disabled outputs
    ''' are hidden. Energy-direction outputs are still loaded but stay hidden.
    ''' </summary>
    Private Sub CreatePulseOutputs(ByRef aCmdHeader As CmdHeaderPDADataSet)
        ComboBoxPulseLength.Items.Clear()
        For length As Int32 = 20 To 200 Step 20
            ComboBoxPulseLength.Items.Add(length)
        Next

        Dim ctrlPulseOutput As ctrlPDAPulseOutput = Nothing
        Dim pulseOutputID As CmdHeaderPDADataSet.PulseOutputID = 0
        Dim pulseLength As Integer = 0

        For id As Integer = 1 To NUM_PULSE_OUTPUTS
            ctrlPulseOutput = GetPulseOutputInstance(id)
            pulseOutputID = id

            If CmdHeader.IsPulseOutputXEnabled(pulseOutputID) Then
                pulseLength = CmdHeader.GetPulseOutputXDuration(pulseOutputID)
                ctrlPulseOutput.GroupBoxPulseOutput.Text = GetTerminalDesignation(pulseOutputID)
                ctrlPulseOutput.LoadValues(aCmdHeader, pulseOutputID)
            Else
                ctrlPulseOutput.Hide()

                If CmdHeader.IsPulseOutputXEnergyDirection(pulseOutputID) Then
                    ctrlPulseOutput.IsEnergyDirection = True
                    ctrlPulseOutput.GroupBoxPulseOutput.Text = GetTerminalDesignation(pulseOutputID)
                    ctrlPulseOutput.LoadValues(aCmdHeader, pulseOutputID)
                End If
            End If
        Next

        ' If no output is enabled, pulseLength keeps its initial 0 and the pulse-length panel is
        ' hidden. Setting SelectedItem here does not write back to the header, because
        ' IsInitialised is still False.
        If pulseLength = 0 Then
            pnlPulseLength.Hide()
        Else
            ComboBoxPulseLength.SelectedItem = pulseLength
            LabelPulseLength.Text = MessageCenter.GetMessage("IDS_PVA_PULSE_LENGTH")
        End If

    End Sub

    ''' <summary>
    ''' The caption is built from the terminal label, then the logical-name description if there is
    ''' one, then the energy unit text unless the description already contains it, ignoring case.
    ''' For example, output 3 with description "Active energy import" and unit text "active energy"
    ''' gives "T1-3 Active energy import". An ID outside the eight cases adds no terminal label.
    ''' </summary>
    Private Function GetTerminalDesignation(aPulseOutputID As CmdHeaderPDADataSet.PulseOutputID) As String
        Dim terminal As New StringBuilder

        Select Case aPulseOutputID
            Case CmdHeaderPDADataSet.PulseOutputID.PULSE_OUTPUT_1
                terminal.Append("T0-12")
            Case CmdHeaderPDADataSet.PulseOutputID.PULSE_OUTPUT_2
                terminal.Append("T0-13")
            Case CmdHeaderPDADataSet.PulseOutputID.PULSE_OUTPUT_3
                terminal.Append("T1-3")
            Case CmdHeaderPDADataSet.PulseOutputID.PULSE_OUTPUT_4
                terminal.Append("T1-4")
            Case CmdHeaderPDADataSet.PulseOutputID.PULSE_OUTPUT_5
                terminal.Append("T1-6")
            Case CmdHeaderPDADataSet.PulseOutputID.PULSE_OUTPUT_6
                terminal.Append("T1-7")
            Case CmdHeaderPDADataSet.PulseOutputID.PULSE_OUTPUT_7
                terminal.Append("T1-9")
            Case CmdHeaderPDADataSet.PulseOutputID.PULSE_OUTPUT_8
                terminal.Append("T1-10")
        End Select

        Dim logicalName As String = CmdHeader.GetPulseOutputXLogicalName(aPulseOutputID)
        Dim description As String = String.Empty

        If Not String.IsNullOrEmpty(logicalName) AndAlso m_GuiCmd IsNot Nothing Then
            ' m_GuiCmd is only set by the GuiCmdPDA constructor; without it the logical name
            ' description is left out of the caption.
            description = LogicalNamesUtility.GetDescription(logicalName, 0, 0, Nothing, 0, m_GuiCmd.DeviceInfos.ModelId)

            terminal.Append(" ")
            terminal.Append(description)
        End If

        Dim PhysicalQuantity As CosemTypes.PhysicalQuantities

        ' If the quantity string does not parse, the unit part is skipped. If it parses to a
        ' quantity other than the three energies, unit stays empty. Every string contains the
        ' empty string, so nothing is appended in that case either.
        If [Enum].TryParse(CmdHeader.GetPulseOutputXQuantity(aPulseOutputID), True, PhysicalQuantity) Then
            Dim unit As String = String.Empty

            Select Case PhysicalQuantity
                Case CosemTypes.PhysicalQuantities.ACTIVE_ENERGY
                    unit = MessageCenter.GetMessage("IDS_PVA_ACTIVE_ENERGY")
                Case CosemTypes.PhysicalQuantities.APPARENT_ENERGY
                    unit = MessageCenter.GetMessage("IDS_PVA_APPARENT_ENERGY")
                Case CosemTypes.PhysicalQuantities.REACTIVE_ENERGY
                    unit = MessageCenter.GetMessage("IDS_PVA_REACTIVE_ENERGY")
            End Select

            If Not description.ToLowerInvariant().Contains(unit.ToLowerInvariant()) Then
                terminal.Append(" ")
                terminal.Append(unit)
            End If
        End If

        Return terminal.ToString()
    End Function

    ''' <summary>
    ''' Maps 1 to 8 onto the designer's controls. Any other index returns Nothing, so callers loop
    ''' only over 1 to NUM_PULSE_OUTPUTS.
    ''' </summary>
    Private Function GetPulseOutputInstance(index As Integer) As ctrlPDAPulseOutput
        Select Case index
            Case 1
                Return ctrlPulseOutput1
            Case 2
                Return ctrlPulseOutput2
            Case 3
                Return ctrlPulseOutput3
            Case 4
                Return ctrlPulseOutput4
            Case 5
                Return ctrlPulseOutput5
            Case 6
                Return ctrlPulseOutput6
            Case 7
                Return ctrlPulseOutput7
            Case 8
                Return ctrlPulseOutput8
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' After loading, the chosen length is written to the header through SetPulseOutputDuration,
    ''' which takes no output ID. Then every pulse output control is refreshed.
    ''' </summary>
    Private Sub ComboBoxPulseLength_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxPulseLength.SelectedIndexChanged

        If IsInitialised Then
            CmdHeader.SetPulseOutputDuration(CInt(ComboBoxPulseLength.SelectedItem))
            UpdateCtrlRegisterResolutionValues()
        End If
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        ' On a form shown modally, setting DialogResult also closes it. Cancel closes explicitly
        ' as well.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#Region "ICommandResultTool"

    ''' <summary>
    ''' Copies the GUI and HelpText to the Clipboard
    ''' </summary>
    Public Sub CopyToClipboard() Implements ICommandResultTool.CopyToClipboard
    End Sub

    ''' <summary>
    ''' Indicates whether the CopyToClipboard command is supported within the implementing tool
    ''' </summary>
    ReadOnly Property CopyToClipboardCommandSupported() As Boolean Implements ICommandResultTool.CopyToClipboardCommandSupported
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Initializes the given instance in the active ICommandResultTool.
    ''' </summary>
    ''' <param name="aGuiCmdHeader">Initial command header for editing form.</param>
    Public Sub Init(aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init
        ' CType throws InvalidCastException if the header is not a CmdHeaderPDADataSet.
        CmdHeader = CType(aGuiCmdHeader, CmdHeaderPDADataSet)

        LoadData(CmdHeader)

    End Sub

    ''' <summary>
    ''' Opens the given file. If no file name is given, opens the default file.
    ''' </summary>
    ''' <param name="aFileName">Name of the file which should be opened.</param>
    Public Sub Open(Optional aFileName As String = Nothing) Implements ICommandResultTool.Open
    End Sub

    ''' <summary>
    ''' Indicates whether the Open command is supported within the implementing tool
    ''' </summary>
    ReadOnly Property OpenCommandSupported() As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Opens the given workbook. If no workbook name is given, opens the default workbook.
    ''' </summary>
    ''' <param name="aDefaultWorkbookName">Name of the workbook to be opened.</param>
    Public Sub OpenWithExcel(Optional aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel
    End Sub

    ''' <summary>
    ''' Indicates whether the OpenWithExcel command is supported within the implementing tool
    ''' </summary>
    ReadOnly Property OpenWithExcelCommandSupported() As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Prints the GUI and HelpText
    ''' </summary>
    Public Sub Print() Implements ICommandResultTool.Print
    End Sub

    ''' <summary>
    ''' Indicates whether the Print command is supported within the implementing tool
    ''' </summary>
    ReadOnly Property PrintCommandSupported() As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Saves the CommandResult with XML-file. If no file name is given, opens the default file for saving.
    ''' </summary>
    ''' <param name="aFileName">Name of the file to be saved.</param>
    Public Sub SaveAs(Optional aFileName As String = Nothing) Implements ICommandResultTool.SaveAs
        ' The start folder is shared through the main form and is updated only after a confirmed
        ' save.
        If Not IsNothing(My.Forms.dMAP110.MySaveAsDataPath) Then
            m_DlgSaveFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
        End If
        If String.IsNullOrEmpty(aFileName) Then
            ' The default name is the window title with invalid file-name characters replaced. For
            ' example, "A/B: x" becomes "A-B- x".
            aFileName = NormalizeFileName(Me.Text)
        End If
        m_DlgSaveFile.RestoreDirectory = True
        m_DlgSaveFile.FileName = aFileName
        m_DlgSaveFile.DefaultExt = "xml"
        GetTitleFilter(m_DlgSaveFile.Title, m_DlgSaveFile.Filter)
        m_DlgSaveFile.FilterIndex = 1

        If m_DlgSaveFile.ShowDialog() = System.Windows.Forms.DialogResult.OK _
        Then
            My.Forms.dMAP110.MySaveAsDataPath = System.IO.Path.GetDirectoryName(m_DlgSaveFile.FileName)

            ' The header is written with its schema embedded, and the other two result arguments
            ' are Nothing.
            GuiCmdBaseClass.WriteXmlCommandResult(m_DlgSaveFile.FileName, CmdHeader, Nothing, Nothing, System.Data.XmlWriteMode.WriteSchema)
        End If
    End Sub

    ''' <summary>
    ''' Each character reported invalid by Path.GetInvalidFileNameChars becomes "-". A null or empty
    ''' name returns an empty string.
    ''' </summary>
    Private Function NormalizeFileName(aFilename As String) As String
        Dim normalizedName As String = String.Empty
        If Not String.IsNullOrEmpty(aFilename) Then
            Dim forbiddenCharacters As Char() = System.IO.Path.GetInvalidFileNameChars()
            For Each forbiddenCharacter As Char In forbiddenCharacters
                aFilename = aFilename.Replace(forbiddenCharacter, "-")
            Next
            normalizedName = aFilename
        End If

        Return normalizedName
    End Function

    ''' <summary>
    ''' The ByRef parameters let the caller pass the dialog's Title and Filter properties so both
    ''' are filled in one call.
    ''' </summary>
    Private Sub GetTitleFilter(ByRef aTitle As String, ByRef aFilter As String)
        aTitle = MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_SAVEAS"))
        aFilter = FileFilterUtility.FileFilterXmlAll
    End Sub

    Protected Function GetUsefulDeviceId() As String
        ' Path and dot characters become underscores. For example, the device ID "AB/12.3" gives
        ' "AB_12_3".
        Return DirectCast(CmdHeader, CmdDataSet).DeviceInfo.DeviceID.Replace("/", "_").Replace("\", "_").Replace(".", "_")
    End Function

    ''' <summary>
    ''' Indicates whether the SaveAs command is supported within the implementing tool
    ''' </summary>
    Public ReadOnly Property SaveAsCommandSupported() As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' This sets the loop bound for every pulse output pass and must match the eight cases in
    ''' GetPulseOutputInstance.
    ''' </summary>
    Private Const NUM_PULSE_OUTPUTS As Integer = 8

#End Region

End Class
