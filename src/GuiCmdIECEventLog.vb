' Reads an IEC event log from the device over a date range picked by the user and shows it as a
' grid. ExecuteCommand collects the range and block-size options, sends the command through a
' threaded open-and-close session, and parses the range strings back into dates for filtering.
' ReadValues stores the response as an XPath document, which UpdatePostCommDlgValues then walks.
' P.98 records in each MyValue node are split into bracketed fields; the first record supplies the
' column headers, and each record's value groups become grid rows within the range. The fields
' carry the range between these steps, so ExecuteCommand sets them before the response is parsed.
Option Explicit On
Imports System.Collections.Specialized
Imports System.Xml.XPath
Imports NORLANIA.dMAP110.Common
Imports System.Data
Imports NORLANIA.dMAP110.Client.Common
Imports NORLANIA.General.Client.GUILayer.General
Imports NORLANIA.General.Client.GUILayer.dMAP110
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

Imports D = System.Diagnostics.Trace


Public Class GuiCmdIECEventLog
    Inherits GuiCmdBase

#Region "Private Members"
    ''' <summary>
    ''' Range strings as returned by the picker; empty means unbounded and controls both the request
    ''' parameters and the output label.
    ''' </summary>
    Private m_sFromDate As String = ""
    Private m_sToDate As String = ""
    ''' <summary>
    ''' Parsed forms of the range strings, used only for row filtering; they keep their default
    ''' value when parsing fails.
    ''' </summary>
    Private m_FromDateTime As Date = Nothing
    Private m_ToDateTime As Date = Nothing

    ''' <summary>
    ''' Response document filled by ReadValues and read by UpdatePostCommDlgValues.
    ''' </summary>
    Private m_oXml As XPathDocument = Nothing
#End Region

#Region "Constructors"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub
#End Region

#Region "Execute Command"
    ''' <summary>
    ''' Nothing is sent when the picker is cancelled. From and to parameters are added only when
    ''' set, and blocksize only together with withblocksize=1.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        Dim oNvcParameterList As NameValueCollection = Nothing
        Dim rDialog As RangePickerHandler = New RangePickerHandler(Me)

        Dim sBlockSize As String = ""
        Dim bWithBlockSize As Boolean = False

        rDialog.ShowDialog(MAP110Client)

        If rDialog.DialogResult() = System.Windows.Forms.DialogResult.OK Then
            CloseChildren()
            m_sFromDate = rDialog.GetFromDateAsProfileDateStr()
            m_sToDate = rDialog.GetToDateAsProfileDateStr()
            sBlockSize = rDialog.GetBlockSize()
            bWithBlockSize = rDialog.WithBlockSize()

            oNvcParameterList = New NameValueCollection()

            If m_sFromDate <> String.Empty Then
                oNvcParameterList.Add("from", m_sFromDate)
            End If

            If m_sToDate <> String.Empty Then
                oNvcParameterList.Add("to", m_sToDate)
            End If

            If (bWithBlockSize) Then
                oNvcParameterList.Add("withblocksize", "1")
                oNvcParameterList.Add("blocksize", sBlockSize)
            Else
                oNvcParameterList.Add("withblocksize", "0")
            End If

            SetXmlCommand(Me.CommandName, CmdDataSet.CmdTypes.Misc, Nothing, oNvcParameterList)
            ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)

            ' Set local date time values
            Try
                If m_sFromDate <> String.Empty Then
                    ' The first two characters of the profile date string are skipped before IEC
                    ' parsing with the device calendar. Any parse error is swallowed, leaving the
                    ' date at its default for the filter comparison.
                    m_FromDateTime = MapDateTime.s_GetIecDateTime(m_sFromDate.Substring(2, m_sFromDate.Length - 2), DeviceInfos.Calendar)
                End If

                If m_sToDate <> String.Empty Then
                    m_ToDateTime = MapDateTime.s_GetIecDateTime(m_sToDate.Substring(2, m_sToDate.Length - 2), DeviceInfos.Calendar)
                End If
            Catch ex As Exception
            End Try

            ' Repaints the main window before the grid is built under a wait cursor.
            MAP110Client.Update()

            Using oCursor As New ActiveFormWaitCursor(Nothing)
                UpdatePostCommDlgValues()
            End Using
        End If
    End Sub

    Protected Overrides Sub ReadValues(ByRef rReader As System.Xml.XmlTextReader)
        ' Advances the reader once before the XPath document is loaded from it.
        rReader.Read()
        m_oXml = New System.Xml.XPath.XPathDocument(rReader)
    End Sub

    Private Sub UpdatePostCommDlgValues()
        Dim oHDS As New DataSet("Header")
        Dim oDS As New DataSet("Data")
        Dim oHDT As System.Data.DataTable = Nothing
        Dim oDT As System.Data.DataTable = Nothing
        Dim oErrorCodes As New Collection
        Dim oLineSeperator As New Collection
        Dim sDateOutput As String = ""

        oHDS.Tables.Add("t")
        oHDT = oHDS.Tables(0)

        oDS.Tables.Add("t")
        oDT = oDS.Tables(0)

        ' The label shows From/To only when both bounds are set; a single bound shows as All even
        ' though it was sent.
        If m_sFromDate <> String.Empty And m_sToDate <> String.Empty Then
            sDateOutput = MessageCenter.GetMessage("IDS_FROM") & ": " & m_sFromDate & " " & _
                          MessageCenter.GetMessage("IDS_TO") & ": " & m_sToDate
        Else
            sDateOutput = MessageCenter.GetMessage("IDS_ALL")
        End If

        ' With a device error no grid is built; the message becomes the translated IECErrorMessage
        ' text.
        If CommandErrorMessage.Length > 0 Then
            CommandMessage = TranslationManager.GetCommandText(CommandName, CommandType, "ErrorText", "IECErrorMessage", Nothing)
            Exit Sub
        End If

        ' Parse xml
        Dim n As XPathNavigator = m_oXml.CreateNavigator()
        n.MoveToFirstChild()

        Do
            If n.Name = "MaskDlmsId" Then
                ' Only the DLMS id changes; the other device fields are copied from the current
                ' DeviceInfos.
                DeviceInfos = New DeviceInformation(n.Value, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts)
            ElseIf n.Name = "MyValue" Then
                ' Collections and data sets are rebuilt per MyValue node, so each such node yields
                ' its own grid and label.
                oErrorCodes = New Collection
                oHDS = New DataSet("Header")
                oDS = New DataSet("Data")
                oHDS.Tables.Add("t")
                oHDT = oHDS.Tables(0)
                oDS.Tables.Add("t")
                oDT = oDS.Tables(0)
                Dim dataPart As String = n.Value
                dataPart = dataPart.Replace(Chr(10), "")
                dataPart = dataPart.Replace(Chr(13), "")

                ' Splits the text into P.98 records. Removing a marker and then the record behind
                ' it leaves the next marker at startPos. Example: P.98(A)(B)P.98(C) gives records
                ' (A)(B) and then (C).
                Dim startPos As Integer = dataPart.IndexOf("P.98")

                While startPos >= 0
                    dataPart = dataPart.Remove(startPos, 4)
                    Dim endPos As Integer = dataPart.IndexOf("P.98")

                    If endPos < 0 Then
                        oErrorCodes.Add(ParseData(dataPart, 0), Nothing, Nothing, Nothing)
                    Else
                        oErrorCodes.Add(ParseData(dataPart.Substring(startPos, endPos - startPos), 0), Nothing, Nothing, Nothing)
                        dataPart = dataPart.Remove(startPos, endPos - startPos)
                    End If

                    startPos = dataPart.IndexOf("P.98")
                End While

                If oErrorCodes.Count <> 0 Then
                    ' The first record doubles as header: item 4 is the number of value columns
                    ' per group, and at least five items are required.
                    Dim headerString As Collection = CType(oErrorCodes(1), Collection)

                    If Not IsNothing(headerString) AndAlso headerString.Count > 4 Then
                        Try
                            Dim iLeadingColumnCount As Integer = CType(headerString(4), Integer)
                            ' Two leading columns, time stamp and status, plus one per value
                            ' column.
                            Dim iMaxElement As Integer = 2 + iLeadingColumnCount

                            For i As Integer = 1 To iMaxElement
                                oHDT.Columns.Add("c" & i).ColumnMapping = MappingType.Attribute
                                oDT.Columns.Add("c" & i).ColumnMapping = MappingType.Attribute
                            Next

                            Dim row() As DataRow = New DataRow(3) {}
                            Dim tmpRow As DataRow = Nothing

                            For i As Integer = 0 To 3
                                row(i) = oHDT.NewRow
                            Next

                            ' Header row 0 names the fixed columns and row 3 holds 2 in column 1;
                            ' rows 1 and 2 start empty.
                            row(0)(0) = "TIME_STAMP"
                            row(0)(1) = "PROFILE_STATUS"
                            row(1)(0) = ""
                            row(1)(1) = ""
                            row(2)(0) = ""
                            row(2)(1) = ""
                            row(3)(1) = "2"

                            For i As Integer = 2 To 2 + iLeadingColumnCount - 1
                                row(2)(i) = ""
                            Next

                            For i As Integer = 0 To 3
                                oHDT.Rows.Add(row(i))
                            Next

                            Dim impArray As Collection = CType(oErrorCodes(1), Collection)

                            Dim y As Integer = 0

                            ' Items from 5 on alternate between header rows 0 and 1 for each value
                            ' column. Example with 2 columns: items 5 and 7 go to row 0, columns 2
                            ' and 3; items 6 and 8 go to row 1, columns 2 and 3.
                            For i As Integer = 5 To 4 + 2 * iLeadingColumnCount
                                y = y Mod 2
                                row(y)((i - 5 - y) \ 2 + 2) = impArray(i)
                                y += 1
                            Next

                            y = 0
                            Dim z As Integer = 0
                            Dim actDateTime As Date = Nothing
                            Dim dateFilterOK As Boolean = True

                            ' Every record, the header record included, contributes data rows.
                            For Each impArray In oErrorCodes
                                y = 0
                                z = 0
                                dateFilterOK = True

                                ' Values after the header pairs are cut into groups of
                                ' iLeadingColumnCount. Each group becomes one row sharing the
                                ' record's time stamp (item 1 without its first character) and
                                ' status (item 2). Example with 2 columns and 12 items: items 9–10
                                ' and 11–12 form two rows. A trailing incomplete group is never
                                ' added.
                                For i As Integer = 5 + 2 * iLeadingColumnCount To impArray.Count
                                    y = y Mod iLeadingColumnCount

                                    If y = 0 Then
                                        z += 1
                                        tmpRow = oDT.NewRow
                                        actDateTime = MapDateTime.s_GetIecDateTime(CStr(impArray(1)).Substring(1, CStr(impArray(1)).Length - 1), DeviceInfos.Calendar)

                                        ' Filtering applies only when both bounds are given; rows
                                        ' outside the inclusive range are dropped.
                                        If m_sFromDate <> String.Empty And m_sToDate <> String.Empty Then
                                            If actDateTime < m_FromDateTime Or actDateTime > m_ToDateTime Then
                                                dateFilterOK = False
                                            Else
                                                dateFilterOK = True
                                            End If
                                        End If

                                        tmpRow(0) = MapDateTime.s_GetFormatedProfileDateTime(actDateTime, actDateTime, DeviceInfos.Calendar)
                                        tmpRow(1) = impArray(2)
                                    End If

                                    tmpRow(y + 2) = impArray(i)
                                    y += 1

                                    If y Mod iLeadingColumnCount = 0 And dateFilterOK Then
                                        oDT.Rows.Add(tmpRow)
                                    End If
                                Next
                            Next
                        Catch ex As Exception
                            ' Parse errors are only traced; rows already added are still shown.
                            D.WriteLine("ERROR: GuiCmdIECEventLog.UpdatePostCommDlgValues : " & ex.Message)
                        End Try
                    End If
                End If

                If oDT.Rows.Count > 0 Then
                    ' The grid form is embedded in the result panel rather than shown as its own
                    ' window, and is registered as NewChild.
                    Dim oChildFrm As frmChild = New frmChild(MAP110Client.Session, MAP110Client.objTranslation)
                    NewChild = oChildFrm

                    oChildFrm.SetFromToDate(m_sFromDate, m_sToDate)

                    oChildFrm.TopLevel = False
                    oChildFrm.Parent = MAP110Client.pnlCmdResult
                    oChildFrm.DataGrid1.AccessibleName = CommandName
                    oChildFrm.DataGrid1.DataSource = oDS.Tables(0)
                    oChildFrm.DataGrid1.BuildHeader(MAP110Client.objTranslation, oHDS, "", "", Nothing)
                Else
                    sDateOutput = sDateOutput & vbNewLine & MessageCenter.GetMessage("IDS_NoData")
                End If
                CommandMessage &= vbTab & sDateOutput
            End If
        Loop Until Not n.MoveToNext
    End Sub

    ''' <summary>
    ''' Splits on '(' and drops the text before the first one; the remaining pieces lose their
    ''' trailing ')'. Example: (A)(B) gives a 1-based collection A, B.
    ''' </summary>
    Private Function ParseData(ByVal data As String, ByVal isHeader As Integer) As Collection
        Dim elements() As String
        Dim myCollection As New Collection
        Dim insertElement As String = ""

        elements = data.Split(CType("(", Char))

        For i As Integer = 1 To elements.Length - 1
            elements(i).Trim()
            insertElement = elements(i).Trim(")")
            myCollection.Add(insertElement, Nothing, Nothing, Nothing)
        Next

        Return myCollection
    End Function

#End Region

End Class
