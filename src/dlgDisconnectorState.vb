' Shows a dialog that reports a disconnector's premises state, control-unit state and control
' mode, and lets the user pick one remote or local operation with radio buttons. The caller builds
' it with a GuiCmdDisconnectorState, then sets Premises, ControlUnit and ControlMode. Each setter
' stores its value and refreshes its label with text from MessageCenter. The caller then calls
' Init before showing the dialog; Init uses the stored values and the command's
' DeviceInfos.isVaderFirmware flag to decide which radio buttons are visible, enabled and checked.
' The chosen button's name is exposed through SelectedMethod, and the dialog result tells the
' caller whether to act on it.
Imports System.ComponentModel
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Common.Converter
Imports NORLANIA.MAP.Common.ArgConst
Imports NORLANIA.General.Common
Imports NORLANIA.utils.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.Common_ValueOK
Imports NORLANIA.dMAP110.Common.dMAPBaseErrorCodes

Public Class dlgDisconnectorState
    ''' <summary>
    ''' Set only by the constructor that takes a command; its DeviceInfos decides the
    ''' firmware-dependent text mapping and layout, so it must be present before ControlUnit is
    ''' assigned or Init is called.
    ''' </summary>
    Dim m_GuiCmd As GuiCmdDisconnectorState = Nothing
    Dim m_PremiseValue As Boolean
    Dim m_ControlUnitValue As Integer
    ''' <summary>
    ''' -1 marks the control mode as not yet assigned; GetControlModeText returns an empty string
    ''' for it and Init handles it through Case Else.
    ''' </summary>
    Dim m_ControlMode As Integer = -1
    ''' <summary>
    ''' Holds the name of the radio button that last raised CheckedChanged, without its two-letter
    ''' prefix, or an empty string if none has.
    ''' </summary>
    Property SelectedMethod As String = ""

    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not (IsNothing(AppDataPath.EntryAssembly) OrElse _
           ApplicationConfiguration.AllowDefaultConstruction) Then
            'Using default constructor not allowed
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    Public Sub New(ByRef rGuiCmd As GuiCmdDisconnectorState)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_GuiCmd = rGuiCmd

    End Sub

    'The OK_Button_Click procedure responds when the user clicks the OK 
    'button by closing the form and returning DialogResult.OK.
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    'The Cancel_Button_Click procedure responds when the user clicks the  
    'Cancel button by closing the form and returning DialogResult.Cancel.
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Property Premises() As Boolean
        Get
            Return m_PremiseValue
        End Get
        Set(ByVal value As Boolean)
            m_PremiseValue = value
            lblPremisesVal.Text = GetPremisesText(value)
        End Set
    End Property

    Public Property ControlUnit() As Integer
        Get
            Return m_ControlUnitValue
        End Get
        Set(ByVal value As Integer)
            m_ControlUnitValue = value
            ' The text lookup reads m_GuiCmd, so this setter needs the dialog to have been built
            ' with a command.
            lblControlUnitVal.Text = GetBreakerMachineStateStatusText(value)
        End Set
    End Property

    Public Property ControlMode() As Integer
        Get
            Return m_ControlMode
        End Get
        Set(ByVal value As Integer)
            m_ControlMode = value
            lblControlModeVal.Text = GetControlModeText(value)
        End Set
    End Property

    Public Function GetPremisesText(ByVal aValue As Boolean) As String
        Dim returnVal As String = String.Empty
        If (aValue) Then
            returnVal = MessageCenter.GetMessage("IDS_DIS_CONNECTED")
        Else
            returnVal = MessageCenter.GetMessage("IDS_DIS_DISCONNECTED")
        End If
        Return returnVal
    End Function

    ''' <summary>
    ''' Maps a control-unit state code to display text with two different numberings. Under
    ''' isVaderFirmware, 0 is disconnected, 1 is connected and 2 is ready for reconnection; any
    ''' other code gives an empty string. Otherwise 0 is connected and 1 is disconnected, codes 3 to
    ''' 5 add switched on, switched off and local off, and any other code gives "undocumented
    ''' State". So a code of 1 reads as connected on one firmware and disconnected on the other.
    ''' </summary>
    Public Function GetBreakerMachineStateStatusText(ByVal aValue As Integer) As String
        Dim returnVal As String = String.Empty

        If m_GuiCmd.DeviceInfos.isVaderFirmware Then
            Select Case aValue
                Case 0
                    returnVal = MessageCenter.GetMessage("IDS_DIS_DISCONNECTED")
                Case 1
                    returnVal = MessageCenter.GetMessage("IDS_DIS_CONNECTED")
                Case 2
                    returnVal = MessageCenter.GetMessage("IDS_DIS_READY_FOR_RECONNECTION")
            End Select
        Else
            Select Case aValue
                Case 0
                    returnVal = MessageCenter.GetMessage("IDS_DIS_CONNECTED")
                Case 1
                    returnVal = MessageCenter.GetMessage("IDS_DIS_DISCONNECTED")
                Case 2
                    returnVal = MessageCenter.GetMessage("IDS_DIS_READY_FOR_RECONNECTION")
                Case 3
                    returnVal = MessageCenter.GetMessage("IDS_DIS_SWITCHED_ON")
                Case 4
                    returnVal = MessageCenter.GetMessage("IDS_DIS_SWITCHED_OFF")
                Case 5
                    returnVal = MessageCenter.GetMessage("IDS_DIS_LOCAL_OFF")
                Case Else
                    returnVal = "undocumented State"
            End Select
        End If
        Return returnVal
    End Function

    ''' <summary>
    ''' Each code from 0 to 6 has its own message key; any other value, including the unset -1,
    ''' returns an empty string.
    ''' </summary>
    Public Function GetControlModeText(ByVal aValue As Integer) As String
        Dim returnVal As String = String.Empty

        Select Case aValue
            Case 0
                returnVal = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_0")
            Case 1
                returnVal = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_1")
            Case 2
                returnVal = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_2")
            Case 3
                returnVal = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_3")
            Case 4
                returnVal = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_4")
            Case 5
                returnVal = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_5")
            Case 6
                returnVal = MessageCenter.GetMessage("IDS_DIS_CTRLMODE_6")
        End Select
        Return returnVal
    End Function

    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
               Handles rbRemoteOn.CheckedChanged, _
               rbRemoteOff.CheckedChanged, _
               rbRemoteConnect.CheckedChanged, _
               rbRemoteDisconnect.CheckedChanged, _
               rbEnableLocalConnection.CheckedChanged, _
               rbEnableLocalOperation.CheckedChanged


        ' The handler does not look at Checked, so the value comes from whichever button raised
        ' the event last, whether it was checked or unchecked; for example rbRemoteConnect gives
        ' "RemoteConnect".
        SelectedMethod = CType(sender, RadioButton).Name.Substring(2)


    End Sub

    Private Sub dlgDisconnectorState_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, "")

        DoResizeWidth()

    End Sub

    ''' <summary>
    ''' Finds the rightmost edge among the current-state group box's child controls. If that edge is
    ''' more than 10 pixels past the box width, the form's minimum width grows by the overflow plus
    ''' 10. Example: a box width of 300 and an edge of 350 give 350 &gt; 310, so the width grows by
    ''' 350 - 300 + 10 = 60. An edge of 305 leaves the form unchanged.
    ''' </summary>
    Private Sub DoResizeWidth()


        Dim oSize As Size = GB_CurrentState.Size 'old size
        Dim CurrMaxWidth As Integer = 0
        For Each c As Control In GB_CurrentState.Controls
            If CurrMaxWidth < c.Location.X + c.Width Then
                CurrMaxWidth = c.Location.X + c.Width
            End If
        Next c

        If CurrMaxWidth > oSize.Width + 10 Then


            'resize only width
            Dim nSize As Size = Me.Size
            nSize.Width += CurrMaxWidth - oSize.Width + 10
            Me.MinimumSize = nSize

        End If
    End Sub

    ''' <summary>
    ''' Must run after ControlMode and ControlUnit are assigned, because it reads both to set up the
    ''' radio buttons.
    ''' </summary>
    Public Sub Init()
        If m_GuiCmd.DeviceInfos.isVaderFirmware Then
            rbRemoteOn.Visible = False
            rbRemoteOff.Visible = False
            rbEnableLocalOperation.Visible = False
            rbEnableLocalConnection.Visible = False
            rbRemoteOn.Location = rbRemoteConnect.Location
            rbRemoteOff.Location = rbRemoteConnect.Location
            rbEnableLocalOperation.Location = rbRemoteConnect.Location
            rbEnableLocalConnection.Location = rbRemoteConnect.Location
            Select Case Me.ControlMode

                ' In control mode 0 no operation is offered, and OK is disabled, so the dialog can
                ' only be cancelled.
                Case 0
                    rbRemoteConnect.Checked = False
                    rbRemoteConnect.Enabled = False
                    rbRemoteDisconnect.Enabled = False
                    cmdOk.Enabled = False
                Case 2, 4
                    ' In control mode 2 or 4, a control-unit state of 2 (ready for reconnection in
                    ' the isVaderFirmware mapping) preselects connect; any other state preselects
                    ' disconnect.
                    If (2 = m_ControlUnitValue) Then
                        rbRemoteConnect.Enabled = True
                        rbRemoteConnect.Checked = True
                        rbRemoteDisconnect.Enabled = True
                    Else
                        rbRemoteConnect.Enabled = True
                        rbRemoteDisconnect.Enabled = True
                        rbRemoteDisconnect.Checked = True
                    End If
                ' Every other mode, including the unset -1, enables both buttons and preselects
                ' disconnect.
                Case Else
                    rbRemoteConnect.Enabled = True
                    rbRemoteDisconnect.Enabled = True
                    rbRemoteDisconnect.Checked = True
            End Select
        Else
            'DL231
            lblControlMode.Visible = False
            ' Without isVaderFirmware, the radio buttons keep their designed layout and only the
            ' control-mode caption and value are hidden.
            lblControlModeVal.Visible = False
        End If

    End Sub

End Class
