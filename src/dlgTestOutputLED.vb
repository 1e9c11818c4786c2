' Dialog that displays the settings of an output LED test command: the constructor keeps the
' command and sets the title, and SetDlgData then copies its values into the form's controls.
Imports NORLANIA.MAP.Client

Public Class dlgTestOutputLED
    Private m_CmdTestOutputLED As GuiCmdTestOutputLED = Nothing

    Public Sub New(ByRef rGuiCmd As GuiCmdBase, Optional ByVal aTitle As String = "")
        MyBase.New()

        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_CmdTestOutputLED = rGuiCmd
        GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, aTitle)
    End Sub

    Public Sub SetDlgData()
        ' With no command held, the controls keep their designer values.
        If (Not IsNothing(m_CmdTestOutputLED)) Then
            ' A True EnergyShown flag displays as Reactive, False as Active.
            If (m_CmdTestOutputLED.EnergyShown = True) Then
                txtEnergyShown.Text = "Reactive"
            Else
                txtEnergyShown.Text = "Active"
            End If

            txtPulseConstant.Text = m_CmdTestOutputLED.PulseConstant.ToString()
            txtPulseLength.Text = m_CmdTestOutputLED.PulseLength.ToString()
            txtReturnToActiveTimeout.Text = m_CmdTestOutputLED.ReturnToActiveTimeout.ToString()
            cboEnabled.Checked = m_CmdTestOutputLED.Enabled
        End If
    End Sub

    Public Sub GetDlgData()
        If (Not IsNothing(m_CmdTestOutputLED)) Then

        End If
    End Sub
End Class
