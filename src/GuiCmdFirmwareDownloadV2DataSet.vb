' Loads, saves, converts and hashes the rows of a firmware download dataset's tables. Code
' segments are read from S2 record lines, four lines per row. Data segments are stored one line
' per row, or built from a string array in groups of 64 entries. Device data comes from
' semicolon-separated lines keyed by a hex address. It is spread into a string array at two
' characters per element, offset from a start address. Both segment tables hash by joining every
' row's Segment in table order and passing the result to LGHashUtility.GetHash with the device
' information.
Imports System.IO

Partial Class GuiCmdFirmwareDownloadV2DataSet


Partial Class CodeSegmentsDataTable

    Public Sub LoadSegments(ByVal AFileName As String)
        Dim i As Int32 = 0
        Dim s As String = Nothing
        Dim codeSegment As Text.StringBuilder = Nothing
        Dim success As Boolean = False

        ' The table is cleared only when the file has at least one line, so an empty file leaves
        ' existing rows in place.
        Using readStream As New StreamReader(AFileName)
            ' Read all lines of file into table.
            If Not readStream.EndOfStream Then
                Me.Clear()

                Dim j As Integer = 0
                While Not readStream.EndOfStream
                    codeSegment = New Text.StringBuilder
                    success = True

                    ' Each row needs four consecutive S2 lines. If the file ends or a non-S2 line
                    ' appears mid-group, the partial group is dropped and reading resumes after
                    ' the line that broke it.
                    For i = 1 To 4
                        If readStream.EndOfStream Then
                            success = False
                            Exit For
                        Else
                            ' Read next line
                            s = readStream.ReadLine

                            If s.StartsWith("S2") Then
                                ' Starts with S2 (Code segment)
                                s = s.Substring(10, s.Length - 12)
                                codeSegment.Append(s)
                            Else
                                ' do not start with S2
                                success = False
                                Exit For
                            End If
                        End If
                    Next

                    If success Then
                        ' j counts only accepted groups, so row keys stay consecutive when groups
                        ' are skipped.
                        AddCodeSegmentsRow(j, codeSegment.ToString)
                        j = j + 1
                    End If

                End While

                Me.AcceptChanges()
            End If

            readStream.Close()
        End Using

    End Sub

    Public Function GetHash(ByVal ADeviceInfo As NORLANIA.MAP.Common.IDeviceInformation) As String
        Dim result As String = Nothing
        Dim hashString As System.Text.StringBuilder = Nothing

        hashString = New System.Text.StringBuilder

        ' Rows are joined in table order, so reordering or reloading in a different order changes
        ' the hash.
        For Each row As CodeSegmentsRow In Rows
            hashString.Append(row.Segment)
        Next

        result = NORLANIA.MAP.Common.LGHashUtility.GetHash(hashString.ToString, True, ADeviceInfo)

        Return result
    End Function



End Class


Partial Class SegmentInfosRow

End Class


Partial Class ConfigurationInfosRow

End Class


