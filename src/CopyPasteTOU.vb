' Copies DAY, SEASON or SPECIAL_DAY rows of a TOUData set to the clipboard as XML text, checks
' whether the clipboard holds such text, and pastes it back over the matching target rows. Copy
' selects rows by active/passive type, and for DAY also by day table number. It clones them into a
' fresh typed table inside a DataSet named after the table, and writes that DataSet as XML.
' s_ClipboardHasTable tests the root tag and parses the text. Paste reads the XML back, removes
' target rows of the same scope and adds the clipboard rows. The methods share no state, only this
' text format on the clipboard.
Imports System.Diagnostics
Imports NORLANIA.MAP.Common

Public Class CopyPasteTOU

    ''' <summary>
    ''' A table name that matches none of the three branches leaves DS empty, so only its root
    ''' element goes to the clipboard.
    ''' </summary>
    Public Shared Sub s_CopyTableToClipboard(ByVal CopyFromDS As TOUData, ByVal TableName As String, ByVal AType As TOUGlobal.TOUTypes, ByVal DayTableNumber As Integer)

        Dim DS As DataSet = Nothing
        Dim sw As IO.TextWriter = Nothing

        Dim copyTableRows() As DataRow
        'Given the table name passed in as a parameter, fill a temp table with
        'rows from the corresponding data table
        Dim copyTable As DataTable = Nothing
        Dim copyRow As DataRow = Nothing
        Dim xtw As Xml.XmlTextWriter = Nothing


        Try

            ' The DataSet is named after the table so the XML root element is that name, which is
            ' what s_ClipboardHasTable looks for at the start and end of the text.
            DS = New DataSet(TableName)

            'Get the proper table.
            If TableName = CopyFromDS.DAY.TableName Then

                ' Builds a filter such as "<ActivePassive column> = '<type name in upper case>'
                ' and <Number column> = '3'" for DayTableNumber 3. Number is compared as quoted
                ' text, so DataTable.Select converts it to the column's type.
                copyTableRows = CopyFromDS.DAY.Select(CopyFromDS.DAY.ActivePassiveColumn.ColumnName & " = '" & AType.ToString.ToUpper(Globalization.CultureInfo.InvariantCulture) & _
                                    "' and " & CopyFromDS.DAY.NumberColumn.ColumnName & " = '" & String.Format(DayTableNumber) & "'")
                ' A new typed table is used because the selected rows still belong to CopyFromDS
                ' and cannot be added to a second table.
                copyTable = New TOUData.DAYDataTable

                'Copy the DAY DAYS  to a temporary table.
                For DayCount As Integer = 0 To copyTableRows.Length - 1

                    copyRow = copyTable.NewRow()
                    ' Values are copied by position, which relies on the new typed table having
                    ' the same column order as the source table.
                    For column As Integer = 0 To copyTable.Columns.Count - 1
                        If copyTableRows(DayCount) IsNot DBNull.Value Then
                            copyRow(column) = copyTableRows(DayCount)(column)
                        End If
                    Next
                    copyTable.Rows.Add(copyRow)
                Next
                DS.Tables.Add(copyTable)

            ElseIf TableName = CopyFromDS.SEASON.TableName Then
                'Season Calendar
                copyTableRows = CopyFromDS.SEASON.Select((CopyFromDS.SEASON.ActivePassiveColumn.ColumnName & " = '" & AType.ToString.ToUpper(Globalization.CultureInfo.InvariantCulture) & "'"))

                ' Only the active/passive type filters SEASON rows; the day table number is not
                ' used here.
                copyTable = New TOUData.SEASONDataTable

                'Copy the SEASON DAYS  to a temporary table.
                For scCount As Integer = 0 To copyTableRows.Length - 1

                    copyRow = copyTable.NewRow()
                    For column As Integer = 0 To copyTable.Columns.Count - 1
                        If copyTableRows(scCount) IsNot DBNull.Value Then
                            copyRow(column) = copyTableRows(scCount)(column)
                        End If
                    Next
                    copyTable.Rows.Add(copyRow)
                Next
                DS.Tables.Add(copyTable)

                'Special Calendar
            ElseIf TableName = CopyFromDS.SPECIAL_DAY.TableName Then

                ' SPECIAL_DAY rows are copied with no filter, whatever the type and number.
                copyTableRows = CopyFromDS.SPECIAL_DAY.Select()
                copyTable = New TOUData.SPECIAL_DAYDataTable

                'Copy the SPECIAL DAYS  to a temporary table.
                For SpecialCount As Integer = 0 To copyTableRows.Length - 1

                    copyRow = copyTable.NewRow()
                    For column As Integer = 0 To copyTable.Columns.Count - 1
                        If copyTableRows(SpecialCount) IsNot DBNull.Value Then
                            copyRow(column) = copyTableRows(SpecialCount)(column)
                        End If
                    Next
                    copyTable.Rows.Add(copyRow)
                Next
                DS.Tables.Add(copyTable)
            End If


            sw = New System.IO.StringWriter()
            xtw = New Xml.XmlTextWriter(sw)

            ' The writer must be closed before the StringWriter is read, so that everything
            ' written is flushed into the string.
            DS.WriteXml(xtw)
            xtw.Close()

            'Put the XML and schema onto the clipboard.
            Clipboard.SetDataObject(DirectCast(sw, IO.StringWriter).GetStringBuilder.ToString())

        Catch ex As Exception
            ' Errors are traced and shown, so the user knows that the copy failed.
            Trace.WriteLine("Exception in CopyPasteTOU.copyTableToClipboard()")
            Trace.WriteLine(ex.Message)
            NORLANIA.MAP.Client.GUILayer.Windows.MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the matching target rows with the clipboard rows. Any exception is traced and shown,
    ''' and the rows already removed or added stay as they are.
    ''' </summary>
    Public Shared Sub s_PasteTableFromClipboard(ByVal PasteToDS As TOUData, ByVal TableName As String, ByVal AType As TOUGlobal.TOUTypes, ByVal DayTableNumber As Integer)

        Dim sr As IO.TextReader = Nothing
        Try

            ' A clipboard that holds no text makes the paste do nothing, with no message.
            Dim iData As IDataObject = Clipboard.GetDataObject()

            'make sure the type of data on the clipboard is text
            If iData.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
                'create a stream reader to read the XML with the schema from the clipboard
                sr = New IO.StringReader(iData.GetData(DataFormats.Text))
                'Given the table name passed in as a parameter, merge data from the clipboard
                'with the corresponding data table in the DataSet
                Dim newDs As DataSet
                Dim copiedTable As DataTable

                'Check DAY days
                If TableName = PasteToDS.DAY.TableName Then

                    'Remove the current DAY days for the active day.
                    newDs = New DataSet("PasteToDS.DAY.TableName")
                    ' ReadXml with no schema in the text infers one, so the inferred columns carry
                    ' text values that the typed target columns convert on assignment.
                    newDs.ReadXml(sr)
                    ' Walks backwards because RemoveAt takes the row out of the collection at
                    ' once, and a forward loop would skip the row that moves into the freed index.
                    For years As Integer = PasteToDS.DAY.Rows.Count - 1 To 0 Step -1
                        If CStr(PasteToDS.DAY.Rows(years).Item(PasteToDS.DAY.ActivePassiveColumn.ColumnName)) = AType.ToString.ToUpper(Globalization.CultureInfo.InvariantCulture) And _
                            CInt(PasteToDS.DAY.Rows(years).Item(PasteToDS.DAY.NumberColumn.ColumnName)) = DayTableNumber Then
                            PasteToDS.DAY.Rows.RemoveAt(years)
                        End If

                    Next

                 ' The old rows are already gone at this point. If the XML yields no DAY table,
                 ' for example after copying zero rows, the paste leaves that scope empty.
                 copiedTable = newDs.Tables(PasteToDS.DAY.TableName)
                    If Not IsNothing(copiedTable) Then
                        For Each destRow As DataRow In copiedTable.Rows
                            Dim newrow As TOUData.DAYRow = CType(PasteToDS.DAY.NewRow, TOUData.DAYRow)

                            'add to newrow

                            For ccCount As Integer = 0 To copiedTable.Columns.Count - 1
                                If destRow IsNot DBNull.Value Then

                                    ' Matches columns by name, so a clipboard column that the
                                    ' target lacks raises an exception, which the Catch shows.
                                    ' Target columns missing from the clipboard keep the defaults
                                    ' from NewRow.
                                    newrow(copiedTable.Columns(ccCount).ColumnName) = destRow(ccCount)

                                End If
                            Next

                            ' Type and number are overwritten with the paste target's values, so
                            ' rows copied from one day table or type can be pasted into another.
                            newrow.ActivePassive = AType.ToString.ToUpper(Globalization.CultureInfo.InvariantCulture)
                            newrow.Number = DayTableNumber

                            PasteToDS.DAY.Rows.Add(newrow)

                        Next

                    End If
                    'Check SEASON Calander
                ElseIf TableName = PasteToDS.SEASON.TableName Then

                    'Remove the current SEASON days for the active day.
                    newDs = New DataSet("PasteToDS.SEASON.TableName")
                    newDs.ReadXml(sr)
                    For years As Integer = PasteToDS.SEASON.Rows.Count - 1 To 0 Step -1
                        ' SEASON rows are removed by type alone, matching the copy filter.
                        If CStr(PasteToDS.SEASON.Rows(years).Item(PasteToDS.SEASON.ActivePassiveColumn.ColumnName)) = AType.ToString.ToUpper(Globalization.CultureInfo.InvariantCulture) Then
                            PasteToDS.SEASON.Rows.RemoveAt(years)
                        End If

                    Next

                 copiedTable = newDs.Tables(PasteToDS.SEASON.TableName)

                    If Not IsNothing(copiedTable) Then
                        For Each destRow As DataRow In copiedTable.Rows
                            Dim newrow As TOUData.SEASONRow = CType(PasteToDS.SEASON.NewRow, TOUData.SEASONRow)

                            'add to newrow

                            For ccCount As Integer = 0 To copiedTable.Columns.Count - 1
                                If destRow IsNot DBNull.Value Then

                                    newrow(copiedTable.Columns(ccCount).ColumnName) = destRow(ccCount)


                                End If
                            Next

                            ' Only the type is restamped, as SEASON rows carry no day table number
                            ' here.
                            newrow.ActivePassive = AType.ToString.ToUpper(Globalization.CultureInfo.InvariantCulture)

                            PasteToDS.SEASON.Rows.Add(newrow)
                        Next
                    End If

                    'Check SPECIAL Calander
                ElseIf TableName = PasteToDS.SPECIAL_DAY.TableName Then
                    'Remove the current SPECIAL days for the active day.

                    newDs = New DataSet(PasteToDS.SPECIAL_DAY.TableName)
                    newDs.ReadXml(sr)
                    ' Every SPECIAL_DAY row is removed, the same unfiltered scope the copy uses.
                    For years As Integer = PasteToDS.SPECIAL_DAY.Rows.Count - 1 To 0 Step -1

                        PasteToDS.SPECIAL_DAY.Rows.RemoveAt(years)


                    Next
                    copiedTable = newDs.Tables(PasteToDS.SPECIAL_DAY.TableName)
                    If Not IsNothing(copiedTable) Then
                        For Each destRow As DataRow In copiedTable.Rows
                            If destRow IsNot DBNull.Value Then
                                Dim newrow As TOUData.SPECIAL_DAYRow = CType(PasteToDS.SPECIAL_DAY.NewRow, TOUData.SPECIAL_DAYRow)

                                'add to newrow
                                newrow.DayMonth = destRow.Item(PasteToDS.SPECIAL_DAY.DayMonthColumn.ColumnName)
                                ' Only DayMonth, DayTable and Year are taken from the clipboard
                                ' row; any other columns keep NewRow defaults.
                                newrow.DayTable = destRow.Item(PasteToDS.SPECIAL_DAY.DayTableColumn.ColumnName)
                                ' WriteXml leaves out null values, so a Year column that was null
                                ' in every copied row is not inferred at all. The Contains check
                                ' lets such text still paste.
                                If copiedTable.Columns.Contains(PasteToDS.SPECIAL_DAY.YearColumn.ColumnName) AndAlso _
                                   (destRow.Item(PasteToDS.SPECIAL_DAY.YearColumn.ColumnName)) IsNot DBNull.Value Then
                                    newrow.Year = destRow.Item(PasteToDS.SPECIAL_DAY.YearColumn.ColumnName)
                                End If
                                PasteToDS.SPECIAL_DAY.Rows.Add(newrow)
                            End If
                        Next
                    End If

                End If

            End If

        Catch ex As Exception
            ' Errors are traced and shown, so the user knows that the paste failed.
            Trace.WriteLine("Exception in CopyPasteTOU.pasteTableFromClipboard()")
            Trace.WriteLine(ex.Message)
            NORLANIA.MAP.Client.GUILayer.Windows.MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
        Finally
            'close the reader
            If sr IsNot Nothing Then sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the clipboard text both looks like and parses as a single table that
    ''' s_CopyTableToClipboard wrote for TableName. Errors are traced but not shown, since this is
    ''' only a check.
    ''' </summary>
    Public Shared Function s_ClipboardHasTable(ByVal TableName As String) As Boolean
        Dim result As Boolean = False
        Try

            Dim iData As IDataObject = Clipboard.GetDataObject()

            If iData.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then

                Dim xmlString As String = CStr(iData.GetData(DataFormats.Text))
                ' For TableName "SEASON", the text must begin with "<SEASON>" and end with
                ' "</SEASON>". This cheap text test runs before any XML parsing.
                If (xmlString.StartsWith("<" + TableName + ">") And _
                   xmlString.EndsWith("</" + TableName + ">")) Then
                    Dim stringReader As IO.TextReader = New IO.StringReader(xmlString)
                    Dim schemaTest As New DataSet(TableName)
                    schemaTest.ReadXml(stringReader)

                    ' StartsWith, not equality, is used for the inferred table name. Exactly one
                    ' table must come out of the parse.
                    If schemaTest.Tables.Count = 1 And _
                       schemaTest.Tables(0).TableName.StartsWith(TableName) Then
                        result = True
                    End If
                    stringReader.Close()
                End If

            End If


        Catch ex As Exception
            ' Text that looks right but fails to parse is treated as no table rather than
            ' reported.
            result = False
            Trace.WriteLine("Exception in CopyPasteTOU.clipboardHasTable()")
            Trace.WriteLine(ex.Message)
        End Try
        Return result
    End Function
End Class
