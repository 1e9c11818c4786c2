' Edits a time-of-use configuration in a dialog. Season, day, special-day and emergency table
' controls share one TOUData dataset, and the dialog binds the active and passive IDs, the
' passive-use flag and the activation date to the single row of its AUX_DATA table. writeTouData
' and readTouData produce and consume the same XML shape, so saving, copying, loading and pasting
' all go through that pair. The chosen calendar decides the root attribute written, the root text
' accepted and how the activation date is converted. OK stays enabled only while no control
' reports errors and both IDs validate.
#Region " imports "

Option Strict On
Option Explicit On 

Imports System.Globalization
Imports System.Windows.Forms
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

#End Region

Public Class TouDlg

    ''' <summary>
    ''' Defaults to Gregorian. The Calendar property replaces it, and writeTouData, the paste check,
    ''' the load check and the activation-date conversion all read it.
    ''' </summary>
    Private m_Cal As Calendar = New GregorianCalendar
    ''' <summary>
    ''' An empty name makes cmdLoad_Click show an open dialog. A preset name (from openFile) skips
    ''' the dialog and makes load errors propagate to the caller.
    ''' </summary>
    Private m_FileName As String = ""
    ''' <summary>
    ''' Stays Nothing until setDeviceInformation is called; while Nothing, ValidateID accepts any ID
    ''' text.
    ''' </summary>
    Private DeviceInformation As IDeviceInformation = Nothing 'Jira CONEXPR-1
    ''' <summary>
    ''' Holds the combined validity of both ID text boxes as set by their Validating handlers;
    ''' hasTabError treats False as an error.
    ''' </summary>
    Private IsValidValue As Boolean
    ''' <summary>
    ''' Kept across saves, so a second save reopens with the same dialog object.
    ''' </summary>
    Private dlg As New SaveFileDialog

    Public Property IsValid() As Boolean
        Get
            Return IsValidValue
        End Get
        Set(ByVal Value As Boolean)
            IsValidValue = Value
        End Set
    End Property

    Public Sub New()
        ' BindControls must follow InitializeComponent because it needs TOUDataSet and the bound
        ' text boxes to exist.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        BindControls()
        '***** Objekterzeugung nach InitializeComponent()
        ActivationDate.CultureInformation = My.Application.UICulture
        MAPDialogTitle.UpdateTitle(Me, "")

        ' IDs are treated as valid until a Validating handler says otherwise.
        IsValid = True
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Only stores the reference; ValidateID reads it later to decide how strictly IDs are checked.
    ''' </summary>
    Public Sub setDeviceInformation(ByRef ADeviceInformation As IDeviceInformation) 'CONEXPR-1
        DeviceInformation = ADeviceInformation
    End Sub

#Region " public properties "

    Public ReadOnly Property TouData() As TOUData
        Get
            Return TOUDataSet
        End Get
    End Property

#Region " Calendar "

    ''' <summary>
    ''' The setter pushes the new calendar into the season, special-day and activation-date
    ''' controls; a failure there is swallowed, so m_Cal is still replaced.
    ''' </summary>
    Public Property Calendar() As Calendar
        Get
            Return m_Cal
        End Get
        Set(ByVal value As Calendar)
            m_Cal = value
            Try
                Me.SeasonTableCtrl.Calendar = m_Cal
                Me.SpecialDayTableCtrl.Calendar = m_Cal
                Me.ActivationDate.CurrentCalendar = m_Cal
            Catch ex As Exception
            End Try
        End Set
    End Property

#End Region

#End Region

#Region " public methods "

