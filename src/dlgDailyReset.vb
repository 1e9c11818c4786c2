' Shows a modal dialog where the user picks an hour from cboTime, and a label shows a message with
' %TIME replaced by the chosen item. SetValues and GetValues convert between the combo index and
' the "TimeDateArray_Time_0" value, using a two-digit hex hour.
Option Explicit On
Option Strict On
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common

Public Class dlgDailyReset
    Implements IBaseResetDlg

    Private m_Message As String
    Private m_ShownMessage As String
    Private sFirmware As String
    Private oMainframe As Form

#Region " Windows-Form-Designer-Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The parameterless form throws when an entry assembly exists, unless configuration allows
        ' default construction; it never calls initControls.
        If (Not IsNothing(AppDataPath.EntryAssembly) AndAlso (Not ApplicationConfiguration.AllowDefaultConstruction)) Then
            Throw New System.NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    Public Sub New(ByRef rMainframe As dMAP110, ByVal vCommandName As String, ByVal vFirmware As String)
        MyBase.New()
        oMainframe = rMainframe

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        sFirmware = vFirmware

        'all other code
        sTitle = CType(oMainframe, dMAP110).objTranslation.GetCommandText(vCommandName, GuiCmdBase.CommandTypes.cmd_Dialog, "Title", Nothing, Nothing)
        NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, sTitle)
        initControls()
    End Sub

#End Region

    Public Sub SetValues(ByRef aKeyValueDataSet As Common.CmdKeyValueDataSet) Implements IBaseResetDlg.SetValues

        Dim selectedHour As String = aKeyValueDataSet.GetValue("TimeDateArray_Time_0")
        ' Only the first two characters are read as hex: "0E000000" gives 14, which selects index
        ' 14.
        cboTime.SelectedIndex = Convert.ToInt32(NORLANIA.MAP.Common.StringNumberConversionUtility.Hex2UInt(selectedHour.Substring(0, 2)))
    End Sub

    Public Sub GetValues(ByRef aKeyValueDataSet As Common.CmdKeyValueDataSet) Implements IBaseResetDlg.GetValues
        Dim Hour As String
        ' Mirrors SetValues, e.g. index 14 gives Hex "E", passed through addZero(2, ...) and then
        ' followed by "000000".
        Hour = Common.Util.addZero(2, Hex(cboTime.SelectedIndex)) + "000000"
        aKeyValueDataSet.SetValue("TimeDateArray_Time_0", Hour, False)
    End Sub

    Public Function ShowResetDialog() As DialogResult Implements IBaseResetDlg.ShowResetDialog
        Return MyBase.ShowDialog()
    End Function

    Private Sub initControls()
        'set default values
        cboTime.Enabled = True
        cmdOk.Enabled = True
        m_Message = Common.MessageCenter.GetMessage("IDS_SNAPSHOT_EVERYDAY")

        ' If nothing is selected yet, CStr(Nothing) gives an empty string in place of %TIME.
        m_ShownMessage = m_Message.Replace("%TIME", CStr(cboTime.SelectedItem))
        lbInfo.Text = m_ShownMessage

    End Sub

    Private Sub cboTime_SelectedIndexChanged( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cboTime.SelectedIndexChanged

        ' m_Message keeps the unreplaced template, so each selection substitutes into a fresh
        ' copy.
        m_ShownMessage = m_Message.Replace("%TIME", CStr(cboTime.SelectedItem))
        lbInfo.Text = m_ShownMessage
    End Sub

    Private Sub dlgDailyReset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(oMainframe, "")
    End Sub

    ''' <summary>
    ''' This initializer runs before the constructor body, so the main constructor overwrites this
    ''' placeholder with translated text.
    ''' </summary>
    Dim sTitle As String = "<need <Title> in Translation>"
End Class
