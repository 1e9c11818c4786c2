Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Class to display FirmwareUpdate Step 2
''' </summary>
''' <remarks></remarks>
Partial Public Class dlgFirmwareUpdateStep2InitiateDownload
	Inherits dlgFirmwareUpdateBaseHorizontal
	''' <summary>
	''' Stays Nothing until InitializeDialog runs, which both constructors call.
	''' </summary>
	Private m_Resource As System.ComponentModel.ComponentResourceManager = Nothing

	Public ReadOnly Property Resource() As System.ComponentModel.ComponentResourceManager
		Get
			Return Me.m_Resource
		End Get
	End Property

	''' <summary>
	''' Constructor
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		MyBase.New()

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

		Call InitializeDialog()
	End Sub

	''' <summary>
	''' Constructor
	''' </summary>
	''' <param name="aSession"></param>
	''' <param name="aGuiCmd"></param>
	''' <remarks></remarks>
	Public Sub New(ByVal aSession As NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
		MyBase.New(FUPDialogTypes.FUPDlg_Step2InitiateDownload, aSession, aGuiCmd)

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

		Call InitializeDialog()
	End Sub

	''' <summary>
	''' Initialize dialog
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub InitializeDialog()
		MyBase.InitializeDialog()

		' Set step information
		lblStepInformation.Text = My.Resources.IDS_FUP_INFO_STEP_2

		' set dummy activation date and time (current date/time)
		dtpActivationTime.Value = DateTime.Now
		' Replaces the fixed value set in the designer, so the pickers start at the current date
		' and time.
		dtpActivationDate.Value = DateTime.Now

		' Set visibilty of device initialization part
		If IsNothing(Me.GuiCmd) = False AndAlso GuiCmdFirmwareUpdateBaseClass.DeviceInitializationAllowed Then
			Me.grpActivationType.Enabled = True
			Me.grpActivationType.Visible = True
		Else
			Me.grpActivationType.Enabled = False
			Me.grpActivationType.Visible = False
		End If

		' Set resource manager
		m_Resource = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateStep2InitiateDownload))
	End Sub

	Private Sub dlgFirmwareUpdateStep2InitiateDownload_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
		' release combobox bindings
		If IsNothing(Me.cboImageType.DataSource) = False Then
			' Drops the data source before clearing the display and value members.
			Me.cboImageType.DataSource = Nothing
			Me.cboImageType.OpenDropDownDisplayMember = String.Empty
			Me.cboImageType.ClosedDropDownDisplayMember = String.Empty
			Me.cboImageType.DisplayMember = String.Empty
			Me.cboImageType.ValueMember = String.Empty
		End If
	End Sub

	''' <summary>
	''' Both buttons are handled because CheckedChanged fires on the button being cleared as well as
	''' the one being checked. Any switch, including one to optManually, therefore reaches here and
	''' the pickers follow optAt.
	''' </summary>
	Private Sub optImmediately_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optImmediately.CheckedChanged, optAt.CheckedChanged
		dtpActivationDate.Enabled = optAt.Checked
		dtpActivationTime.Enabled = optAt.Checked
	End Sub

	''' <summary>
	''' Get the choosen firmware activation type
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetFirmwareActivation() As GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes
		' Act_undefined is returned only if no option is checked. The designer checks
		' optImmediately, so normally one always is.
		Dim choosenFirmwareActivation As GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes = GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_undefined

		If Me.optImmediately.Checked = True Then
			choosenFirmwareActivation = GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_Immediately
		ElseIf Me.optAt.Checked = True Then
			choosenFirmwareActivation = GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_AtDate
		ElseIf Me.optManually.Checked = True Then
			choosenFirmwareActivation = GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_Manually
		End If

		GetFirmwareActivation = choosenFirmwareActivation
	End Function
End Class
