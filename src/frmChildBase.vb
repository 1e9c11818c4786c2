Imports System.IO
Imports System.Xml
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common

''' <summary>
''' Base of the result child windows (frmChild, frmChildSpecialEventLog) that the main window
''' embeds in its result panel. It keeps the session, translation, device and command of the
''' result and offers the result tools: save as XML (reloaded through LoadXML) or text, open,
''' print, spreadsheet and clipboard. Derived windows write their content in WriteXmlContent and
''' WriteTextContent and say which tools they support.
''' </summary>
''' <remarks>
''' A saved XML file holds a Device element (read back by GuiCmdBase.ReadDeviceInfo) followed by
''' an element named after the command with Type="ReadCmd", which holds what WriteXmlContent
''' writes.
''' </remarks>
Public Class frmChildBase
    Inherits System.Windows.Forms.Form
    Implements ICommandResultTool

    Protected m_Session As dMAPClientSession = Nothing
    Protected m_DeviceInfo As IDeviceInformation = Nothing
    Protected m_WindowType As String = String.Empty

    Private m_Translator As Translation = Nothing
    Private m_WindowName As String = String.Empty
    Private m_CommandName As String = String.Empty
    Private m_CommandType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.ReadCmd
    Private m_IsClassDefinitionRowBased As Boolean = False
    Private m_GuiCmdHeader As CmdDataSet = Nothing
    Private m_PrintLines As List(Of String) = Nothing
    Private m_PrintLineIndex As Integer = 0

    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

#Region "Construction"

    Public Sub New()
        MyBase.New()
        Me.Name = "frmChildBase"
    End Sub

    Public Sub New(ByVal aSession As dMAPClientSession, ByVal aTranslator As Translation)
        MyBase.New()
        m_Session = aSession
        m_Translator = aTranslator
    End Sub

#End Region

#Region "Properties"

    ''' <summary>Translation of the session the window was created for.</summary>
    Public ReadOnly Property Translator As Translation
        Get
            Return m_Translator
        End Get
    End Property

    ''' <summary>Kind of window ("Grid", "SpecialEventLog"), as in the ChildWindow entry of Commands.xml.</summary>
    Public ReadOnly Property WindowType As String
        Get
            Return m_WindowType
        End Get
    End Property

    Public ReadOnly Property WindowName As String
        Get
            Return m_WindowName
        End Get
    End Property

    Public Property CommandName As String
        Get
            Return m_CommandName
        End Get
        Set(value As String)
            m_CommandName = If(value, String.Empty)
        End Set
    End Property

    Public Property CommandType As GuiCmdBase.CommandTypes
        Get
            Return m_CommandType
        End Get
        Set(value As GuiCmdBase.CommandTypes)
            m_CommandType = value
        End Set
    End Property

    ''' <summary>True when every data row names its own class (columns OBIS, Class, ValueAttributeIndex).</summary>
    Public Property IsClassDefinitionRowBased As Boolean
        Get
            Return m_IsClassDefinitionRowBased
        End Get
        Set(value As Boolean)
            m_IsClassDefinitionRowBased = value
        End Set
    End Property

    Public ReadOnly Property DeviceInfo As IDeviceInformation
        Get
            Return m_DeviceInfo
        End Get
    End Property

    Protected Overridable ReadOnly Property OpenCommandSupported() As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property SaveAsCommandSupported() As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property OpenWithExcelCommandSupported() As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property PrintCommandSupported() As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return SaveAsCommandSupported
        End Get
    End Property

    Protected Overridable ReadOnly Property CopyToClipboardCommandSupported() As Boolean Implements ICommandResultTool.CopyToClipboardCommandSupported
        Get
            Return SaveAsCommandSupported
        End Get
    End Property

#End Region

#Region "Set up"

    Public Sub SetWindowName(ByVal aWindowName As String)
        m_WindowName = If(aWindowName, String.Empty)
        Me.Text = m_WindowName
    End Sub

    Public Sub SetDeviceInfo(ByVal aDeviceInfo As IDeviceInformation)
        m_DeviceInfo = aDeviceInfo
    End Sub

    ''' <summary>
    ''' Reads the window content from a saved file; the reader stands on the command element.
    ''' </summary>
    Public Overridable Sub LoadXML(ByRef rReader As XmlTextReader)
    End Sub

    Protected Overridable Sub WriteXmlContent(ByRef tw As XmlTextWriter)
    End Sub

    Protected Overridable Sub WriteTextContent(ByRef sw As StreamWriter)
    End Sub

    Protected Overridable Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing)
        Throw New NotSupportedException()
    End Sub

    ''' <summary>
    ''' Default file name of the result: window (or command) name and device id, without
    ''' characters a file name cannot hold.
    ''' </summary>
    Public Overridable Function GetFileName() As String
        Dim lName As String = If(String.IsNullOrEmpty(m_CommandName), m_WindowName, m_CommandName)
        If String.IsNullOrEmpty(lName) Then
            lName = Me.Name
        End If
        If Not IsNothing(m_DeviceInfo) AndAlso Not String.IsNullOrEmpty(m_DeviceInfo.DlmsDeviceId) Then
            lName &= "_" & m_DeviceInfo.DlmsDeviceId
        End If
        For Each lChar As Char In Path.GetInvalidFileNameChars()
            lName = lName.Replace(lChar, "_"c)
        Next
        Return lName.Replace(" "c, "_"c)
    End Function

