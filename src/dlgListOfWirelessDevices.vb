' A cockpit window for the result of a list-of-wireless-devices command. The command constructor
' takes the session from the command's client and sets the caption from the command's tree text.
' Init must run next: it stores the command header, which the label, title, file name, DeviceId
' and DeviceModelID all read. Save As writes the header and data to XML with its schema. Open
' reads such a file into a device description set and gives the control the field row named by the
' header's DEVICE_LIST model mapping. Save As, print and copy are offered here, while Open and
' Open with Excel are not.
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common

''' <summary>
''' Window to display a dMAP lists of wireless devices command result.
''' </summary>
Public Class dlgListOfWirelessDevices
    Inherits dlgCockpitBase

#Region "Declarations"

    Private Property CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing
    Private Property GuiCmd As GuiCmdListOfWirelessDevices = Nothing
    Private Property GuiCmdHeader As CmdDataSet = Nothing
    Private Property CommandLabel As System.String = Nothing
    Private m_Tracer As TracingClass = Nothing

#End Region

#Region "New"

    ''' <summary>
    ''' Parameterless constructor for the designer. Outside design mode it throws unless the
    ''' application configuration allows default construction.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If Not Me.DesignMode Then
            If Not ApplicationConfiguration.AllowDefaultConstruction Then
                Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
            End If
        End If

    End Sub

    Public Sub New(ByVal aGuiCmd As GuiCmdListOfWirelessDevices)
        ' DirectCast throws InvalidCastException if the client's session is not a
        ' dMAPClientSession.
        MyBase.New(DirectCast(aGuiCmd.MAP110Client.Session, NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession))
        InitializeComponent()

        'Create our trace object
        Me.m_Tracer = New TracingClass(Me.GetType().Name, TracingDataSet.Owners.DMAP_CLIENT, True, True)
        Me.m_Tracer.Trace("New")
        ' Status moves to Loading before the caption is built and to Reading after, while the data
        ' is still to come.
        UpdateStatus(ICmdCockpitBase.CmdStates.Loading)

        Me.GuiCmd = aGuiCmd
        Me.CommandAndTreeTextManager = GuiCmd.CommandAndTreeTextManager
        ' Use the command & tree label (as caption for this window).
        Me.Text = CommandAndTreeTextManager.GetCommandText(aGuiCmd.CommandName, aGuiCmd.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        UpdateStatus(ICmdCockpitBase.CmdStates.Reading)
    End Sub

#End Region

#Region "Private Properties"

    ''' <summary>
    ''' Maps the header's command type value to a CommandTypes value. This needs GuiCmdHeader, so it
    ''' may only be read after Init has stored it.
    ''' </summary>
    Private ReadOnly Property GuiCmdType() As GuiCmdBase.CommandTypes
        Get
            Return GuiCmdBase.CCommandTypes(Me.GuiCmdHeader.Command.CommandTypeValue)
        End Get
    End Property
#End Region

#Region "SubClass Milieu Overrides"

    ''' <summary>
    ''' Together these flags switch off Open and Open with Excel and switch on Save As, print and
    ''' copy to clipboard.
    ''' </summary>
    Protected Overrides ReadOnly Property OpenCommandSupported() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property OpenWithExcelCommandSupported() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property SaveAsCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property


    Protected Overrides ReadOnly Property PrintCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property CopyToClipboardCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    '''  Initalizes the GUI with the CmdDataSet
    ''' </summary>
    Public Overrides Sub Init(aGuiCmdHeader As CmdDataSet)
        ' The header must be stored first, because computing the command label reads GuiCmdType,
        ' which reads the header. The title comes last because it uses both.
        Me.GuiCmdHeader = aGuiCmdHeader
        Me.CommandLabel = Me.CommandAndTreeTextManager.GetCommandText(Me.GuiCmdHeader.Command.CommandName, Me.GuiCmdType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)

        'Set Form / Window's Caption/Title
        SetTitle()

    End Sub

    ''' <summary>
    ''' Sets the caption to the form base in the command label 
    ''' the Deviceid of the selected device and the model.
    ''' </summary>
    Private Sub SetTitle()
        Dim lCaption As New System.Text.StringBuilder
        lCaption.Append(Me.CommandLabel)
        If Not String.IsNullOrEmpty(Me.DeviceId) Then
            lCaption.Append(" - ")
            lCaption.Append(Me.DeviceId)
        End If
        If Not String.IsNullOrEmpty(Me.DeviceModelID) Then
            lCaption.Append(" - ")
            lCaption.Append(Me.DeviceModelID)
        End If
        Me.Text = lCaption.ToString
    End Sub
    ''' <summary>
    ''' Displays the result of the command.
    ''' </summary>
    Public Overrides Sub DisplayData()

    End Sub
#End Region

#Region "Wrappers"
    ''' <summary>
    ''' Device model ID.
    ''' </summary>
    Protected ReadOnly Property DeviceModelID() As String
        Get
            ' Gives an empty string, never Nothing, when the header, its DeviceInfo or the ModelID
            ' is missing.
            Dim lDeviceModelID As String = String.Empty
            If Not IsNothing(Me.GuiCmdHeader) AndAlso Not IsNothing(Me.GuiCmdHeader.DeviceInfo) AndAlso Not String.IsNullOrEmpty(GuiCmdHeader.DeviceInfo.ModelID) Then
                lDeviceModelID = GuiCmdHeader.DeviceInfo.ModelID
            End If
            Return lDeviceModelID
        End Get
    End Property

#End Region

#Region "Open With Excel Command"

    Protected Overrides Sub OpenWithExcel(Optional aDefaultWorkbookName As String = Nothing)
        ' Always throws, in line with OpenWithExcelCommandSupported being False.
        Throw New NotSupportedException
    End Sub

#End Region

#Region "Save As Command"

    Protected Overrides Function GetGuiCmdData() As DataSet
        Dim retval As DataSet = Nothing
        Return retval
    End Function

    Protected Overrides Function GetGuiCmdHeader() As NORLANIA.dMAP110.Common.CmdDataSet
        ' Gives Save As the header stored by Init, which is Nothing before Init runs.
        Return Me.GuiCmdHeader
    End Function

#End Region

#Region "Chart Utilities"

    Private Function GetChartTitle() As String
        ' Device id followed by the current short date and time in the current culture, e.g.
        ' "10_0_0_5 (date time)".
        Return String.Format("{0} ({1} {2})", Me.DeviceId, Date.Now.ToShortDateString, Date.Now.ToShortTimeString)
    End Function

#End Region

#Region "Save / Open"

    ''' <remarks>getter for Devide ID.</remarks>
    Private ReadOnly Property DeviceId() As String
        Get
            Dim lDeviceId As String = ""
            If Not IsNothing(Me.GuiCmdHeader) AndAlso Not IsNothing(Me.GuiCmdHeader.DeviceInfo) Then
                ' Set default.
                lDeviceId = Me.GuiCmdHeader.DeviceInfo.DeviceID
                ' Remove invalid characters.
                lDeviceId = lDeviceId.Replace("/", "_")
                lDeviceId = lDeviceId.Replace("\", "_")
                lDeviceId = lDeviceId.Replace(".", "_")
            End If
            Return lDeviceId
        End Get
    End Property

    Protected Overrides Function GetFilename() As String
        ' All three parts are always joined, even empty ones, so a missing model gives "List -
        ' 10_0_0_5 - ".
        Return String.Format("{0} - {1} - {2}", Me.CommandLabel, Me.DeviceId, Me.DeviceModelID)
    End Function


    Protected Overrides Sub SaveAs(Optional aFileName As String = Nothing)
        ' Valide du chemin par defaut pour save / open
        If Not IsNothing(dMAP110.MySaveAsDataPath) Then
            dlgSaveFile.InitialDirectory = dMAP110.MySaveAsDataPath
        Else
            My.Forms.dMAP110 = New dMAP110
        End If
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        dlgSaveFile.RestoreDirectory = True
        dlgSaveFile.FileName = Me.GetFilename

        dlgSaveFile.DefaultExt = "xml"

        Me.GetTitleFilter(dlgSaveFile.Title, dlgSaveFile.Filter)

        ' Preselects the first entry of the filter list.
        dlgSaveFile.FilterIndex = 1
        If dlgSaveFile.ShowDialog() = DialogResult.OK Then
            ' The chosen folder is remembered as the start folder for the next save. The result is
            ' written with its schema, which Open reads back with ReadSchema.
            dMAP110.MySaveAsDataPath = IO.Path.GetDirectoryName(dlgSaveFile.FileName)
            aFileName = dlgSaveFile.FileName
            GuiCmdBaseClass.WriteXmlCommandResult(aFileName, Me.GetGuiCmdHeader, Me.GetGuiCmdData, Nothing, XmlWriteMode.WriteSchema)
        End If
    End Sub

    Protected Overrides Sub Open(Optional ByVal aFileName As String = Nothing)
        Dim lDDDS As New DeviceDescriptionDataSet
        Using lDs As New DataSet
            lDs.ReadXml(aFileName, XmlReadMode.ReadSchema)
            ' The merge adds any missing tables and columns with their keys and does not preserve
            ' pending changes in the target set.
            lDDDS.Merge(lDs, False, MissingSchemaAction.AddWithKey)
        End Using
        For Each lModelMappingRow As CmdDataSet.ModelMappingRow In Me.GuiCmdHeader.ModelMapping
            ' LogicalID is compared case-insensitively by upper-casing it. The field is looked up
            ' as "DD." plus the ModelID, so ModelID "X" gives "DD.X".
            If lModelMappingRow("LogicalID").ToString.ToUpper = "DEVICE_LIST" Then
                Dim lFieldRow As DeviceDescriptionDataSet.FieldsRow = lDDDS.Fields.FindByFieldName(String.Concat("DD.", lModelMappingRow.ModelID))
                If Not IsNothing(lFieldRow) Then
                    ' The first mapping with a matching field row wins. The control gets the row,
                    ' column headers are refreshed, status becomes Loaded and the loop ends. If
                    ' nothing matches, the status is left unchanged.
                    Me.DMAP110ListOfWirelessDevicesControl.ListOfWirelessDevicesFieldsRow = lFieldRow
                    Me.DMAP110ListOfWirelessDevicesControl.UpdateColumnHeader()
                    Me.DisplayData()
                    Me.Status = ICmdCockpitBase.CmdStates.Loaded
                    UpdateStatus(Me.Status)
                    Exit Sub
                End If
            End If
        Next
    End Sub

#End Region

End Class
