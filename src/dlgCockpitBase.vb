' A base dialog for "cockpit" windows: it shows a command's status, extra information and elapsed
' time in a status strip, and serves save, open, print and clipboard actions through
' ICommandResultTool. Derived classes plug in through the overridable hooks (GetFilename,
' GetGuiCmdHeader, GetGuiCmdData, DisplayData, the *Supported properties). SaveAs and Open pass
' those data sets to the GuiCmdBaseClass XML helpers. Print and CopyToClipboard both first fill
' m_FormImage from the screen via GetFormImage, and the PrintPage handler scales that bitmap onto
' the page. UpdateStatus keeps m_Status and the toolbar and button states together, while
' tmrDuration ticks redraw the stopwatch time.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports System.IO

Public Class dlgCockpitBase
    Inherits MAP.Client.GUILayer.Windows.CommandExecutionDialogBase
    Implements ICommandResultTool
#Region "Constants"
    ''' <summary>
    ''' Hours use "##0", so they print at least one digit without padding, while minutes and seconds
    ''' are always two digits; 1 h 5 min 7 s gives "1:05:07".
    ''' </summary>
    Private Const FORMAT_ELAPSED_TIME As String = "{0:##0}:{1:00}:{2:00}"
    ''' <summary>
    ''' Print waits this long before capturing, because GetFormImage copies screen pixels and the
    ''' print dialog must have vanished first.
    ''' </summary>
    Private Const FADE_OUT_SLEEP_DURATION As Integer = 500
#End Region

#Region "ICommandResultTool Implementation"
    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick
    Protected WithEvents m_PrintDocument As Drawing.Printing.PrintDocument = New Drawing.Printing.PrintDocument

    Protected m_FormImage As Bitmap