#End Region

#Region "Result tools"

    Private Sub ICommandResultTool_Init(ByVal aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init
        m_GuiCmdHeader = aGuiCmdHeader
    End Sub

    ''' <summary>
    ''' Saves the result. Without a file name the user picks one; ".txt" writes the text export,
    ''' anything else the XML file.
    ''' </summary>
    Public Sub SaveAs(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.SaveAs
        If Not SaveAsCommandSupported Then
            Return
        End If

        If String.IsNullOrEmpty(aFileName) Then
            Using lDialog As New SaveFileDialog()
                Dim lMain As dMAP110 = TryCast(Me.ParentForm, dMAP110)
                If Not IsNothing(lMain) AndAlso Not String.IsNullOrEmpty(lMain.MySaveAsDataPath) Then
                    lDialog.InitialDirectory = lMain.MySaveAsDataPath
                End If
                lDialog.RestoreDirectory = True
                lDialog.FileName = GetFileName()
                lDialog.DefaultExt = "xml"
                lDialog.Filter = "XML (*.xml)|*.xml|Text (*.txt)|*.txt"
                lDialog.FilterIndex = 1
                If lDialog.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If
                aFileName = lDialog.FileName
                If Not IsNothing(lMain) Then
                    lMain.MySaveAsDataPath = Path.GetDirectoryName(aFileName)
                End If
            End Using
        End If

        If String.Equals(Path.GetExtension(aFileName), ".txt", StringComparison.OrdinalIgnoreCase) Then
            SaveAsText(aFileName)
        Else
            SaveAsXml(aFileName)
        End If
    End Sub

    Public Sub SaveAsText(ByVal aFileName As String)
        Dim sw As New StreamWriter(aFileName, False, System.Text.Encoding.UTF8)
        Try
            WriteTextContent(sw)
        Finally
            sw.Close()
        End Try
    End Sub

    Public Sub SaveAsXml(ByVal aFileName As String)
        Dim tw As New XmlTextWriter(aFileName, System.Text.Encoding.UTF8)
        Try
            tw.Formatting = Formatting.Indented
            tw.WriteStartDocument()
            tw.WriteStartElement("Result")
            WriteDeviceElement(tw)
            tw.WriteStartElement(XmlConvert.EncodeName(If(String.IsNullOrEmpty(m_CommandName), "Result", m_CommandName)))
            tw.WriteAttributeString("Type", GuiCmdBase.CommandTypes.ReadCmd.ToString())
            If Not String.IsNullOrEmpty(m_WindowType) Then
                tw.WriteAttributeString("ChildWindow", m_WindowType)
            End If
            WriteXmlContent(tw)
            tw.WriteEndElement()
            tw.WriteEndElement()
            tw.WriteEndDocument()
        Finally
            tw.Close()
        End Try
    End Sub

    Private Sub WriteDeviceElement(ByVal tw As XmlTextWriter)
        If IsNothing(m_DeviceInfo) Then
            Return
        End If
        tw.WriteStartElement("Device")
        tw.WriteElementString("DlmsDeviceId", If(m_DeviceInfo.DlmsDeviceId, String.Empty))
        tw.WriteElementString("FWV", If(m_DeviceInfo.Firmware, String.Empty))
        tw.WriteElementString("ConfigId", If(m_DeviceInfo.ConfigId, String.Empty))
        tw.WriteElementString("SoftwareConfigId", If(m_DeviceInfo.SoftwareConfigId, String.Empty))
        tw.WriteElementString("TransmittingContacts", If(m_DeviceInfo.TransmittingContacts, String.Empty))
        tw.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Loads a file written by SaveAsXml into this window: device first, then the command element.
    ''' </summary>
    Public Sub Open(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.Open
        If Not OpenCommandSupported Then
            Return
        End If
        If String.IsNullOrEmpty(aFileName) Then
            Using lDialog As New OpenFileDialog()
                lDialog.Filter = "XML (*.xml)|*.xml"
                lDialog.CheckFileExists = True
                If lDialog.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If
                aFileName = lDialog.FileName
            End Using
        End If

        Using lStream As New FileStream(aFileName, FileMode.Open, FileAccess.Read)
            Dim lReader As New XmlTextReader(lStream)
            Dim lProtocol As String = String.Empty
            While lReader.Read()
                If lReader.NodeType = XmlNodeType.Element Then
                    If lReader.Name = "Device" Then
                        Dim lDeviceInfo As IDeviceInformation = Nothing
                        GuiCmdBase.ReadDeviceInfo(lReader, lDeviceInfo, lProtocol)
                        m_DeviceInfo = lDeviceInfo
                    ElseIf lReader.HasAttributes AndAlso Not String.IsNullOrEmpty(lReader.GetAttribute("Type")) Then
                        m_CommandName = lReader.Name
                        LoadXML(lReader)
                        Exit While
                    End If
                End If
            End While
            lReader.Close()
        End Using
    End Sub

    Private Sub ICommandResultTool_OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel
        If OpenWithExcelCommandSupported Then
            OpenWithExcel(aDefaultWorkbookName)
        End If
    End Sub

    ''' <summary>Text of the result as the text export writes it.</summary>
    Public Function GetTextContent() As String
        Using lStream As New MemoryStream()
            Dim sw As New StreamWriter(lStream, New System.Text.UTF8Encoding(False))
            WriteTextContent(sw)
            sw.Flush()
            Return System.Text.Encoding.UTF8.GetString(lStream.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Prints the text export on as many pages as needed. A print that fails (no printer
    ''' installed, the printer refuses) ends in the error message; the program goes on.
    ''' </summary>
    Public Sub Print() Implements ICommandResultTool.Print
        If Not PrintCommandSupported Then
            Return
        End If
        m_PrintLines = New List(Of String)(GetTextContent().Replace(vbCr, String.Empty).Split(CChar(vbLf)))
        m_PrintLineIndex = 0
        Using lDocument As New Drawing.Printing.PrintDocument()
            lDocument.DocumentName = GetFileName()
            AddHandler lDocument.PrintPage, AddressOf PrintDocument_PrintPage
            Try
                Using lDialog As New PrintDialog()
                    lDialog.Document = lDocument
                    lDialog.UseEXDialog = True
                    If lDialog.ShowDialog(Me) = DialogResult.OK Then
                        lDocument.Print()
                    End If
                End Using
            Catch ex As Exception
                MessageDialog.Show(Me.ParentForm(), "Print", ex, MessageDialog.ReportSeverityLevels.Error, FormStartPosition.CenterParent)
            Finally
                RemoveHandler lDocument.PrintPage, AddressOf PrintDocument_PrintPage
            End Try
        End Using
    End Sub

    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)
        Using lFont As New Font(FontFamily.GenericMonospace, 8.0F)
            ' Mono's print graphics draws in points whatever its page unit; the margins are in
            ' hundredths of an inch, so lines and margins are both counted in points (0.72 per unit).
            e.Graphics.PageUnit = GraphicsUnit.Point
            Dim lLineHeight As Single = lFont.GetHeight(e.Graphics)
            Dim lY As Single = e.MarginBounds.Top * 0.72F
            While m_PrintLineIndex < m_PrintLines.Count AndAlso lY + lLineHeight <= e.MarginBounds.Bottom * 0.72F
                e.Graphics.DrawString(m_PrintLines(m_PrintLineIndex).Replace(vbTab, "  "), lFont, Brushes.Black, e.MarginBounds.Left * 0.72F, lY)
                lY += lLineHeight
                m_PrintLineIndex += 1
            End While
        End Using
        e.HasMorePages = m_PrintLineIndex < m_PrintLines.Count
    End Sub

    ''' <summary>Copies the text export to the clipboard.</summary>
    Public Sub CopyToClipboard() Implements ICommandResultTool.CopyToClipboard
        If Not CopyToClipboardCommandSupported Then
            Return
        End If
        Dim lText As String = GetTextContent()
        If Not String.IsNullOrEmpty(lText) Then
            Clipboard.SetText(lText)
        End If
    End Sub

    Protected Sub OnContextMenuOpenCommandClick(ByVal e As EventArgs)
        RaiseEvent ContextMenuOpenCommandClick(Me, e)
    End Sub

#End Region

End Class
