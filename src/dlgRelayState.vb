Option Strict On
Option Explicit On

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.General.Common
Imports NORLANIA.General.Server.LateBindingComponents

Public Class dlgRelayState

#Region "private members"
    Private m_GuiCmd As GuiCmdRelayState = Nothing
    Private m_ControlUnitValue As Integer

    Private m_PremiseValue As Boolean

#End Region

#Region "public constructor"


    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not IsNothing(AppDataPath.EntryAssembly) AndAlso Not ApplicationConfiguration.AllowDefaultConstruction Then
            ' Use the GuiCmdRelayState constructor unless EntryAssembly is Nothing or
            ' AllowDefaultConstruction is set.
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    ''' <summary>
    ''' Only stores the command; the fields are filled by SetDlgData.
    ''' </summary>
    Sub New(ByRef rGuiCmd As GuiCmdRelayState)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_GuiCmd = rGuiCmd

    End Sub

#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Close the form with an OK result.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Property ControlMode() As Integer = -1

    ''' <summary>
    ''' Stays -1 until a radio button changes: 0 is connect, 1 is disconnect.
    ''' </summary>
    Public Property SelectedMethod() As Integer = -1

    Private Sub RemoteConnect_CheckedChanged(sender As Object, e As EventArgs) Handles rbRemoteConnect.CheckedChanged
        ' CheckedChanged fires on uncheck as well as check.
        SelectedMethod = 0
    End Sub

    Private Sub RemoteDisconnect_CheckedChanged(sender As Object, e As EventArgs) Handles rbRemoteDisconnect.CheckedChanged
        SelectedMethod = 1
    End Sub

#End Region


    Private Sub dlgDisconnectorState_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
    Public Sub SetDlgData(ByRef aGuiCmd As GuiCmdRelayState)

        m_GuiCmd = aGuiCmd
        'Fill texts 
        tbPremises.Text = m_GuiCmd.OutputFunctionText
        tbControlUnit.Text = m_GuiCmd.ControlStateText
        tbControlMode.Text = m_GuiCmd.ControlModeText

        'select the right radion button 
        If m_GuiCmd.OutputState Then
            ' Setting Checked raises CheckedChanged, so SelectedMethod becomes 1 here and 0 in the
            ' Else branch.
            rbRemoteDisconnect.Checked = True
        Else
            rbRemoteConnect.Checked = True
        End If

        'Hide connect/disconnect button + explaining texts in case of "observe" command
        Dim Visible As Boolean = (GuiCmdBase.CommandTypes.ReadCmd <> m_GuiCmd.CommandType)

        lblControlUnit.Visible = Visible
        tbControlUnit.Visible = Visible
        lblControlMode.Visible = Visible
        tbControlMode.Visible = Visible
        grpRelaisCommand.Visible = Visible

        'we can process the command silent when the HasOkButton flag has been set
        cmdOk.Enabled = m_GuiCmd.HasOKButton
        'Gives an information about the disabled Ok button. In this case the command is totally disabled
        If Not m_GuiCmd.HasOKButton And Visible Then
            lblOkButtondisabled.Visible = True
            lblOkButtondisabled.Text = My.Resources.IDS_OUTPUT_DISABED_OK_BUTTON
            'Else its observe. In the case,then please remove the message
        Else
            lblOkButtondisabled.Visible = False
            lblOkButtondisabled.Text = ""
        End If

    End Sub

    Public Sub Init()
        ' ControlMode defaults to -1, so unless the caller sets it first, Init disables both
        ' choices and OK. Call Init after SetDlgData, which would otherwise re-enable OK from
        ' HasOKButton.
        If ControlMode <= 0 Then
            'Remote Disconnect isn't possible in this mode
            rbRemoteConnect.Checked = False
            rbRemoteConnect.Enabled = False
            rbRemoteDisconnect.Enabled = False
            cmdOk.Enabled = False
        End If
    End Sub

End Class
