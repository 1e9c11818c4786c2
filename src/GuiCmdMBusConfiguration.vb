' Builds and fills the dialog for the MBusConfig command, choosing one of three dialog types from
' the device's firmware and model. CreateDlg makes the dialog, SetDlgData loads the command's
' key/value data into it, and GetDlgData copies the edited values back. The two data methods share
' m_CmdValueKeyValue, which SetDlgData takes from CmdData, and each picks its branch by the
' dialog's runtime type using TryCast.
Imports NORLANIA.General.Client.GUILayer.Windows.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Common.UserManagement

''' <summary>
''' Command class for the "MBusConfig" command
''' </summary>
Public Class GuiCmdMBusConfiguration
    Inherits GuiCmdKeyValueReadWriteBase

    ''' <summary>
    ''' These are the tab keys CreateDlg uses when adding the VADER dialog's five pages.
    ''' </summary>
    Public Const cMBUS_CONFIG_TAB As String = "MBusConfig"
    Public Const cMBUS_REG_1_TAB As String = "MBusRegister1"
    Public Const cMBUS_REG_2_TAB As String = "MBusRegister2"
    Public Const cMBUS_REG_3_TAB As String = "MBusRegister3"
    Public Const cMBUS_REG_4_TAB As String = "MBusRegister4"

    Sub New(ByRef mainFrame As dMAP110, ByVal vCommand As String, ByVal vCommandType As CommandTypes)
        MyBase.New(mainFrame, vCommand, vCommandType)
    End Sub


    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As Form
        ' VADER firmware gets the tabbed dialog; other firmware is split by the two-digit model
        ' number below.
        If DeviceInfos.isVaderFirmware() Then
            Dim vaderDlg As New Forms.dlgMBusConfigurationVADER

            vaderDlg.TabControl1.TabPages.Add(cMBUS_CONFIG_TAB, "Configuration")
            vaderDlg.TabControl1.TabPages.Add(cMBUS_REG_1_TAB, "Register1")
            vaderDlg.TabControl1.TabPages.Add(cMBUS_REG_2_TAB, "Register2")
            vaderDlg.TabControl1.TabPages.Add(cMBUS_REG_3_TAB, "Register3")
            vaderDlg.TabControl1.TabPages.Add(cMBUS_REG_4_TAB, "Register4")

            ' Controls are placed by page index, so they depend on the Add order above: page 0
            ' holds the configuration control, and pages 1 to 4 hold register controls numbered 1
            ' to 4.
            vaderDlg.TabControl1.TabPages(0).Controls.Add(New MBusConfigurationControlVADER(vaderDlg, DeviceInfos.hasWirelessMBus()))

            vaderDlg.TabControl1.TabPages(1).Controls.Add(New MBusRegisterControlVADER(1))
            vaderDlg.TabControl1.TabPages(2).Controls.Add(New MBusRegisterControlVADER(2))
            vaderDlg.TabControl1.TabPages(3).Controls.Add(New MBusRegisterControlVADER(3))
            vaderDlg.TabControl1.TabPages(4).Controls.Add(New MBusRegisterControlVADER(4))


            Return vaderDlg
        Else
            ' Reads the two characters at positions 1 and 2 of ModelId as a number; if that pair
            ' is not numeric, CInt throws.
            Dim BusModel As Integer = CInt(deviceInfos.ModelId.Substring(1, 2)) 'Get E35, E85 or A14
            ' Models 4 to 19 and 24 upward get the scheduler dialog, while 0 to 3 and 20 to 23 get
            ' the plain dialog. For example, characters "12" give 12 and take the scheduler
            ' branch, while "21" takes the plain one.
            If (BusModel >= 24) Or (BusModel >= 4 And BusModel < 20) Then
                Dim dlg As New dlgMBusConfigurationScheduler(Me.CommandName)
                ' The two controls go onto pages 0 and 1, so they are only added when the dialog
                ' has more than one tab.
                If dlg.tabMBusConfigurationScheduler.TabCount > 1 Then
                    dlg.tabMBusConfigurationScheduler.TabPages(0).Controls.Add(New MBusConfigurationControl(TranslationManager))
                    dlg.tabMBusConfigurationScheduler.TabPages(1).Controls.Add(New MultiActionSchedulerControl())
                End If
                Return dlg
            Else
                Return New dlgMBusConfiguration(TranslationManager)
            End If
        End If
    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim vGotData As Boolean = False
        Dim dlgScheduler As dlgMBusConfigurationScheduler = TryCast(dlg, dlgMBusConfigurationScheduler)
        Dim dlgLegacy As dlgMBusConfiguration = TryCast(dlg, dlgMBusConfiguration)
        Dim dlgVader As dlgMBusConfigurationVADER = TryCast(dlg, dlgMBusConfigurationVADER)

        ' Returns False when the dialog is none of the three known types, leaving the data set
        ' untouched.
        If Not IsNothing(dlgScheduler) Then
            dlgScheduler.GetValues(m_CmdValueKeyValue)
            vGotData = True

        ElseIf Not IsNothing(dlgLegacy) Then

            dlgLegacy.GetValues(m_CmdValueKeyValue)
            vGotData = True

        ElseIf Not IsNothing(dlgVader) Then

            dlgVader.GetValues(m_CmdValueKeyValue)
            vGotData = True

        End If

        Return vGotData
    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim vsetDataOK As Boolean = False
        Dim dlgScheduler As dlgMBusConfigurationScheduler = TryCast(dlg, dlgMBusConfigurationScheduler)
        Dim dlgLegacy As dlgMBusConfiguration = TryCast(dlg, dlgMBusConfiguration)
        Dim dlgVader As dlgMBusConfigurationVADER = TryCast(dlg, dlgMBusConfigurationVADER)

        ' Takes the command's data as a key/value set; GetDlgData later writes the dialog's values
        ' into this same object.
        m_CmdValueKeyValue = TryCast(Me.CmdData, CmdKeyValueDataSet)

        If Not IsNothing(dlgVader) Then

            dlgVader.SetValues(m_CmdValueKeyValue)
            vsetDataOK = True

        ElseIf Not IsNothing(dlgScheduler) Then

            ' The scheduler dialog is given the full ModelId before its values are loaded.
            dlgScheduler.Firmware = DeviceInfos.ModelId
            dlgScheduler.SetValues(m_CmdValueKeyValue)
            vsetDataOK = True

        ElseIf Not IsNothing(dlgLegacy) Then

            dlgLegacy.Text = Me.GetTitle(True)
            dlgLegacy.SetValues(m_CmdValueKeyValue)
            vsetDataOK = True
        Else
            ' Any other dialog type is reported in a message box, and the method returns False.
            MsgBox("error SetDlgData,DirectCast(dlg, dlgMBusConfiguration)")
        End If

        Return vsetDataOK

    End Function
    Private Sub SetOutString()

        Dim vStrbld As New System.Text.StringBuilder()
        Dim vCount As Integer = m_CmdValueKeyValue.KeyValueList.Count
        vStrbld.Append(vbNewLine)

        vStrbld.Append("?list ")
        For i As Integer = 0 To vCount - 1
            vStrbld.Append(m_CmdValueKeyValue.KeyValueList.Item(i).Key)
            vStrbld.Append(vbTab)
            vStrbld.Append(m_CmdValueKeyValue.KeyValueList.Item(i).Value)
            vStrbld.Append(vbNewLine)
        Next
        CommandMessage = vStrbld.ToString()


    End Sub


End Class
