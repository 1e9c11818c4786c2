' A dialog that shows a disconnector's output state, control state and control mode as localized
' label text, and records which disconnect method the user chose. Callers set the three state
' properties before showing it; each setter stores the value and rewrites its label through the
' matching text function. The choice is read back from SelectedMethod after ShowDialog returns,
' with DialogResult telling OK from Cancel.
Option Strict On
Option Explicit On

Imports NORLANIA.dMAP110.Common
Imports System.Windows.Forms

Public Class dlgMBUSDisconnectorState
    Private m_GuiCmd As GuiCmdBase
    Private m_OutputStateValue As Boolean
    Private m_ControlStateValue As Integer
    Private m_ControlModeValue As Integer
    Private m_SelectedMethodValue As String

    ''' <summary>
    ''' Assigning this also refreshes lblOutputStateVal, so the label always matches the stored
    ''' value.
    ''' </summary>
    Public Property OutputState() As Boolean
        Get
            Return m_OutputStateValue
        End Get
        Set(ByVal Value As Boolean)
            m_OutputStateValue = Value
            lblOutputStateVal.Text = getOutputStateText(Value)
        End Set
    End Property
    ''' <summary>
    ''' Setting this stores the raw integer and shows its text; an undefined value is kept as-is
    ''' while the label shows the fallback text.
    ''' </summary>
    Public Property ControlState() As Integer
        Get
            Return m_ControlStateValue
        End Get
        Set(ByVal Value As Integer)
            m_ControlStateValue = Value
            lblControlStateVal.Text = getDisconnecterControlStateStatusText(Value)
        End Set
    End Property
    Public Property ControlMode() As Integer
        Get
            Return m_ControlModeValue
        End Get
        Set(ByVal Value As Integer)
            m_ControlModeValue = Value
            lblControlModeVal.Text = getDisconnecterControlModeStatusText(Value)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other properties, this has no label; it is filled by the radio-button handler and
    ''' read by the caller.
    ''' </summary>
    Public Property SelectedMethod() As String
        Get
            Return m_SelectedMethodValue
        End Get
        Set(ByVal Value As String)
            m_SelectedMethodValue = Value
        End Set
    End Property

    ''' <summary>
    ''' True maps to the connected message and False to disconnected; it uses the same message keys
    ''' as the Connected and Disconnected control states.
    ''' </summary>
    Public Function getOutputStateText(ByVal Value As Boolean) As String
        If Value Then
            getOutputStateText = MessageCenter.GetMessage("IDS_DIS_CONNECTED")
        Else
            getOutputStateText = MessageCenter.GetMessage("IDS_DIS_DISCONNECTED")
        End If
    End Function

    Public Function getDisconnecterControlStateStatusText(ByVal Value As Integer) As String
        ' The integer is compared against the ControlState enum members; any other value falls to
        ' Case Else.
        Select Case Value
            Case NORLANIA.Message.DisconnectorControl.ControlState.Disconnected
                getDisconnecterControlStateStatusText = MessageCenter.GetMessage("IDS_DIS_DISCONNECTED")
            Case NORLANIA.Message.DisconnectorControl.ControlState.Connected
                getDisconnecterControlStateStatusText = MessageCenter.GetMessage("IDS_DIS_CONNECTED")
            Case NORLANIA.Message.DisconnectorControl.ControlState.Released
                getDisconnecterControlStateStatusText = MessageCenter.GetMessage("IDS_DIS_RELEASED")
            Case Else
                ' This fallback is a fixed English string and is not looked up through
                ' MessageCenter.
                getDisconnecterControlStateStatusText = "undocumented State"
        End Select
    End Function

    ''' <summary>
    ''' Each of the seven ControlMode members has its own message key; any other integer gets the
    ''' fallback text.
    ''' </summary>
    Public Function getDisconnecterControlModeStatusText(ByVal Value As Integer) As String
        Select Case value
            Case NORLANIA.Message.DisconnectorControl.ControlMode.Mode_0
                getDisconnecterControlModeStatusText = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_0")
            Case NORLANIA.Message.DisconnectorControl.ControlMode.Mode_1
                getDisconnecterControlModeStatusText = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_1")
            Case NORLANIA.Message.DisconnectorControl.ControlMode.Mode_2
                getDisconnecterControlModeStatusText = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_2")
            Case NORLANIA.Message.DisconnectorControl.ControlMode.Mode_3
                getDisconnecterControlModeStatusText = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_3")
            Case NORLANIA.Message.DisconnectorControl.ControlMode.Mode_4
                getDisconnecterControlModeStatusText = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_4")
            Case NORLANIA.Message.DisconnectorControl.ControlMode.Mode_5
                getDisconnecterControlModeStatusText = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_5")
            Case NORLANIA.Message.DisconnectorControl.ControlMode.Mode_6
                getDisconnecterControlModeStatusText = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_6")
            Case Else
                getDisconnecterControlModeStatusText = "undocumented State"
        End Select
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Setting DialogResult before Close lets the ShowDialog caller tell OK from Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Drops the first two characters of the button name, so rbRemoteDisconnect yields
        ' "RemoteDisconnect"; a name shorter than two characters would throw
        ' ArgumentOutOfRangeException.
        SelectedMethod = CType(sender, Windows.Forms.RadioButton).Name.Substring(2)
    End Sub

    Private Sub dlgMBUSDisconnectorState_Load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checks the remote-disconnect option by default on load, which raises its CheckedChanged
        ' event if the handler is attached to that button.
        rbRemoteDisconnect.Checked = True
    End Sub
End Class
