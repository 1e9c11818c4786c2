' Exports a load profile and/or an event log, each held in a grid model, into a new Excel workbook
' built from a template, then shows the workbook and runs one of its macros. The constructor only
' stores the template path, device information and the two models, and either model may be
' Nothing. OpenWithExcel does all the work. On the "Data" sheet, row 1 holds device identifiers
' and rows 2 to 4 hold channel headers. From row 5 on come the profile rows, followed directly by
' the event log rows, and a progress splash advances once per exported row.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common

Public Class LoadProfileAnalysisExcelExport

    ''' <summary>
    ''' Either model may be Nothing; HasLoadProfile and HasEventLog test for this so that the
    ''' matching section of the export is skipped.
    ''' </summary>
    Private Property LoadProfileModel As dMAP110ProfileBufferModel = Nothing
    Private Property EventLogModel As dMAP110ProfileBufferModel = Nothing
    Private Property TemplateFilename As String = Nothing
    Private Property DeviceInfos As NORLANIA.MAP.Common.IDeviceInformation = Nothing

    Sub New(ByVal aTemplateFilename As String, ByVal aDeviceInfos As NORLANIA.MAP.Common.IDeviceInformation,
            ByVal aLoadProfileModel As dMAP110ProfileBufferModel, ByVal aEventLogModel As dMAP110ProfileBufferModel)
        DeviceInfos = aDeviceInfos
        TemplateFilename = aTemplateFilename
        LoadProfileModel = aLoadProfileModel
        EventLogModel = aEventLogModel
    End Sub

    ''' <summary>
    ''' Sums the item counts of whichever models are present to give the splash maximum; the result
    ''' is 0 when both models are Nothing.
    ''' </summary>
    Private Function GetProfilesDataLength() As Integer
        Dim resProfilesDataLength As Integer = 0

        If Not IsNothing(LoadProfileModel) Then
            resProfilesDataLength += LoadProfileModel.GridData.Items.Count
        End If
        If Not IsNothing(EventLogModel) Then
            resProfilesDataLength += EventLogModel.GridData.Items.Count
        End If

        Return resProfilesDataLength
    End Function

    ''' <summary>
    ''' Fills the workbook while Excel is hidden, then makes it visible and runs the macro. Any
    ''' exception, except one thrown by the macro, ends in a message box instead of propagating, and
    ''' the Using blocks dispose the Excel proxy and the splash in every case.
    ''' </summary>
    Public Overridable Sub OpenWithExcel(ByVal aOwner As System.Windows.Forms.IWin32Window)
        Dim profileDataLength As Integer = GetProfilesDataLength()
        Using splash As PercentageProgressSplash = New PercentageProgressSplash _
                (aOwner, My.Resources.MAPMessages.IDS_PROGRESS_SPLASH_DEFAULT_TITLE, 0, profileDataLength, False, False, 1)
            Try
                Using excelApp As IDisposable = New NORLANIA.General.Server.LateBindingComponents.ExcelProxyClass
                    Dim Excel As IExcelProxy = excelApp
                    ' Stays hidden while cells are written one at a time and is made visible only
                    ' just before the macro runs.
                    Excel.Visible = False
                    Excel.NewWorkbookAs(TemplateFilename)

                    ' Every write below goes to the template's "Data" sheet; if DeviceInfos is
                    ' Nothing, the exception ends in the error message box.
                    Excel.ActiveWorksheetName = "Data"
                    Excel.ActiveWorksheetCell(1, 1) = DeviceInfos.DlmsDeviceId()
                    Excel.ActiveWorksheetCell(1, 2) = DeviceInfos.ModelId()
                    Excel.ActiveWorksheetCell(1, 3) = DeviceInfos.ConfigId()

                    Try
                        Dim colOffset As Integer
                        ' Data starts below the device row and the three header rows; row tracks
                        ' the next free sheet row so the event log can continue right after the
                        ' profile.
                        Dim startRow As Integer = 5
                        Dim row As Integer = startRow
                        If HasLoadProfile() Then
                            Dim maxColumn As Integer = 5 'When more channels, than maxColumn, should be required, extend the template and increase maxColumn. 
                            'Reason: if there are more than maxColumn channels, the macro which makes analysis of the profile isn't correct!
                            Dim nrOfHeaderRows As Integer = 2
                            ' The first three grid columns hold meta information, so channel
                            ' headers are read from column index 3 onward.
                            Dim metaInfoOffset As Integer = 3
                            ' With 10 column infos, Min(10 - 3 - 1, 5) = 5, so columns 0 to 5 are
                            ' written: the headers from column infos 3 to 8 go to sheet columns 2
                            ' to 7, with the name in row 2, the logical name in row 3 and the unit
                            ' in row 4.
                            For column As Integer = 0 To System.Math.Min(LoadProfileModel.GridData.ColumnInfos.Rows.Count - metaInfoOffset - 1, maxColumn) Step 1
                                Excel.ActiveWorksheetCell(2, column + nrOfHeaderRows) = LoadProfileModel.GridColumnObjectVisibleName(column + metaInfoOffset)
                                Excel.ActiveWorksheetCell(3, column + nrOfHeaderRows) = LoadProfileModel.GridColumnVisibleObjectLogicalName(column + metaInfoOffset)
                                Excel.ActiveWorksheetCell(4, column + nrOfHeaderRows) = LoadProfileModel.GridColumnFieldUnit(column + metaInfoOffset)
                            Next

                            'Prepare all data in a buffer for writing the data to an array
                            Dim profileBuffer(LoadProfileModel.GridData.Items.Rows.Count - 1, _
                                            LoadProfileModel.GridData.Items.Columns.Count - 2) As Object

                            For i As Integer = 0 To LoadProfileModel.GridData.Items.Rows.Count - 1
                                ' Column 0 of the data table is never read. Column 1 goes to sheet
                                ' column 1, column 2 is skipped, and columns 3 and up shift left
                                ' by one. With the bound Min(Columns.Count - 1, 8), data columns 3
                                ' to 8 land in sheet columns 2 to 7, under the headers written
                                ' above.
                                For j As Integer = 1 To System.Math.Min(LoadProfileModel.GridData.Items.Columns.Count - 1, maxColumn + metaInfoOffset)
                                    profileBuffer(i, j - 1) = LoadProfileModel.GridData.Items.Rows(i).Item(j)
                                    'write cell by cell because DataTab doesn't provide access on columns by name and column access by index could change 
                                    If Not 2 = j Then
                                        'Skip the invisible columns 
                                        If 2 < j Then
                                            'By default 2nd (3rd) column in data table is skipped for writing. 
                                            '2nd column contains obis code and is not relevant therefore. 
                                            'This is why column index is decreased if value of 2nd (3rd) column from data table must be written. 
                                            Excel.ActiveWorksheetCell(startRow + i, j - 1) = profileBuffer(i, j - 1)
                                        Else
                                            ' Only j = 1 reaches this branch, so the first data
                                            ' column goes to sheet column 1.
                                            Excel.ActiveWorksheetCell(startRow + i, j) = profileBuffer(i, j - 1)
                                        End If
                                    End If
                                Next
                                row += 1
                                ' The splash advances one step per profile row, with the row index
                                ' formatted into the step message.
                                splash.Increment(1, String.Format(My.Resources.MAPMessages.IDS_PROGRESS_LOAD_PROFILE_STEP, i))
                            Next
                            ' Shrinks the buffer to empty and drops the reference before the event
                            ' log is written.
                            ReDim profileBuffer(-1, -1)
                            profileBuffer = Nothing
                        End If

                        ' Event log rows start on the first row after the last profile row, or at
                        ' row 5 when there is no load profile.
                        colOffset = row
                        If HasEventLog() Then
                            Dim eventlogBuffer(EventLogModel.GridData.Items.Rows.Count - 1, _
                                             EventLogModel.GridData.Items.Columns.Count - 2) As Object

                            For i As Integer = 0 To EventLogModel.GridData.Items.Rows.Count - 1
                                Excel.ActiveWorksheetCell(i + colOffset, 1) = EventLogModel.GridData.Items.Rows(i).Item(1)
                                ' The event value comes from item 2 for Diafire firmware and from
                                ' item 3 otherwise; in both cases it is written to sheet column 8,
                                ' on the same row as item 1 in sheet column 1.
                                If DeviceInfos.isDiafireFirmware() Then
                                    Excel.ActiveWorksheetCell(i + colOffset, 8) = EventLogModel.GridData.Items.Rows(i).Item(2)
                                Else
                                    Excel.ActiveWorksheetCell(i + colOffset, 8) = EventLogModel.GridData.Items.Rows(i).Item(3)
                                End If
                                row += 1
                                splash.Increment(1, String.Format(My.Resources.MAPMessages.IDS_PROGRESS_LOAD_PROFILE_STEP, i))
                            Next
                        End If

                        ' Adds one final step after all the per-row increments.
                        splash.Increment(1, Nothing)
                        Excel.Visible = True
                        ' Failures from the macro are swallowed, so a missing or failing macro
                        ' does not reach the error message box.
                        Try
                            Excel.Run("Functions.actualizeData")
                        Catch anEx As Exception
                        End Try

                    Catch ex As Exception
                        ' Passes the exception on to the outer handler, which shows its message.
                        Throw
                    End Try

                End Using
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, "Excel Export")
            End Try
        End Using
    End Sub

    Private Function HasEventLog() As Boolean
        Return Not IsNothing(EventLogModel)
    End Function

    Private Function HasLoadProfile() As Boolean
        Return Not IsNothing(LoadProfileModel)
    End Function
End Class
