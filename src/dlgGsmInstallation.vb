' Shows signal strength for up to eleven numbered cells, one progress bar with a PLMN label and a
' cell label per slot. SetDlgData finds a slot's three controls by a number suffix and hides them
' when no RSSI is given. Otherwise it fills in the PLMN text and passes the RSSI to
' ChangePGBValue, which colours the bar, shifts the value and clamps it. The shift and the bar
' maximum both depend on whether the device model matches "D71+". Both need the command object
' that only the three-argument constructor stores.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Client.GUILayer.Windows.Utility
Imports NORLANIA.General.Common
Imports System.Xml
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' main dlgBox for the GSM-Installation
''' </summary>
Public Class dlgGsmInstallation

    ''' <summary>
    ''' Stays Nothing under the parameterless constructor, so SetDlgData must only be called on a
    ''' dialog built with a command object.
    ''' </summary>
    Private m_GuiCmd As GuiCmdBase = Nothing

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The parameterless constructor refuses to run when an entry assembly exists and default
        ' construction is not allowed.
        If Not IsNothing(AppDataPath.EntryAssembly) AndAlso Not NORLANIA.General.Common.ApplicationConfiguration.AllowDefaultConstruction Then
            Throw New System.NotSupportedException(My.Resources.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal aSession As dMAPClientSession, ByVal aTranslator As Translation, ByVal aGuiCmd As GuiCmdBase)
        MyBase.New(aSession, aTranslator)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Theming is switched off on all eleven bars only while visual styles are active.
        If Application.RenderWithVisualStyles Then
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar0.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar1.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar2.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar3.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar4.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar5.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar6.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar7.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar8.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar9.ProgressBarHandle)
            WinXPVisualStyleClass.DeactivateWindowTheme(Me.ProgressBar10.ProgressBarHandle)
        End If

        ' Hiding panel1 and shrinking the form by its width leaves no blank strip where the panel
        ' was.
        Me.panel1.Visible = False
        Me.Width = Me.Width - Me.panel1.Width

        Me.m_GuiCmd = aGuiCmd

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    '''needed for settings plmn-ID and value of progress-bar
    ''' </summary>
    Public Sub SetDlgData(ByVal plmn As String, ByVal rssi As String, ByVal sNr As String)

        'unique controlname for progressbar, plmn and cell
        Dim objProgressBar As Control = Nothing
        Dim objLblPlmn As Control = Nothing
        Dim objLblCellNr As Control = Nothing

        ' The suffix picks the slot, so sNr "3" resolves ProgressBar3, lblPlmn3 and lblCell3.
        objProgressBar = GuiUtil.GetControlByName(Me, "ProgressBar" & sNr)
        objLblPlmn = GuiUtil.GetControlByName(Me, "lblPlmn" & sNr)
        objLblCellNr = GuiUtil.GetControlByName(Me, "lblCell" & sNr)

        ' An empty or missing RSSI hides the slot and returns. Any other value must parse as an
        ' integer for CInt below.
        If String.IsNullOrEmpty(rssi) Then
            objProgressBar.Visible = False
            objLblPlmn.Visible = False
            objLblCellNr.Visible = False
            Exit Sub
        Else
            objProgressBar.Visible = True
            objLblPlmn.Visible = True
            objLblCellNr.Visible = True
        End If

        m_Tracer.Trace(String.Format("SetDlgData:  {0}   rssi: {1}", plmn, rssi))

        objLblPlmn.Text = plmn
        ChangePGBValue(CType(objProgressBar, ColoredProgressBar), CType(objLblCellNr, Label), CInt(rssi))

    End Sub

    ''' <summary>
    ''' no general settings are read for this dialog
    ''' </summary>
    Public Overrides Sub LoadXML(ByRef rReader As XmlTextReader)

    End Sub

    ''' <summary>
    ''' will not executed for protocol-files (only for preview and print)
    ''' </summary>
    Protected Overrides Sub WriteTextContent(ByRef tw As IO.StreamWriter)

    End Sub

    ''' <summary>
    ''' selection of color for value of progress-bar and set the value
    ''' </summary>
    Private Sub ChangePGBValue(ByRef rProgressBar As ColoredProgressBar, ByRef aLabel As Label, ByVal aValue As Integer)

        Dim checkedValue As Integer = 0

        aLabel.Text = aValue.ToString() & " [dBm]"

        rProgressBar.Minimum = 0
        rProgressBar.Maximum = Me.ProgressMaximum

        ' Thresholds: -105 gives gray, -95 red, -85 yellow, and -79 or higher lime.
        If aValue < -99 Then
            rProgressBar.ForeColor = Color.Gray
        ElseIf aValue < -89 Then
            rProgressBar.ForeColor = Color.Red
        ElseIf aValue < -79 Then
            rProgressBar.ForeColor = Color.Yellow
        Else
            rProgressBar.ForeColor = Color.Lime
        End If

        ' The dBm value is shifted onto a range starting at zero. For example, -85 becomes 28 on
        ' "D71+" models and 25 on others.
        If Me.m_GuiCmd.DeviceInfos.checkModelId("D71+") Then
            checkedValue = 113 + aValue
        Else
            checkedValue = 110 + aValue
        End If

        ' Clamps to the bar's range. On a non-"D71+" model, -40 gives 70 and is cut to 63, while
        ' -120 gives -10 and is raised to 0.
        If checkedValue >= rProgressBar.Maximum Then
            checkedValue = rProgressBar.Maximum
        ElseIf checkedValue <= rProgressBar.Minimum Then
            checkedValue = rProgressBar.Minimum
        End If

        rProgressBar.Value = checkedValue

        m_Tracer.Trace("ChangePGBValue:  rProgressBar.Value = " & checkedValue.ToString())

    End Sub

    ''' <summary>
    ''' depends on connected devicetype
    ''' </summary>
    Private ReadOnly Property ProgressMaximum() As Integer
        Get

            ' Together with the offsets above, a full bar is reached at -51 dBm on "D71+" models
            ' and at -47 dBm on others.
            Dim maxValue As Integer = 63

            If Me.m_GuiCmd.DeviceInfos.checkModelId("D71+") Then
                maxValue = 62
            Else
                '-- keep base value
            End If

            Return maxValue
        End Get
    End Property

    Private Sub dlgGsmInstallation_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The title is refreshed with an empty extra text before the dialog is centred on its
        ' parent.
        MAPDialogTitle.UpdateTitle(Me, "")

        Me.CenterToParent()
    End Sub

End Class
