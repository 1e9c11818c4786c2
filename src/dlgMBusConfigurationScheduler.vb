' Shows a dialog for one device, with one child control on each of two tab pages, and shares one
' key/value dataset between them. SetValues gives each control a reference to this dialog, then
' loads the dataset into it. GetValues has both controls write into the same dataset, first the
' configuration control and then the scheduler. The device number comes from the command name and
' is added to the caption on load.
Imports NORLANIA.General.Common

Public Class dlgMBusConfigurationScheduler

    Private m_Device As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Throws unless there is no entry assembly or configuration allows default construction.
        If Not IsNothing(AppDataPath.EntryAssembly) AndAlso Not ApplicationConfiguration.AllowDefaultConstruction Then
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    Public Sub New(ByVal sCommandName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Only the last character is read, so "Cmd3" gives device 3; a non-digit makes CInt throw,
        ' and an empty name makes Substring throw.
        m_Device = CInt(sCommandName.Substring(sCommandName.Length - 1, 1))
    End Sub

    Public ReadOnly Property Device As Integer
        Get
            Return m_Device
        End Get
    End Property

    Private _Firmware As String

    Public Property Firmware As String
        Get
            Return _Firmware
        End Get
        Set(ByVal value As String)
            _Firmware = value
        End Set
    End Property

    Private ReadOnly Property MBusConfigurationControl As MBusConfigurationControl
        Get
            ' Expects the control to be the first child of its tab page, or the cast fails.
            Return CType(TabPage1.Controls(0), MBusConfigurationControl)
        End Get
    End Property

    Public ReadOnly Property MultiActionSchedulerControl As MultiActionSchedulerControl
        Get
            Return CType(TabPage2.Controls(0), MultiActionSchedulerControl)
        End Get
    End Property

    Public Sub SetValues(ByRef aKeyValueDataSet As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)
        ' The dialog reference is set before SetValues, so the control already has it while
        ' loading.
        MBusConfigurationControl.MBusConfigurationScheduler = Me
        MBusConfigurationControl.SetValues(aKeyValueDataSet)
        MultiActionSchedulerControl.MBusConfigurationScheduler = Me
        MultiActionSchedulerControl.SetValues(aKeyValueDataSet)
    End Sub

    Public Sub GetValues(ByRef aKeyValueDataSet As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)
        MBusConfigurationControl.GetValues(aKeyValueDataSet)
        MultiActionSchedulerControl.GetValues(aKeyValueDataSet)
    End Sub

    Private Sub dlgMBusConfigurationScheduler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' For example, caption "Config" with device 3 becomes "Config 3".
        Text += " " + Device.ToString
    End Sub

#Region " Form Specific "

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The result is set before closing, so the caller of ShowDialog receives OK.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

#End Region

End Class