#Region " methods for reading the TOU configuration created by tariff file "

    ''' <summary>
    ''' Sets the capacities of the child controls before data is loaded. The control-signal array
    ''' feeds both the day tables and the emergency settings. Its length becomes the emergency
    ''' control's signal count; for example, four names give numOfControlSignals = 4. A Nothing
    ''' array throws at GetLength.
    ''' </summary>
    Public Sub setTouConfiguration(ByVal ASeasonTableItemCount As Integer, _
                                   ByVal ADayTableCount As Integer, _
                                   ByVal ADayTableItemCount As Integer, _
                                   ByVal AnAllDayTablesItemCount As Integer, _
                                   ByVal ASpecialDayCount As Integer, _
                                   ByVal AControlSignalList() As String)

        Me.SeasonTableCtrl.maxNumberOfSeasons = ASeasonTableItemCount
        Me.DayTablesCtrl.numOfDayTables = ADayTableCount
        Me.DayTablesCtrl.maxNumOfSwitchingPoints = ADayTableItemCount

        Me.SpecialDayTableCtrl.maxNumberOfSpecialDays = ASpecialDayCount

        Me.DayTablesCtrl.ControlSignalList = AControlSignalList
        Me.EmergencySettingsCtrl.numOfControlSignals = AControlSignalList.GetLength(0)

        Me.DayTablesCtrl.ShowSignals = AControlSignalList
        Me.EmergencySettingsCtrl.ShowSignals = AControlSignalList
    End Sub

#End Region