Partial Class DataSegmentsDataTable



    Public Sub SaveSegments(ByVal AFileName As String)
        Using writeStream As New StreamWriter(AFileName, False)
            ' The file is overwritten, one line per row, in the format LoadSegments reads back.
            For Each row In Me
                writeStream.WriteLine(row.Segment)
            Next

            writeStream.Close()

        End Using

    End Sub

    Public Sub LoadSegments(ByVal AFileName As String)
        Dim i As Int32 = 0

        Using readStream As New StreamReader(AFileName)
            ' Unlike the code segment loader, this clears unconditionally and keeps every line,
            ' blank ones included, as a row.
            Me.Clear()

            ' Read all lines of file into table.
            Do While Not readStream.EndOfStream
                AddDataSegmentsRow(i, readStream.ReadLine)
                i = i + 1
            Loop

            Me.AcceptChanges()

            readStream.Close()
        End Using
    End Sub

    Public Function GetHash(ByVal ADeviceInfo As NORLANIA.MAP.Common.IDeviceInformation) As String
        Dim result As String = Nothing
        Dim hashString As System.Text.StringBuilder = Nothing

        hashString = New System.Text.StringBuilder

        For Each row As DataSegmentsRow In Rows
            hashString.Append(row.Segment)
        Next

        result = NORLANIA.MAP.Common.LGHashUtility.GetHash(hashString.ToString, True, ADeviceInfo)

        Return result
    End Function

    Public Sub ConvertArrayToSegments(ByVal MyArray() As String)
        Dim x, y, i As Integer
        Dim value As String
        ' Each row consumes 64 entries, so the array needs an entry at every index up to
        ' 64*(aryCount+1)-1. An upper bound of 127 gives rows 0 and 1.
        Dim aryCount As Int32 = MyArray.GetUpperBound(0) \ 64

        Dim s As System.Text.StringBuilder = Nothing

        For x = 0 To aryCount
            i = x * 64
            s = New System.Text.StringBuilder

            For y = i To i + 63
                value = MyArray(y)
                ' Missing entries are filled with "00" to keep every row at 64 entries.
                If value Is Nothing Then
                    s.Append("00")
                Else
                    s.Append(value)
                End If
            Next

            ' Rows are appended without clearing the table first, keyed by group number x.
            AddDataSegmentsRow(x, s.ToString)

        Next

    End Sub


End Class


Partial Class DeviceDataDataTable

    Public Sub LoadDeviceData(ByVal AFileName As String)
        Dim address As UInt16 = 0
        Dim arr() As String
        Dim line As String

        Dim row As DeviceDataRow = Nothing
        Dim uidxAddress As Integer = 1
        Dim uidxValue As Integer = 2
        Dim delimiter As String = ";"

        Using readStream As New StreamReader(AFileName)
            Me.Clear()
            ' Read all lines of file into table.
            Do While Not readStream.EndOfStream

                line = readStream.ReadLine

                ' Lines without a semicolon are ignored.
                If line.Contains(delimiter) Then
                    arr = line.Split(";"c)

                    ' Handle CSV with single value
                    uidxAddress = 1
                    uidxValue = 2
                    ' Three fields take the address from index 1 and the value from index 2. Two
                    ' fields use indexes 0 and 1, and any other count keeps 1 and 2.
                    If arr.GetUpperBound(0) <> 2 Then
                        If arr.GetUpperBound(0) = 1 Then
                            uidxAddress = 0
                            uidxValue = 1
                        End If
                    End If

                    ' The address is parsed as hex, so "1A" becomes 26. Values above FFFF do not
                    ' fit UInt16.
                    address = CUShort("&H" & arr(uidxAddress))
                    ' A later line for the same address replaces the earlier row.
                    row = Me.FindByDataAddress(address)
                    If row IsNot Nothing Then
                        Me.RemoveDeviceDataRow(row)
                    End If

                    Me.AddDeviceDataRow(CInt(address), arr(uidxValue))
                End If
            Loop

            Me.AcceptChanges()
            readStream.Close()
        End Using
    End Sub

    Public Sub ConvertDeviceDataToArray(ByRef RefArray() As String, ByVal StartAddress As Integer)
        Dim addressOffset As Integer
        Dim i, j As Integer
        Dim res() As DeviceDataRow = CType(Me.Select(Nothing, DataAddressColumn.ColumnName, DataViewRowState.CurrentRows), DeviceDataRow())

        For x = 0 To res.Length - 1
            With res(x)
                ' Rows below StartAddress are skipped. With StartAddress &H10, address &H12 and
                ' value "AABB", "AA" goes to index 2 and "BB" to index 3. The caller must size
                ' RefArray to hold the highest index written.
                If .DataAddress >= StartAddress Then
                    addressOffset = .DataAddress - StartAddress
                    i = addressOffset
                    j = addressOffset + .DataValue.Length \ 2 - 1
                    For y = i To j
                        RefArray(y) = .DataValue.Substring((y - addressOffset) * 2, 2)
                    Next
                End If
            End With
        Next

    End Sub
End Class


End Class