#Region "Supported Function Properties"
    ''' <summary>
    ''' All five capability flags shown here return False, so a derived class must override each one
    ''' it actually supports.
    ''' </summary>
    Protected Overridable ReadOnly Property CopyToClipboardCommandSupported As Boolean Implements ICommandResultTool.CopyToClipboardCommandSupported
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property OpenCommandSupported As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property OpenWithExcelCommandSupported As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property PrintCommandSupported As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property SaveAsCommandSupported As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return False
        End Get
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Both constructors set this to Loading before the designer components exist.
    ''' </summary>
    Private m_Status As ICmdCockpitBase.CmdStates

    Public Property Status As ICmdCockpitBase.CmdStates
        Get
            Return m_Status
        End Get
        Set(aValue As ICmdCockpitBase.CmdStates)
            m_Status = aValue
        End Set
    End Property

    Public Sub New()
        m_Status = ICmdCockpitBase.CmdStates.Loading
        InitializeComponent()
    End Sub

    Public Sub New(ByVal aSession As dMAPClientSession)
        MyBase.New(aSession)
        m_Status = ICmdCockpitBase.CmdStates.Loading
        InitializeComponent()

        ImageScaler.Instance(Me).ScaleToolStripImages(tlbCockpit, -1, -1)

        ' connect to local datalogger during live measurements
        m_DeviceConnectionCommand = CType(MyBase.DeviceConnectionCommand, LocalDeviceConnectionCommand)
        ' These CType casts throw InvalidCastException if the base class holds connection objects
        ' that are not the local types.
        m_DeviceConnectionWatcher = CType(MyBase.DeviceConnectionWatcher, ILocalDeviceConnectionWatching)
        ' start elapsed time watch
        m_StopWatch = New Stopwatch()
        ' The timer only redraws the text from m_StopWatch; the stopwatch measures the time, so
        ' both must be running for the display to advance.
        tmrDuration.Start()
        m_StopWatch.Start()
        ' These three calls put the status strip into a known first state: Loading text, an empty
        ' information item and 0:00:00.
        UpdateStatus(ICmdCockpitBase.CmdStates.Loading)
        UpdateInformation(Nothing)
        UpdateTime()
    End Sub

    ''' <summary>
    ''' Empty hook; derived classes override it to take the command header.
    ''' </summary>
    Public Overridable Sub Init(ByVal aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init

    End Sub

    Public Overridable Sub DisplayData()

    End Sub

    ''' <summary>
    ''' These hooks return Nothing by default. SaveAs uses GetFilename as the suggested file name
    ''' and Print uses it as the document name.
    ''' </summary>
    Protected Overridable Function GetFilename() As String
        Return Nothing
    End Function

    Protected Overridable Function GetGuiCmdHeader() As CmdDataSet
        Return Nothing
    End Function

    Protected Overridable Function GetGuiCmdData() As DataSet
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills both ByRef outputs from the session, so this dialog works on the local connection and
    ''' its watcher.
    ''' </summary>
    Protected Overrides Sub GetNewDeviceConnection(ByRef aDeviceConnectionCommand As DeviceConnectionCommandBase, ByRef aDeviceConnectionWatcher As IDeviceConnectionWatchingBase)
        aDeviceConnectionCommand = Session.LocalConnection
        aDeviceConnectionWatcher = Session.LocalConnectionWatcher
    End Sub

#Region "Private Variables & Properties"
    <CLSCompliant(False)> Private WithEvents m_DeviceConnectionWatcher As MAP.Common.ILocalDeviceConnectionWatching = Nothing
    Private WithEvents m_DeviceConnectionCommand As LocalDeviceConnectionCommand = Nothing
    Private ReadOnly Property DeviceConnectionCommand As LocalDeviceConnectionCommand
        Get
            Return m_DeviceConnectionCommand
        End Get
    End Property

    <CLSCompliant(False)> Private ReadOnly Property DeviceConnectionWatcher As MAP.Common.ILocalDeviceConnectionWatching
        Get
            Return m_DeviceConnectionWatcher
        End Get
    End Property

    ''' <summary>
    ''' Only the session constructor creates this stopwatch, and UpdateTime reads it.
    ''' </summary>
    Private Property m_StopWatch As Stopwatch
#End Region

#Region "Actions (Make public in derived class if required)"

    Private Sub cmdSaveAs_Click(sender As System.Object, e As System.EventArgs) Handles cmdSaveAs.Click
        SaveAs()
    End Sub

    ''' <summary>
    ''' When a file name is given, the result is written straight away with its schema and no dialog
    ''' appears; otherwise the user picks the file.
    ''' </summary>
    Protected Overridable Sub SaveAs(Optional ByVal aFileName As String = Nothing)
        If Not IsNothing(aFileName) Then
            GuiCmdBaseClass.WriteXmlCommandResult(aFileName, GetGuiCmdHeader(), GetGuiCmdData(), Nothing, XmlWriteMode.WriteSchema)
            Return
        End If
        ' The last folder is remembered on the main form, so every dialog that uses
        ' MySaveAsDataPath starts in the same place.
        If Not IsNothing(My.Forms.dMAP110.MySaveAsDataPath) Then
            dlgSaveFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
        End If

        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        dlgSaveFile.RestoreDirectory = True
        dlgSaveFile.FileName = GetFilename()
        dlgSaveFile.DefaultExt = "xml"
        ' Title and Filter are filled through ByRef, so a derived class can change both by
        ' overriding GetTitleFilter.
        GetTitleFilter(dlgSaveFile.Title, dlgSaveFile.Filter)
        dlgSaveFile.FilterIndex = 1
        If dlgSaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Remembers the chosen folder for the next save.
            My.Forms.dMAP110.MySaveAsDataPath = IO.Path.GetDirectoryName(dlgSaveFile.FileName)
            aFileName = dlgSaveFile.FileName
            If IsNothing(aFileName) Then
                GuiCmdBaseClass.WriteXmlCommandResult(dlgSaveFile.FileName, GetGuiCmdHeader(), GetGuiCmdData(), Nothing, XmlWriteMode.WriteSchema)
            Else
                GuiCmdBaseClass.WriteXmlCommandResult(aFileName, GetGuiCmdHeader(), GetGuiCmdData(), Nothing, XmlWriteMode.WriteSchema)
            End If

        End If
    End Sub
    Private Sub ICommandResultTool_SaveAs(Optional aFileName As String = Nothing) Implements ICommandResultTool.SaveAs
        SaveAs(aFileName)
    End Sub

    ''' <summary>
    ''' ReadXmlCommandResult loads into the data set that GetGuiCmdData returns, so that must be the
    ''' instance DisplayData shows. Setting Loaded then hides the toolbar, the command panel and the
    ''' elapsed time.
    ''' </summary>
    Protected Overridable Sub Open(Optional ByVal aFileName As String = Nothing)
        GuiCmdBaseClass.ReadXmlCommandResult(aFileName, GetGuiCmdData(), Nothing, XmlReadMode.ReadSchema)
        DisplayData()

        Status = ICmdCockpitBase.CmdStates.Loaded
        UpdateStatus(Status)
    End Sub

    Private Sub ICommandResultTool_Open(Optional aFileName As String = Nothing) Implements ICommandResultTool.Open
        Open(aFileName)
    End Sub

    Protected Overridable Sub OpenWithExcel(Optional aDefaultWorkbookName As String = Nothing)
        ' This default matches OpenWithExcelCommandSupported returning False.
        Throw New NotSupportedException()
    End Sub

    Private Sub ICommandResultTool_OpenWithExcel(Optional aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel
        OpenWithExcel(aDefaultWorkbookName)
    End Sub

    Private Sub cmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint.Click
        Print()
    End Sub

    ''' <summary>
    ''' The order matters: attach the document, let the user confirm, pump messages and wait so the
    ''' dialog's fade-out is off the screen, capture the panel, then Print, which raises PrintPage.
    ''' </summary>
    Protected Overridable Sub Print()
        dlgPrint.Document = m_PrintDocument
        If dlgPrint.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()
            System.Threading.Thread.Sleep(FADE_OUT_SLEEP_DURATION) ' Fade out animation is at least FADE_OUT_SLEEP_DURATION ms
            Application.DoEvents()

            GetFormImage()

            m_PrintDocument.DocumentName = GetFilename()
            m_PrintDocument.Print()
        End If
    End Sub

    Private Sub ICommandResultTool_Print() Implements ICommandResultTool.Print
        Print()
    End Sub


    ''' <summary>
    ''' Scales m_FormImage to the smaller of the two page-to-image ratios, so it keeps its aspect
    ''' ratio and fits inside the margins. Example: a 750×1000 printable area and a 500×400 image
    ''' give rates 1.5 and 2.5; 1.5 wins, so the image prints at 750×600.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        Dim lPrintWidth = 0
        Dim lPrintHeight = 0

        Dim lFormSize As Drawing.Size = m_FormImage.Size
        ' The width comes from the printer's default page bounds, minus the document's default
        ' margins.
        Dim lPageWidth As Integer = m_PrintDocument.PrinterSettings.DefaultPageSettings.Bounds.Width - m_PrintDocument.DefaultPageSettings.Margins.Left - m_PrintDocument.DefaultPageSettings.Margins.Right
        Dim lPageHeight As Integer = m_PrintDocument.PrinterSettings.DefaultPageSettings.Bounds.Height - m_PrintDocument.DefaultPageSettings.Margins.Top - m_PrintDocument.DefaultPageSettings.Margins.Bottom
        Dim lHorizontalRate As Double = lPageWidth / lFormSize.Width
        Dim lVerticalRate As Double = lPageHeight / lFormSize.Height

        ' A larger horizontal rate means height is the tight side, so the height fills the page
        ' and the width follows the vertical rate.
        If lHorizontalRate > lVerticalRate Then
            lPrintHeight = lPageHeight
            lPrintWidth = CInt(lFormSize.Width * lVerticalRate)
        Else
            lPrintWidth = lPageWidth
            lPrintHeight = CInt(lFormSize.Height * lHorizontalRate)

        End If
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' The image is placed at the top-left margin corner; no centering is applied.
        e.Graphics.DrawImage(m_FormImage, m_PrintDocument.DefaultPageSettings.Margins.Left, m_PrintDocument.DefaultPageSettings.Margins.Top, lPrintWidth, lPrintHeight)
    End Sub

    Private Sub cmdCopyToClipboard_Click(sender As System.Object, e As System.EventArgs) Handles cmdCopyToClipboard.Click
        CopyToClipboard()
    End Sub

    ''' <summary>
    ''' Captures the panel again on every call, so the clipboard gets what is on screen at that
    ''' moment.
    ''' </summary>
    Protected Overridable Sub CopyToClipboard()
        GetFormImage()
        My.Computer.Clipboard.SetImage(m_FormImage)
    End Sub

    Private Sub ICommandResultTool_CopyToClipboard() Implements ICommandResultTool.CopyToClipboard
        CopyToClipboard()
    End Sub

    Protected Overridable Sub GetTitleFilter(ByRef aTitle As String, ByRef aFilter As String)
        ' The title comes from the IDS_SAVEAS message and the filter offers XML files.
        aTitle = MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_SAVEAS"))
        aFilter = FileFilterUtility.FileFilterXML
    End Sub

    Public Sub cmdStop_Click(sender As System.Object, e As System.EventArgs) Handles cmdStop.Click
        UpdateStatus(ICmdCockpitBase.CmdStates.Stopped)
    End Sub

    Private Sub cmdStart_Click(sender As System.Object, e As System.EventArgs) Handles cmdStart.Click
        UpdateStatus(ICmdCockpitBase.CmdStates.Reading)
    End Sub

    Public Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        UpdateStatus(ICmdCockpitBase.CmdStates.Closing)
    End Sub

    ''' <summary>
    ''' Toolbar and command panel are made visible first, so only the Loaded case hides them. A
    ''' state not listed here leaves the status text empty but still sets Status.
    ''' </summary>
    Public Sub UpdateStatus(ByVal aStatus As ICmdCockpitBase.CmdStates)
        Dim lStatus As String = ""
        tlbCockpit.Visible = True
        pnlCommands.Visible = True
        Select Case aStatus
            Case ICmdCockpitBase.CmdStates.Loading
                lStatus = My.Resources.IDS_LOADING
                cmdStart.Enabled = False
                cmdStop.Enabled = False
                tlbCockpit.Enabled = False
            Case ICmdCockpitBase.CmdStates.Loaded
                pnlCommands.Visible = False
                tlbCockpit.Visible = False
                ' Status strip items are used by index: 0 holds the status text, 1 the information
                ' and 2 the elapsed time. No other case in this method shows item 2 again once
                ' Loaded hides it.
                stsCockpit.Items.Item(2).Visible = False
                lStatus = My.Resources.IDS_LOADED
            Case ICmdCockpitBase.CmdStates.Reading
                cmdStart.Enabled = False
                tlbCockpit.Enabled = False
                cmdStop.Enabled = True
                lStatus = My.Resources.IDS_READING
            Case ICmdCockpitBase.CmdStates.Stopped
                cmdStart.Enabled = True
                tlbCockpit.Enabled = True
                cmdStop.Enabled = False
                lStatus = My.Resources.IDS_STOPPED
            Case ICmdCockpitBase.CmdStates.Closing
                cmdStart.Enabled = False
                cmdStop.Enabled = False
                tlbCockpit.Enabled = False
                lStatus = My.Resources.IDS_CLOSING
        End Select
        ' Status is set after the controls are updated, so readers of Status see the new state
        ' only once the UI shows it.
        Status = aStatus
        stsCockpit.Items.Item(0).Text = lStatus
    End Sub

    Protected Sub UpdateInformation(aText As String)
        ' Passing Nothing, as the constructor does, blanks the information item.
        stsCockpit.Items.Item(1).Text = aText
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles tmrDuration.Tick
        UpdateTime()
    End Sub

    Protected Sub UpdateTime()
        ' Int floors each part. Example: 3725 s gives TotalHours 1.03 → 1, TotalMinutes 62.08 mod
        ' 60 → 2 and seconds 3725 mod 60 → 5, shown as "1:02:05".
        stsCockpit.Items.Item(2).Text = String.Format(FORMAT_ELAPSED_TIME, Int(m_StopWatch.Elapsed.TotalHours), Int(m_StopWatch.Elapsed.TotalMinutes Mod 60), Int(m_StopWatch.Elapsed.TotalSeconds Mod 60))
    End Sub

    Private Sub dlgCockpitBase_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every close, including the window's close box, reports OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

#Region "Private"
    ''' <summary>
    ''' Copies screen pixels rather than rendering the controls, so anything over the panel ends up
    ''' in the image. The form is brought to the front first.
    ''' </summary>
    Private Sub GetFormImage()
        ' The panel's Graphics is used only so the new bitmap matches its resolution, and it is
        ' disposed as soon as the bitmap exists.
        Dim g As Graphics = pnlContent.CreateGraphics
        Dim lPanelSize = pnlContent.Size
        ' The old capture is disposed before it is replaced, so repeated prints or copies keep one
        ' bitmap alive.
        If m_FormImage IsNot Nothing Then m_FormImage.Dispose()
        m_FormImage = New Bitmap(lPanelSize.Width, lPanelSize.Height, g)
        g.Dispose()
        Dim grphcs As Graphics = Graphics.FromImage(m_FormImage)
        ' The panel's location already lies below the toolbar while the toolbar is visible.
        Dim lPagePosition As Point = Me.PointToScreen(pnlContent.Location)

        Me.BringToFront()
        ' Copies a panel-sized block from the screen, starting at the panel's screen position, to
        ' the bitmap's origin.
        grphcs.CopyFromScreen(lPagePosition.X, lPagePosition.Y, 0, 0, lPanelSize)
        grphcs.Dispose()
    End Sub

#End Region

End Class
