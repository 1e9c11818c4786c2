' Reads a load profile from the device for a date range the user picks, and shows it in a grid.
' ExecuteCommand gets the range and block-size choice from a RangePickerHandler dialog and sends a
' ReadProfile command. The reply is kept as an XPathDocument in m_oXml by ReadValues.
' UpdatePostCommDlgValues then walks that reply: MaskDlmsId elements replace DeviceInfos, and each
' MyValue element is split into P.01 blocks by ParseData, expanded into timestamped rows, filtered
' by the range parsed in ExecuteCommand, and bound to a child form. Both steps share the date
' fields, so ExecuteCommand must set them before the display step runs.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.DataSet
Imports System.Xml
Imports System.Xml.XPath
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common

Public Class GuiCmdIECReadProfile
    Inherits GuiCmdBase

    ''' <summary>
    ''' These are the range bounds as returned by the picker. An empty string means that bound is
    ''' not sent, and filtering happens only when both are set.
    ''' </summary>
    Private m_sFromDate As String = ""
    Private m_sToDate As String = ""
    ''' <summary>
    ''' These are the parsed forms of the range strings and are used only for filtering. They stay
    ''' Date.MinValue, or keep an earlier run's value, when the strings are empty or fail to parse.
    ''' </summary>
    Private m_FromDateTime As Date = Date.MinValue
    Private m_ToDateTime As Date = Date.MinValue
    ''' <summary>
    ''' stores the RawData String, normally this should not be saved to the DB, 
    ''' but some components may hide it
    ''' </summary>
    ''' <remarks></remarks>
    Private m_oXml As XPathDocument = Nothing

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub 'New


    ''' <summary>
    ''' Nothing is sent unless the picker closes with OK; cancelling leaves existing child windows
    ''' open.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        Dim aCmds As Collections.Specialized.NameValueCollection = Nothing
        Dim RangePickerHandler As RangePickerHandler
        Dim BlockSize As String = ""
        Dim WithBlockSize As Boolean = False

        RangePickerHandler = New RangePickerHandler(Me)
        RangePickerHandler.ShowDialog(MAP110Client)

        If RangePickerHandler.DialogResult = DialogResult.OK Then
            CloseChildren()

            Me.m_sFromDate = RangePickerHandler.GetFromDateAsProfileDateStr
            Me.m_sToDate = RangePickerHandler.GetToDateAsProfileDateStr

            BlockSize = RangePickerHandler.GetBlockSize
            WithBlockSize = RangePickerHandler.WithBlockSize

            aCmds = New Collections.Specialized.NameValueCollection
            ' Only non-empty bounds are added as parameters. blocksize is added only when the
            ' picker enables it, while withblocksize is always sent as 1 or 0.
            If (Me.m_sFromDate <> String.Empty) Then aCmds.Add("from", Me.m_sFromDate)
            If (Me.m_sToDate <> String.Empty) Then aCmds.Add("to", Me.m_sToDate)
            If WithBlockSize Then
                aCmds.Add("withblocksize", "1")
                aCmds.Add("blocksize", BlockSize)
            Else
                aCmds.Add("withblocksize", "0")
            End If
            SetXmlCommand(CommandName, CmdDataSet.CmdTypes.ReadProfile, Nothing, aCmds)
            ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)

            Try
                ' The first two characters of each profile date string are dropped before parsing
                ' with the device calendar. Any parse exception is swallowed, so filtering then
                ' compares against whatever the Date fields already held.
                If (Me.m_sFromDate <> String.Empty) Then Me.m_FromDateTime = MapDateTime.s_GetIecDateTime(Me.m_sFromDate.Substring(2, Me.m_sFromDate.Length - 2), DeviceInfos.Calendar)
                If (Me.m_sToDate <> String.Empty) Then Me.m_ToDateTime = MapDateTime.s_GetIecDateTime(Me.m_sToDate.Substring(2, Me.m_sToDate.Length - 2), DeviceInfos.Calendar)
            Catch ex As Exception
                'ok
            End Try

            MAP110Client.Update()
            ' The wait-cursor object is disposed when the Using block ends, including when an
            ' exception is thrown.
            Using New General.Client.GUILayer.Windows.ActiveFormWaitCursor(Nothing)
                Me.UpdatePostCommDlgValues()
            End Using
        End If
    End Sub ' ExecuteCommand


    ' ReadValues
    Protected Overrides Sub ReadValues(ByRef rReader As System.Xml.XmlTextReader)
        ' Advances the reader one node before the XPathDocument loads the rest, and keeps the
        ' document for UpdatePostCommDlgValues.
        rReader.Read()
        'save this to the baseclass
        m_oXml = New XPathDocument(rReader)
    End Sub


    ''' <summary>
    ''' reads the profile values of the IEC command
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdatePostCommDlgValues()
        ' Despite their names, xDataSet ("Header") owns xTable, which holds the column header rows
        ' passed to BuildHeader. xData ("Data") owns xHeaderTable, which receives the profile rows
        ' and becomes the grid's data source.
        Dim xDataSet As New DataSet("Header")
        Dim xData As New DataSet("Data")
        Dim xTable As DataTable = Nothing
        Dim xHeaderTable As DataTable = Nothing
        Dim Lines As New Collection
        Dim TimeStampLines As New Collection
        Dim str As String = ""

        xDataSet.Tables.Add("t")
        xTable = xDataSet.Tables(0)
        xData.Tables.Add("t")
        xHeaderTable = xData.Tables(0)

        ' The range text is shown only when both bounds are set; a single bound is still reported
        ' as all.
        If Me.m_sFromDate <> String.Empty And Me.m_sToDate <> String.Empty Then
            str = MessageCenter.GetMessage("IDS_FROM") & ": " & m_sFromDate & " " & MessageCenter.GetMessage("IDS_TO") & ": " & m_sToDate
        Else
            str = MessageCenter.GetMessage("IDS_ALL")
        End If
        ' A non-empty error from the communication step skips all parsing and replaces
        ' CommandMessage with the translated error text.
        If 0 < Me.CommandErrorMessage.Length Then
            'ErrorHandling
            CommandMessage = TranslationManager.GetCommandText(CommandName, CommandType, "ErrorText", "IECErrorMessage", Nothing)
        Else
            Dim xNavigator As XPathNavigator
            Dim aResult As String
            Dim aIndex As Integer
            Dim bufferIndex As Integer
            Dim tmp As Collection
            Dim indexLast As Integer
            Dim XRow() As DataRow
            Dim smyTableRow As DataRow
            'find all Mask MbusId mapping
            xNavigator = m_oXml.CreateNavigator
            xNavigator.MoveToFirstChild() 'first work on the root element
            ' Steps through the root element's children in order, so a MaskDlmsId element replaces
            ' DeviceInfos before any later MyValue element is parsed with it.
            Do
                If xNavigator.Name = "MaskDlmsId" Then
                    ' Only the first constructor argument changes; the other device properties are
                    ' copied from the current DeviceInfos.
                    DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation(xNavigator.Value, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts)
                ElseIf xNavigator.Name = "MyValue" Then
                    ' Each MyValue element starts from fresh line and table objects, so its grid
                    ' shows only its own blocks.
                    Lines = New Collection
                    xDataSet = New DataSet("Header")
                    xData = New DataSet("Data")
                    xDataSet.Tables.Add("t")
                    xTable = xDataSet.Tables(0)
                    xData.Tables.Add("t")
                    xHeaderTable = xData.Tables(0)
                    aResult = xNavigator.Value
                    ' With line breaks removed, block boundaries depend only on the P.01 markers.
                    aResult = aResult.Replace(ChrW(10), "")
                    aResult = aResult.Replace(ChrW(13), "")

                    ' first split all lines

                    bufferIndex = aResult.IndexOf("P.01")

                    ' Each pass removes the marker at bufferIndex, then parses the text up to the
                    ' next marker as one block and removes it, so bufferIndex keeps pointing at a
                    ' marker. Example: "XP.01(a)(b)P.01(c)" yields blocks a,b and then c. The last
                    ' block is parsed from the whole remaining string, but a prefix such as X has
                    ' no "(" before it and is dropped by ParseData.
                    Do While bufferIndex >= 0
                        aResult = aResult.Remove(bufferIndex, 4)
                        indexLast = aResult.IndexOf("P.01")
                        If indexLast < 0 Then
                            Lines.Add(ParseData(aResult, 0))
                        Else
                            Lines.Add(ParseData(aResult.Substring(bufferIndex, indexLast - bufferIndex), 0))
                            aResult = aResult.Remove(bufferIndex, indexLast - bufferIndex)
                        End If
                        bufferIndex = aResult.IndexOf("P.01")
                    Loop
                    ' first line and last rows
                    If Lines.Count <> 0 Then
                        ' Field 4 of the first block is the channel count, and it fixes the layout
                        ' for every block. Both tables get 2 + channels columns named c1 onward:
                        ' timestamp, status, then one per channel.
                        Dim aChannels As Integer = CInt(CType(Lines(1), Collection)(4))
                        For aIndex = 1 To 2 + aChannels Step 1
                            xTable.Columns.Add("c" & aIndex).ColumnMapping = MappingType.Attribute
                            xHeaderTable.Columns.Add("c" & aIndex).ColumnMapping = MappingType.Attribute
                        Next
                        ' The four header rows are added to xTable first; the channel entries
                        ' written below go into the same row objects and still show up in the
                        ' table.
                        ReDim XRow(3)
                        smyTableRow = Nothing
                        For aIndex = 0 To 3 Step 1
                            XRow(aIndex) = xTable.NewRow
                        Next
                        ' Header
                        XRow(0)(0) = "TIME_STAMP"
                        XRow(0)(1) = "PROFILE_STATUS"
                        '  lines
                        XRow(1)(0) = ""
                        XRow(1)(1) = ""
                        'Data
                        XRow(2)(0) = ""
                        XRow(2)(1) = ""
                        XRow(3)(1) = "18"
                        For aIndex = 2 To 2 + aChannels - 1 Step 1
                            XRow(2)(aIndex) = ""
                        Next
                        For aIndex = 0 To 3 Step 1
                            xTable.Rows.Add(XRow(aIndex))
                        Next
                        If 0 < aChannels Then
                            Dim iCount As Integer = 0
                            tmp = CType(Lines(1), Collection)
                            ' Fields 5 onward hold one pair per channel. The first value of each
                            ' pair goes to header row 0 and the second to row 1, at column channel
                            ' index + 2. Example with 2 channels: fields 5, 6, 7, 8 land in row0
                            ' col2, row1 col2, row0 col3, row1 col3.
                            For aIndex = 5 To 5 + 2 * aChannels - 1 Step 1
                                iCount = iCount Mod 2
                                XRow(iCount)((aIndex - 5 - iCount) \ 2 + 2) = tmp(aIndex)
                                iCount += 1
                            Next
                            ' Data
                            iCount = 0
                            Dim ChannelCount As Integer = 0
                            Dim timestamp As DateTime = Nothing
                            Dim add As Boolean = True
                            Dim CheckedDate As DateTime

                            ' Each block rewrites header row 2, column 0 with its field 3 minus
                            ' leading zeros, so the last block's value is what is shown.
                            For Each tmp In Lines
                                iCount = 0
                                ChannelCount = 0
                                If iCount = 0 Then
                                    ' first column
                                    ' is a header
                                    Dim myc As String = CType(tmp(3), String)
                                    myc = myc.TrimStart("0"c)
                                    xTable.Rows(2)(0) = myc
                                End If
                                add = True
                                ' Values follow the channel pairs, and every aChannels values form
                                ' one row. The row's timestamp is the block start plus field 3
                                ' minutes times the row's position. Example: field 3 = "15" with 2
                                ' channels and values v1..v4 gives a row at the start time holding
                                ' v1,v2 and one 15 minutes later holding v3,v4.
                                For aIndex = 5 + 2 * aChannels To tmp.Count Step 1
                                    iCount = iCount Mod aChannels
                                    ' new timestamp
                                    ' add to table
                                    If iCount = 0 Then
                                        ChannelCount += 1
                                        smyTableRow = xHeaderTable.NewRow
                                        ' Field 1 loses its first character before it is parsed
                                        ' with the device calendar.
                                        timestamp = MapDateTime.s_GetIecDateTime(CStr(tmp.Item(1)).Substring(1, CStr(tmp.Item(1)).Length - 1), DeviceInfos.Calendar)
                                        timestamp = timestamp.AddMinutes((ChannelCount - 1) * CType(tmp.Item(3), Integer))
                                        'Check if date between Fromdate and ToDate if FromDate and ToDate not empty
                                        'Save Timestamp type Date to compare
                                        If Me.m_sFromDate <> String.Empty And Me.m_sToDate <> String.Empty Then
                                            CheckedDate = timestamp
                                            If DateTime.Compare(CheckedDate, Me.m_FromDateTime) < 0 Or DateTime.Compare(CheckedDate, Me.m_ToDateTime) > 0 Then
                                                'Wert nicht uebernehmen
                                                add = False
                                            Else
                                                add = True
                                            End If
                                        End If
                                        smyTableRow.Item(0) = MapDateTime.s_GetFormatedProfileDateTime(timestamp, timestamp, DeviceInfos.Calendar)
                                        smyTableRow.Item(1) = tmp(2)
                                    End If

                                    ' current Value
                                    smyTableRow.Item(2 + iCount) = tmp(aIndex)
                                    iCount += 1
                                    ' A row is added only once its last channel value is set, so a
                                    ' trailing incomplete group of values is dropped.
                                    If iCount Mod aChannels = 0 And add = True Then
                                        xHeaderTable.Rows.Add(smyTableRow)
                                    End If
                                Next
                            Next
                        Else ' Ueberschriftsinformation aber kein Werte im Lileinformationsabschnitt
                            ' With no channels, each block gives one row holding only its start
                            ' time and status, filtered by the same inclusive range.
                            Dim add As Boolean = True
                            Dim CheckedDate As DateTime
                            Dim myCount As String = ""

                            For Each tmp In Lines
                                'Check if date between Fromdate and ToDate if FromDate and ToDate not empty
                                'Save Timestamp type Date to compare
                                myCount = CType(tmp(3), String)
                                myCount = myCount.TrimStart("0"c)
                                xTable.Rows(2)(0) = myCount
                                smyTableRow = xHeaderTable.NewRow
                                add = True
                                CheckedDate = MapDateTime.s_GetIecDateTime(CStr(tmp.Item(1)).Substring(1, CStr(tmp.Item(1)).Length - 1), DeviceInfos.Calendar)
                                If Me.m_sFromDate <> "" And Me.m_sToDate <> "" Then
                                    If DateTime.Compare(CheckedDate, Me.m_FromDateTime) < 0 Or DateTime.Compare(CheckedDate, Me.m_ToDateTime) > 0 Then
                                        'WErt nicht uebernehmen
                                        add = False
                                    Else
                                        add = True
                                    End If
                                End If
                                smyTableRow(0) = MapDateTime.s_GetFormatedProfileDateTime(CheckedDate, CheckedDate, DeviceInfos.Calendar)
                                smyTableRow(1) = tmp(2)

                                If add = True Then
                                    xHeaderTable.Rows.Add(smyTableRow)
                                End If

                            Next

                        End If 'If 0 < aChannels then 
                    End If 'if Lines notempty

                    ' A child form is created for each MyValue element that has at least one row,
                    ' and NewChild ends up referencing the last one.
                    If xHeaderTable.Rows.Count > 0 Then
                        'dump data to frmChild DataGrid
                        Dim frmChild As New frmChild(CType(MAP110Client.Session, dMAPClientSession), MAP110Client.objTranslation)
                        NewChild = frmChild
                        Call frmChild.SetFromToDate(Me.m_sFromDate, Me.m_sToDate)
                        frmChild.TopLevel = False
                        frmChild.Parent = MAP110Client.pnlCmdResult
                        frmChild.DataGrid1.AccessibleName = CommandName

                        ' The profile rows become the grid source, and the four-row header set
                        ' builds the column headers.
                        frmChild.DataGrid1.DataSource = xData.Tables(0)
                        frmChild.DataGrid1.BuildHeader(MAP110Client.objTranslation, xDataSet, "", "", Nothing)
                    Else
                        str = str & ChrW(13) & ChrW(10) & MessageCenter.GetMessage("IDS_NoData")
                    End If
                    ' Each MyValue element appends its range text after a tab, so several elements
                    ' produce several entries.
                    CommandMessage = CommandMessage & ChrW(9) & str
                End If
            Loop While xNavigator.MoveToNext

        End If
    End Sub 'UpdateCommDlgValues

    ''' <summary>
    ''' Splits a block on "(" and keeps each piece after the first, with ")" trimmed from both ends,
    ''' giving a 1-based Collection of fields. Example: "(A)(15)(3)" gives A, 15, 3; any text before
    ''' the first "(" is discarded.
    ''' </summary>
    Private Function ParseData(ByVal data As String, ByVal isHeader As Integer) As Collection
        Dim ret As New Collection
        Dim lines() As String
        Dim i As Integer
        Dim valuestring As String = ""

        lines = data.Split("("c)
        For i = 1 To lines.Length - 1 Step 1
            lines(i).Trim()
            valuestring = lines(i).Trim(")"c)

            ret.Add(valuestring)
        Next
        ParseData = ret
    End Function

End Class ' GuiCmdIECRead