#Region " private methods, handlers "

    ''' <summary>
    ''' Recomputes the OK state from all child controls plus IsValid; every change and validation
    ''' handler below funnels into this.
    ''' </summary>
    Private Sub cmdOkEnable()
        If hasTabError() Then
            Me.cmdOk.Enabled = False
        Else
            Me.cmdOk.Enabled = True
        End If
    End Sub

    Private Sub SpecialDayTableCtrl_ValueChanged(ByVal sender As Object, ByVal e As Boolean) Handles SpecialDayTableCtrl.ValueChanged
        Me.cmdOkEnable()
    End Sub

    Private Sub DayTableCtrl_ValueChanged(ByVal sender As Object, ByVal e As Boolean) Handles DayTablesCtrl.ValueChanged
        Me.cmdOkEnable()
    End Sub

    Private Sub SeasonTableCtrl_ValueChanged(ByVal sender As Object, ByVal e As Boolean) Handles SeasonTableCtrl.ValueChanged
        Me.cmdOkEnable()
    End Sub

    ''' <summary>
    ''' Reuses one set of controls for four tabs. Tab 0 shows season and day tables for the active
    ''' type, and tab 1 shows them for the passive type. Tab 2 shows special days with active day
    ''' tables, and tab 3 shows only emergency settings. The OK state is refreshed before the
    ''' switch, using the errors as they stand.
    ''' </summary>
    Private Sub SeasonTabCtrl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeasonTabCtrl.SelectedIndexChanged
        Dim tabPageIndex As Integer = Me.SeasonTabCtrl.SelectedIndex
        Me.cmdOkEnable()
        Select Case tabPageIndex
            Case 0
                Me.DayTablesCtrl.TOUType = TOUGlobal.TOUTypes.ACTIVE
                Me.SeasonTableCtrl.TOUType = TOUGlobal.TOUTypes.ACTIVE
                Me.SeasonTableCtrl.Visible = True
                Me.EmergencySettingsCtrl.Visible = False
                Me.SpecialDayTableCtrl.Visible = False
                ' Re-evaluates season errors for the type just selected, so the displayed errors
                ' match the active/passive view.
                Me.SeasonTableCtrl.setSeasonTableErrors()
                Me.DayTablesCtrl.Visible = True
            Case 1
                Me.DayTablesCtrl.TOUType = TOUGlobal.TOUTypes.PASSIVE
                Me.SeasonTableCtrl.TOUType = TOUGlobal.TOUTypes.PASSIVE
                Me.SeasonTableCtrl.Visible = True
                Me.EmergencySettingsCtrl.Visible = False
                Me.SpecialDayTableCtrl.Visible = False
                Me.SeasonTableCtrl.setSeasonTableErrors()
                Me.DayTablesCtrl.Visible = True
            Case 2
                Me.DayTablesCtrl.DayTableDG.CaptionText = "Active Day Table"
                Me.DayTablesCtrl.TOUType = TOUGlobal.TOUTypes.ACTIVE
                Me.SeasonTableCtrl.TOUType = TOUGlobal.TOUTypes.ACTIVE
                Me.SeasonTableCtrl.Visible = False
                Me.EmergencySettingsCtrl.Visible = False
                Me.SpecialDayTableCtrl.Visible = True
                Me.SpecialDayTableCtrl.setSpecialDayTableErrors()
                Me.DayTablesCtrl.Visible = True
            Case 3
                Me.SeasonTableCtrl.Visible = False
                Me.EmergencySettingsCtrl.Visible = True
                Me.SpecialDayTableCtrl.Visible = False
                Me.DayTablesCtrl.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Guarantees exactly one AUX_DATA row exists before binding, because the bindings and every
    ''' Rows(0) access elsewhere depend on it.
    ''' </summary>
    Private Sub BindControls()

        Dim Row As System.Data.DataRow

        If Me.TOUDataSet.AUX_DATA.Rows.Count <= 0 Then
            Row = Me.TOUDataSet.AUX_DATA.NewRow()
            Me.TOUDataSet.AUX_DATA.Rows.Add(Row)
        End If

        Dim bndIdActive As New Binding("Text", Me.TOUDataSet.AUX_DATA, "IdActive")
        Dim bndIdPassive As New Binding("Text", Me.TOUDataSet.AUX_DATA, "IdPassive")
        Dim bndActivationDate As New Binding("Text", Me.TOUDataSet.AUX_DATA, "ActivationDate")

        Dim bndPassiveUsed As New Binding("Checked", Me.TOUDataSet.AUX_DATA, "PassiveUsed")

        ' Defaults PassiveUsed so the checkbox Checked binding never receives DBNull.
        If Me.TOUDataSet.AUX_DATA.Rows(0).Item(Me.TOUDataSet.AUX_DATA.PassiveUsedColumn.ColumnName) Is DBNull.Value Then
            Me.TOUDataSet.AUX_DATA.Rows(0).Item(Me.TOUDataSet.AUX_DATA.PassiveUsedColumn.ColumnName) = "False"
        End If

        IDactive.DataBindings.Add(bndIdActive)
        IDpassive.DataBindings.Add(bndIdPassive)
        ActivationDate.DataBindings.Add(bndActivationDate)
        activatePassiveTOUcb.DataBindings.Add(bndPassiveUsed)
    End Sub

    ''' <summary>
    ''' The activation date can only be edited while the passive configuration is marked for
    ''' activation.
    ''' </summary>
    Private Sub ActivatePassiveTOUcb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles activatePassiveTOUcb.CheckedChanged
        If activatePassiveTOUcb.Checked Then
            ActivationDate.Enabled = True
        Else
            ActivationDate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes one TOU element whose children come, in order, from the season, day and special-day
    ''' controls, then IDs/activation time, then emergency settings. No XML declaration is written,
    ''' so the text begins with the TOU tag that the paste and load checks look for. Exceptions are
    ''' only traced, so callers see no failure.
    ''' </summary>
    Public Sub writeTouData(ByRef rTw As System.Xml.XmlTextWriter)
        Try
            rTw.WriteStartElement("TOU")

            ' Persian calendar data is tagged so that loading and pasting can refuse it under a
            ' different calendar, and vice versa.
            If TypeOf Me.m_Cal Is PersianCalendar Then
                rTw.WriteAttributeString("CalendarBase", "Jalali")
            End If

            Me.SeasonTableCtrl.writeXML(rTw)
            Me.DayTablesCtrl.WriteXML(rTw)
            Me.SpecialDayTableCtrl.writeXML(rTw)
            writeIDsAndActivationTime(rTw)
            Me.EmergencySettingsCtrl.writeXML(rTw)

            rTw.WriteEndElement()
        Catch ex As Exception
            Trace.WriteLine("Exception in TouDlg.writeTouData()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Expects the reader positioned on the first child of a TOU element, or at the very start of
    ''' the input.
    ''' </summary>
    Public Sub readTouData(ByRef rReader As System.Xml.XmlTextReader)
        Try
            Dim xmlDoc As New System.Xml.XmlDocument
            Dim root As System.Xml.XmlElement = xmlDoc.CreateElement("TOU")
            Dim ndRead As System.Xml.XmlNode
            Dim i As Int32
            InitializeReadTouData()

            ' LineNumber 0 means nothing has been read yet. Two reads move from the start to the
            ' root and then to its first child, which matches what the paste handler does itself.
            If rReader.LineNumber = 0 Then
                rReader.Read()
                rReader.Read()
            End If

            ' ReadNode consumes each sibling at this depth; the loop ends when the reader reaches
            ' the parent's end tag (lower depth). The children are gathered under a new TOU root
            ' so every control can read from one document.
            i = rReader.Depth
            While rReader.Depth = i
                ndRead = xmlDoc.ReadNode(rReader)
                root.AppendChild(ndRead)
            End While

            xmlDoc.AppendChild(root)

            Me.SeasonTableCtrl.readXML(xmlDoc)
            Me.DayTablesCtrl.ReadXML(xmlDoc)
            Me.SpecialDayTableCtrl.readXML(xmlDoc)
            readIDsAndActivationTime(xmlDoc)
            Me.EmergencySettingsCtrl.readXML(xmlDoc)

            ' Selecting the passive tab and then the active one makes the tab handler refresh both
            ' types and leaves the dialog on the active view. The handler is also called directly,
            ' so its work runs even if no change event fires.
            SeasonTabCtrl.SelectedIndex = 1
            SeasonTabCtrl_SelectedIndexChanged(SeasonTabCtrl, Nothing)
            SeasonTabCtrl.SelectedIndex = 0
            SeasonTabCtrl_SelectedIndexChanged(SeasonTabCtrl, Nothing)

        Catch ex As Exception
            Trace.WriteLine("Exception in TouDlg.readTouData()")
            Trace.WriteLine(ex.Message)
            ' Unlike writeTouData, failures are rethrown so load and paste callers can report
            ' them.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Syncs the activation-date enabled state with the checkbox, then gives each child control
    ''' TOUDataSet as its data source only if it has none yet, so their readXML calls have tables to
    ''' fill.
    ''' </summary>
    Private Sub InitializeReadTouData()

        Call ActivatePassiveTOUcb_CheckedChanged(DBNull.Value, Nothing)

        If IsNothing(Me.SeasonTableCtrl(TOUGlobal.TOUTypes.ACTIVE)) Then
            Me.SeasonTableCtrl(TOUGlobal.TOUTypes.ACTIVE) = Me.TOUDataSet
        End If

        If IsNothing(Me.DayTablesCtrl(TOUGlobal.TOUTypes.ACTIVE)) Then
            Me.DayTablesCtrl(TOUGlobal.TOUTypes.ACTIVE) = Me.TOUDataSet
        End If

        If IsNothing(Me.SpecialDayTableCtrl.dataSource) Then
            Me.SpecialDayTableCtrl.dataSource = Me.TOUDataSet
        End If

        If IsNothing(Me.EmergencySettingsCtrl.dataSource) Then
            Me.EmergencySettingsCtrl.dataSource = Me.TOUDataSet
        End If
    End Sub

    ''' <summary>
    ''' Reads the IDs and date from the single AUX_DATA row. The activation time is the DLMS
    ''' date-time stream only when the checkbox is on and a date is stored; otherwise the fixed
    ''' constant is written, which readIDsAndActivationTime recognizes by its leading FFFF.
    ''' </summary>
    Public Sub writeIDsAndActivationTime(ByRef tw As System.Xml.XmlTextWriter)
        Try
            tw.WriteStartElement("CALENDAR_NAME_ACTIVE")
            tw.WriteString(CStr(Me.TOUDataSet.AUX_DATA.Rows(0).Item(Me.TOUDataSet.AUX_DATA.IdActiveColumn)))
            tw.WriteEndElement()
            tw.WriteStartElement("CALENDAR_NAME_PASSIVE")
            tw.WriteString(CStr(Me.TOUDataSet.AUX_DATA.Rows(0).Item(Me.TOUDataSet.AUX_DATA.IdPassiveColumn)))
            tw.WriteEndElement()
            tw.WriteStartElement("ACTIVATION_TIME")
            Dim ActivationDateString As String
            If Me.activatePassiveTOUcb.Checked And Not (Me.TOUDataSet.AUX_DATA.Rows(0).Item(Me.TOUDataSet.AUX_DATA.ActivationDateColumn) Is DBNull.Value) Then
                ActivationDateString = MapDateTime.s_GetDlmsDateAndTimeStream(Me.ActivationDate.Value, Me.m_Cal, True)
            Else
                ActivationDateString = "FFFFFFFFFFFFFFFFFF8000FF"
            End If
            tw.WriteString(ActivationDateString)
            tw.WriteEndElement()
        Catch ex As Exception
            Trace.WriteLine("Exception in TouDlg.writeIDsAndActivationTime()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the AUX_DATA contents with one row built from the three elements. A missing element
    ''' causes a null reference, which is rethrown.
    ''' </summary>
    Public Sub readIDsAndActivationTime(ByVal xmlDoc As System.Xml.XmlDocument)
        Try
            Me.TouData.AUX_DATA.Clear()
            Dim row As NORLANIA.MAP.Common.TOUData.AUX_DATARow
            row = CType(Me.TouData.AUX_DATA.NewRow, NORLANIA.MAP.Common.TOUData.AUX_DATARow)

            Dim activeId As String
            Dim passiveId As String
            Dim activationDateString As String
            Dim activationDateTime As DateTime

            activeId = xmlDoc.SelectSingleNode("//CALENDAR_NAME_ACTIVE").InnerText
            passiveId = xmlDoc.SelectSingleNode("//CALENDAR_NAME_PASSIVE").InnerText
            row.IdActive = activeId
            row.IdPassive = passiveId

            activationDateString = xmlDoc.SelectSingleNode("//ACTIVATION_TIME").InnerText

            ' The FFFF prefix marks "no activation". Passive use is switched off and a fixed
            ' first-of-year date, built in the current calendar with a year chosen per calendar
            ' type, fills the picker.
            If activationDateString.Substring(0, 4) = "FFFF" Then
                Dim CalendarName As String = Me.m_Cal.GetType().Name
                Select Case CalendarName
                    Case "GregorianCalendar"
                        activationDateTime = New DateTime(2037, 1, 1, 0, 0, 0, Me.m_Cal)
                    Case "PersianCalendar"
                        activationDateTime = New DateTime(1416, 1, 1, 0, 0, 0, Me.m_Cal)
                    Case Else
                        activationDateTime = New DateTime(2037, 1, 1, 0, 0, 0, Me.m_Cal)
                End Select

                row.PassiveUsed = "False"
            Else
                ' Any other value is reformatted as a DLMS date-time and converted in the current
                ' calendar, and passive use is switched on.
                activationDateString = MapDateTime.s_GetFormatedDlmsDateAndTime(activationDateString, MapDateTime.DateTimeFormats.DateTime)
                activationDateTime = MapDateTime.s_GetDlmsProfileDateTime(activationDateString, Me.m_Cal)
                row.PassiveUsed = "True"
            End If

            ' Sets the picker directly as well as the row, since the row is added only after this.
            Me.ActivationDate.Value = activationDateTime
            row.ActivationDate = activationDateTime

            Me.TouData.AUX_DATA.AddAUX_DATARow(row)
        Catch ex As Exception
            Trace.WriteLine("Exception in TouDlg.readIDsAndActivationTime()")
            Trace.WriteLine(ex.Message)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Serializes the current configuration to a string and puts it on the clipboard as text; the
    ''' popup handler later matches that text against the expected root.
    ''' </summary>
    Private Sub MenuItemCopy120_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopy120.Click
        Dim sw As New System.IO.StringWriter
        Dim xmlTw As New System.Xml.XmlTextWriter(sw)
        Try
            writeTouData(xmlTw)
            System.Windows.Forms.Clipboard.SetDataObject(sw.ToString())
        Catch ex As Exception
            Trace.WriteLine("Exception in TouDlg.MenuItemCopy120_Click()")
            Trace.WriteLine(ex.Message)
            MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
        Finally
            xmlTw.Close()
            sw.Close()
        End Try
    End Sub

    Private Sub MenuItemPaste120_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPaste120.Click
        Dim sr As System.IO.StringReader = Nothing
        Dim xmlTr As System.Xml.XmlTextReader = Nothing
        Try
            Dim dataObj As IDataObject = System.Windows.Forms.Clipboard.GetDataObject()
            If dataObj.GetDataPresent(DataFormats.Text) Then
                Dim touString As String = CStr(dataObj.GetData(System.Windows.Forms.DataFormats.Text))
                sr = New System.IO.StringReader(touString)
                xmlTr = New System.Xml.XmlTextReader(sr)
                ' With no resolver, external references in pasted text are not fetched.
                xmlTr.XmlResolver = Nothing
                ' Two reads position the reader on the first child of TOU. LineNumber is then no
                ' longer 0, so readTouData does not skip again.
                xmlTr.Read()
                xmlTr.Read()
                readTouData(xmlTr)
            End If

        Catch ex As Exception
            Trace.WriteLine("Exception in TouDlg.MenuItemPaste120_Click()")
            Trace.WriteLine(ex.Message)
            ' Any read failure is reported as "no TOU on clipboard", whatever the actual cause.
            MAPInteraction.MsgBox(MessageCenter.GetMessage("IDS_TOU_NO_TOU_ON_CLIPBOARD"), MsgBoxStyle.Exclamation, Nothing)
        Finally
            xmlTr.Close()
            sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Enables Paste only when the clipboard text starts with the root tag this calendar would
    ''' write and ends with the TOU end tag. For example, "&lt;TOU&gt;…&lt;/TOU&gt;" is accepted
    ''' under Gregorian but not under Persian.
    ''' </summary>
    Private Sub ContextMenuTOU_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOUContextMenu.Popup
        Dim pasteMenuItemEnabled As Boolean = False
        Try
            Dim dataObj As IDataObject = System.Windows.Forms.Clipboard.GetDataObject
            If dataObj.GetDataPresent(DataFormats.Text) Then
                Dim clipboardString As String = CType(dataObj.GetData(DataFormats.Text), String)
                If TypeOf Me.m_Cal Is PersianCalendar Then
                    If clipboardString.StartsWith("<TOU CalendarBase=""Jalali"">") And clipboardString.EndsWith("</TOU>") Then
                        pasteMenuItemEnabled = True
                    End If
                Else
                    If clipboardString.StartsWith("<TOU>") And clipboardString.EndsWith("</TOU>") Then
                        pasteMenuItemEnabled = True
                    End If
                End If
            End If
            MenuItemPaste120.Enabled = pasteMenuItemEnabled
        Catch ex As Exception
            Trace.WriteLine("Exception in TouDlg.ContextMenuTOU_Popup()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

#Region " handle save tou "

    ''' <summary>
    ''' The chosen folder is remembered in the main form for the next save. writeTouData traces its
    ''' own errors, so the message box here mainly reports a failure to create the file.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        dlg.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
        dlg.FileName = Me.Text
        dlg.DefaultExt = "xml"
        dlg.Title = MessageCenter.GetMessage("IDS_SAVEAS")
        dlg.Filter = NORLANIA.General.Common.FileFilterUtility.GetFileFilter(New Integer() {4})
        dlg.FilterIndex = 1

        If dlg.ShowDialog() = DialogResult.OK Then

            My.Forms.dMAP110.MySaveAsDataPath = System.IO.Path.GetDirectoryName(dlg.FileName)

            Dim tw As System.Xml.XmlTextWriter = Nothing
            Try
                tw = New System.Xml.XmlTextWriter(dlg.FileName, System.Text.Encoding.UTF8)
                Me.writeTouData(tw)
            Catch ex As Exception
                MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
            Finally
                Try
                    tw.Close()
                Catch ex As Exception
                End Try
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Presets the file name so cmdLoad_Click skips the dialog and rethrows errors. It returns True
    ''' whenever no exception escapes.
    ''' </summary>
    Public Function openFile(ByVal AFileName As String) As Boolean
        Me.m_FileName = AFileName
        Me.cmdLoad_Click(Nothing, Nothing)
        Return True
    End Function

    Private Sub cmdLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLoad.Click

        Dim filnameIsNotEmpty As Boolean = False
        ' filnameIsNotEmpty records whether the name came from openFile (errors rethrown) or from
        ' the dialog (errors shown in a message box).
        If Me.m_FileName.Length = 0 Then
            Dim dlg As New OpenFileDialog
            dlg.DefaultExt = "xml"
            dlg.Title = MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_OPENFILE"))
            dlg.Filter = NORLANIA.General.Common.FileFilterUtility.GetFileFilter(New Integer() {4})
            dlg.FilterIndex = 1

            If dlg.ShowDialog() = DialogResult.OK Then
                Me.m_FileName = dlg.FileName
            End If
            filnameIsNotEmpty = False
        Else
            filnameIsNotEmpty = True
        End If

        ' A cancelled dialog leaves the name empty and nothing is loaded.
        If Me.m_FileName.Length > 0 Then

            Dim xr As System.Xml.XmlTextReader = Nothing
            Try
                ' The whole file is first loaded only to check that its serialized text starts
                ' with the root tag expected for the current calendar. A mismatch throws and is
                ' handled like any other load error.
                Dim xmlDoc As New System.Xml.XmlDocument
                xr = New System.Xml.XmlTextReader(Me.m_FileName)
                xr.XmlResolver = Nothing
                xmlDoc.Load(xr)
                Dim isTou As Boolean = False
                If TypeOf Me.m_Cal Is PersianCalendar Then
                    isTou = xmlDoc.OuterXml.StartsWith("<TOU CalendarBase=""Jalali"">")
                Else
                    isTou = xmlDoc.OuterXml.StartsWith("<TOU>")
                End If

                If Not isTou Then
                    Throw New Exception
                End If
                ' The file is reopened so the reader starts fresh. ReadStartElement consumes the
                ' TOU start tag, leaving the reader on its first child, as readTouData expects.
                xr.Close()
                xr = New System.Xml.XmlTextReader(Me.m_FileName)
                xr.XmlResolver = Nothing
                xr.ReadStartElement()
                Me.readTouData(xr)
            Catch ex As Exception
                If filnameIsNotEmpty Then
                    Throw
                Else
                    MAPInteraction.MsgBox(MessageCenter.GetMessage("IDS_TOU_XML_IS_No_TOU"), MsgBoxStyle.Exclamation, Nothing)
                End If
            Finally
                Try
                    xr.Close()
                Catch ex As Exception
                End Try
                ' Clearing the name makes the next Load button click show the dialog again.
                Me.m_FileName = ""
            End Try
        End If

    End Sub
#End Region
    Private Function hasTabError() As Boolean
        ' Or, rather than OrElse, queries every control's hasErrors on each call.
        Return SpecialDayTableCtrl.hasErrors() Or EmergencySettingsCtrl.hasErrors() Or SeasonTableCtrl.hasErrors() Or DayTablesCtrl.hasErrors() Or (Not IsValid) 'VALDOMASSEG-1007
    End Function

    ''' <summary>
    ''' The error icon reflects only this box. IsValid becomes true only if the other ID is also
    ''' valid, so it always describes both boxes.
    ''' </summary>
    Private Sub IDactive_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles IDactive.Validating
        If ValidateID(IDactive.Text) Then
            ErrorProviderTOU.SetError(CType(sender, Control), "")
            IsValid = ValidateID(IDpassive.Text) 'VALDOMASSEG-1007
        Else
            ErrorProviderTOU.SetError(CType(sender, Control), My.Resources.GeneralTouResources.TOU_ACTIVE_ID)
            IsValid = False 'VALDOMASSEG-1007
        End If
        cmdOkEnable()
    End Sub

    Private Sub IDpassive_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles IDpassive.Validating
        If ValidateID(IDpassive.Text) Then
            ErrorProviderTOU.SetError(CType(sender, Control), "")
            IsValid = ValidateID(IDactive.Text) 'VALDOMASSEG-1007
        Else
            ErrorProviderTOU.SetError(CType(sender, Control), My.Resources.GeneralTouResources.TOU_PASSIVE_ID)
            IsValid = False 'VALDOMASSEG-1007
        End If
        cmdOkEnable()
    End Sub

    ''' <summary>
    ''' IDs are restricted only when device information exists and reports isAdvantisFirmware. Then
    ''' "---" or an integer from 0 to 255 is accepted: "255" passes, while "256", "-1" and "abc"
    ''' fail.
    ''' </summary>
    Private Function ValidateID(Value As String) As Boolean
        If DeviceInformation IsNot Nothing Then
            If DeviceInformation.isAdvantisFirmware() Then
                If Value = "---" Then
                    ValidateID = True
                Else
                    Dim castedValue As Integer
                    Try
                        castedValue = CInt(Value)
                    Catch ex As InvalidCastException
                        ValidateID = False
                        Exit Function
                    Catch ex As OverflowException
                        ValidateID = False
                        Exit Function
                    End Try

                    ValidateID = (castedValue < 256) And (castedValue >= 0)
                End If
            Else
                ValidateID = True
            End If
        Else
            ValidateID = True
        End If
    End Function

#End Region

#End Region

End Class
