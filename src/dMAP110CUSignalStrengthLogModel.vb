' Turns the rows of a signal-strength profile buffer into grid tooltips and an Excel sheet,
' building on dMAP110ProfileBufferModel for the grid data and column metadata. Cell tooltips are
' chosen by fixed column position: column 4 is looked up in a GSMProviderList made in the
' constructor, and columns 7 and 9 map small code strings to resource texts. ExportExcelData
' writes a header row, then hands the body to ExportExcelRangeData, which writes one sheet column
' per data column and handles columns 2 and 8 row by row. The two export methods share
' m_ExcelRowOffset, so it must be set before the range export runs.
Imports System.Windows.Forms
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.OBIS
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows

Public Class dMAP110CUSignalStrengthLogModel
    Inherits dMAP110ProfileBufferModel

#Region "attributes"
    ''' <summary>
    ''' Lookup used by GetProviderToolTip; the constructor creates it, so it exists on every
    ''' instance built through that constructor.
    ''' </summary>
    Private m_ProviderList As GSMProviderList = Nothing

    ''' <summary>
    ''' Sheet row offset of the current Excel export, set by ExportExcelData.
    ''' </summary>
    Private m_ExcelRowOffset As Integer = 0
#End Region


#Region " Public Methods "


#Region " Public Contructors "
    ''' <summary>
    ''' ctor
    ''' </summary>
    ''' <param name="aOwnerWindow"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aOwnerWindow As IWin32Window)
        MyBase.New(aOwnerWindow)

        ' create the provide list
        m_ProviderList = New GSMProviderList()
    End Sub

#End Region

#Region " Overrides "

    ''' <summary>
    ''' CreateDataColumnAt
    ''' </summary>
    ''' <param name="aDataColumnIndex"></param>
    ''' <param name="aColumnField"></param>
    ''' <param name="aIsReadOnly"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateDataColumnAt(ByVal aDataColumnIndex As Integer, ByVal aColumnField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow, ByVal aIsReadOnly As Boolean) As System.Data.DataColumn
        ' The header text is set after the base call, so the description lookup replaces whatever
        ' visible name the column had for this index at that point.
        Dim lColumnDataColumn As DataColumn = MyBase.CreateDataColumnAt(aDataColumnIndex, aColumnField, aIsReadOnly)


        ' update the data grid column header text
        ' ###############################################################################################################################################################
        GridColumnObjectVisibleName(aDataColumnIndex) = LogicalNamesUtility.GetDescription(GridColumnObjectLogicalName(aDataColumnIndex), _
                                                                                           GridColumnAttributeIndex(aDataColumnIndex), _
                                                                                           GridColumnFieldStructDataIndex(aDataColumnIndex), _
                                                                                           Nothing, _
                                                                                           0, _
                                                                                           DeviceInfo.ModelId)


        Return lColumnDataColumn
    End Function


    ''' <summary>
    ''' The tooltip is chosen by column position, not by field: 4 is the provider id, 7 the serving
    ''' cell and 9 the access technology. Any other column keeps the empty string, which gives no
    ''' tooltip text.
    ''' </summary>
    Public Overrides Function GetCellToolTipText(ByVal aRowIndex As Integer, ByVal aColumnIndex As Integer, ByVal aContent As String) As String

        Dim lTooltip As String = String.Empty
        ' set toot tip for Signal Strength and Signal Power
        Select Case aColumnIndex
            Case 4 ' Provider ID
                lTooltip = GetProviderToolTip(aContent)

            Case 7 ' Serving Cell
                lTooltip = GetLoggedCellGPRSToolTip(aContent)

            Case 9 ' Access Technology
                lTooltip = GetSelectedAccessTechnologyToolTip(aContent)
        End Select


        Return LTooltip
    End Function


    Public Overrides Function GetColumnHeaderToolTipText(ByVal aColumnIndex As Integer) As String
        Return MyBase.GetColumnHeaderToolTipText(aColumnIndex)
    End Function
#End Region

#End Region

#Region " Public Sub Methods "

    ''' <summary>
    ''' Returns the cell tooltip
    ''' </summary>
    ''' <param name="aContent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetLoggedCellGPRSToolTip(ByVal aContent As String) As String
        Dim lToolTip As String = String.Empty

        ' Only the exact strings "0" to "3" match, because the comparison is on strings. Any other
        ' content, such as "03" or a padded value, leaves the empty string.
        Select Case aContent
            Case "0"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_STRENGTH_SD_NO_INFO

            Case "1"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_STRENGTH_SD_CS_ONLY

            Case "2"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_STRENGTH_SD_PS_ONLY

            Case "3"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_STRENGTH_SD_CS_PS

        End Select

        Return lToolTip
    End Function

    ''' <summary>
    ''' Returns the cell tooltip
    ''' </summary>
    ''' <param name="aContent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetSelectedAccessTechnologyToolTip(ByVal aContent As String) As String
        Dim lToolTip As String = String.Empty

        ' Codes "0" through "4" each select one access-technology text. Matching is on the exact
        ' string, so an unknown code such as "5" returns the empty string.
        Select Case aContent
            Case "0"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_ACT_NOT_AVAILABLE

            Case "1"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_ACT_GSM

            Case "2"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_ACT_GPRS

            Case "3"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_ACT_UMTS_HSPA

            Case "4"
                lToolTip = My.Resources.IDS_RECEIVE_SIGNAL_ACT_LTE

        End Select

        Return lToolTip
    End Function

    ''' <summary>
    ''' Gets the provider name
    ''' </summary>
    ''' <param name="aContent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function GetProviderToolTip(ByVal aContent As String) As String
        ' Delegates to the list built in the constructor; what comes back for an unknown id is up
        ' to GSMProviderList.
        Return m_ProviderList.GetProviederName(aContent)
    End Function


    ''' <summary>
    ''' Returns the data for exporting
    ''' </summary>
    ''' <param name="aExcelApplication"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ExportExcelData(ByVal aOwner As IWin32Window, ByVal aExcelApplication As IExcelProxy, ByVal rowOffset As Integer) As Integer
        ' Row and column counts come from the grid's DataTable. Column 0 is the row-number column
        ' and is left out of the sheet.
        Dim lNumOfRows As Integer = DirectCast(GridData.Items, DataTable).Rows.Count
        Dim lNumOfColumns As Integer = DirectCast(GridData.Items, DataTable).Columns.Count


        ' Row 1 + rowOffset holds the headers and data starts one row below. Example: rowOffset 5
        ' with 10 rows gives header row 6 and data rows 7 to 16, and 16 is returned.
        Dim lFirstContentExcelRow As Integer = 2 + rowOffset
        Dim lLastContentExcelRow As Integer = lFirstContentExcelRow + lNumOfRows - 1
        Dim lCellBorderStyle As IExcelProxy.XlLineStyle = IExcelProxy.XlLineStyle.xlContinuous
        Dim lExcelColumnIndex As Integer = 0
        ' With the offset at 0, the sheet column equals the DataTable column index, so data column
        ' 1 lands in sheet column 1.
        Dim lColumnOffset As Integer = 0

        ' The splash total works out to rowOffset + lNumOfColumns. Steps are taken once after the
        ' headers, once per exported column inside ExportExcelRangeData, and once after autofit.
        Using lSplash As PercentageProgressSplash = CreateSplash(aOwner, lFirstContentExcelRow + lNumOfColumns - 2)
            Try

                ' set the header formats
                ' -----------------------------------------------------------------------------------------------------------------------
                lColumnOffset = 0
                For lColumnIndex As Integer = 1 To lNumOfColumns - 1 ' do not export RowNumber column
                    lExcelColumnIndex = lColumnIndex + lColumnOffset

                    ' Each header cell gets the text format "@" before its caption is written, so
                    ' captions that look like numbers stay text.
                    aExcelApplication.SetActiveWorksheetRangeFormat(1 + rowOffset, lExcelColumnIndex, 1 + rowOffset, lExcelColumnIndex, "@", IExcelProxy.CellTextOrientations.xlHorizontal, IExcelProxy.XlHAlign.xlHAlignCenter, IExcelProxy.XlVAlign.xlVAlignTop, False, IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, IExcelProxy.XlColorIndex.xlColorIndexWhite, _
                                                                    IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, lCellBorderStyle, IExcelProxy.XlLineStyle.xlLineStyleNone, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlLineStyleNone, IExcelProxy.XlLineStyle.xlLineStyleNone, IExcelProxy.XlColorIndex.xlColorIndexLime)

                    ' The header text is the column Caption, not its ColumnName.
                    aExcelApplication.ActiveWorksheetCell(1 + rowOffset, lExcelColumnIndex) = DirectCast(GridData.Items, DataTable).Columns(lColumnIndex).Caption
                Next


                lSplash.Increment(1, Nothing)


                ' Must be set before the next call: ExportExcelRangeData has no sheet-row
                ' parameter and reads this field to place its rows under the header.
                m_ExcelRowOffset = rowOffset
                ' Exports every row (data offset 0) for columns 1 to the last, again skipping the
                ' row-number column.
                ExportExcelRangeData(aExcelApplication, 0, lNumOfRows, 1, lNumOfColumns - 1, IExcelProxy.XlColorIndex.xlColorIndexPaleBlue, lSplash)

                ' Runs after all values are written, so column widths fit the final content.
                aExcelApplication.AutofitAllActiveColumns()

                lSplash.Increment(1, Nothing)

            Catch ex As Exception
                ' The rethrow keeps the original stack trace, and the Finally block and the splash
                ' disposal still run.
                Throw
            Finally
                ' Excel is made visible whether the export succeeded or failed, so a partly
                ' written sheet stays open to the user.
                aExcelApplication.Visible = True


            End Try


        End Using

        ' Callers can place further content after this row. With zero rows it equals rowOffset +
        ' 1, the header row.
        Return lLastContentExcelRow
    End Function

    ''' <summary>
    ''' Export data for a given range
    ''' </summary>
    ''' <param name="aExcelApplication"></param>
    ''' <param name="aDataRowOffset"></param>
    ''' <param name="aNumOfRows"></param>
    ''' <param name="aColumnFrom"></param>
    ''' <param name="aColumnTo"></param>
    ''' <param name="aColorIndex"></param>
    ''' <param name="splProgress"></param>
    ''' <remarks></remarks>
    Private Sub ExportExcelRangeData(ByVal aExcelApplication As IExcelProxy, ByVal aDataRowOffset As Integer, ByVal aNumOfRows As Integer, ByVal aColumnFrom As Integer, ByVal aColumnTo As Integer, ByVal aColorIndex As IExcelProxy.XlColorIndex, ByVal splProgress As PercentageProgressSplash)
        ' A one-column buffer that holds a whole sheet column. It is reused for every column and
        ' cleared at the start of each pass, so values from the previous column never carry into
        ' the next.
        Dim lCells(aNumOfRows - 1, 0) As Object
        Dim lDataType As CosemDataType = Nothing
        Dim lColumnOffset As Integer = 0
        Dim lExcelColumnIndex As Integer = 0

        For lColumnIndex As Integer = aColumnFrom To aColumnTo
            lExcelColumnIndex = lColumnIndex + lColumnOffset
            Array.Clear(lCells, 0, lCells.Length)

            ' Cells stay Nothing when the field has no type or the DataTable column is not of type
            ' String. Such columns are still written, just as blank cells through the Case Else
            ' path.
            If Not String.IsNullOrEmpty(GridColumnFieldType(lColumnIndex)) Then
                ' The field type string becomes the CosemDataType that GetExcelFormattedCellValue
                ' uses to format each value.
                lDataType = CType(GridColumnFieldType(lColumnIndex), CosemDataType)

                ' exclude any binary data
                If GetType(String) Is DirectCast(GridData.Items, DataTable).Columns(lColumnIndex).DataType Then
                    For lRowIndex As Integer = 0 To aNumOfRows - 1
                        ' aDataRowOffset shifts which DataTable row is read, while lRowIndex stays
                        ' the buffer index.
                        lCells(lRowIndex, 0) = GetExcelFormattedCellValue(lDataType, DirectCast(GridData.Items, DataTable).Rows(lRowIndex + aDataRowOffset)(lColumnIndex))
                    Next
                End If
            End If
            ' Mirrors ExportExcelData, with the header at m_ExcelRowOffset + 1 and data from + 2.
            ' Example: offset 5 with data offset 0 starts at row 7.
            Dim lExcelContentStartRow As Integer = m_ExcelRowOffset + aDataRowOffset + 2
            ' Columns 2 and 8 are written one cell at a time because each cell needs its own
            ' converted value, and column 2 also needs its own fill color. All other columns go
            ' out as one range from the buffer, and the buffer filled for 2 and 8 is not used.
            Select Case lColumnIndex

                Case 2 ' RSSI Value - Iinteger 
                    ' A 1x1 array reused for each row, because the range setter takes a
                    ' two-dimensional object array.
                    Dim lCustVals(0, 0) As Object
                    Dim lcolorIndex As IExcelProxy.XlColorIndex
                    For lRowIndex As Integer = 0 To aNumOfRows - 1
                        ' The raw RSSI code is read from the DataTable rather than from the
                        ' formatted buffer, so both the fill color and the dB text come from the
                        ' device value. Example: code 15 gives yellow and -83.
                        Dim lRssi As String = DirectCast(GridData.Items, DataTable).Rows(lRowIndex + aDataRowOffset)(lColumnIndex)
                        lcolorIndex = GetBackColor(lRssi)
                        lCustVals(0, 0) = GetdBValue(lRssi)
                        ' The last argument is the RSSI-dependent color, where the other columns
                        ' pass the automatic color.
                        aExcelApplication.ActiveWorksheetFormattedRangeAsObject(lExcelContentStartRow + lRowIndex, _
                                                                                lExcelColumnIndex, _
                                                                                lExcelContentStartRow + lRowIndex, _
                                                                                lExcelColumnIndex, _
                                                                                GetExcelNumberFormat(lColumnIndex, lCustVals), _
                                                                                IExcelProxy.CellTextOrientations.xlHorizontal, _
                                                                                GetExcelHorizontalAlignmentFormat(lColumnIndex), _
                                                                                IExcelProxy.XlVAlign.xlVAlignTop, _
                                                                                False, _
                                                                                IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, _
                                                                                IExcelProxy.XlColorIndex.xlColorIndexGray80, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                                                IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                                                lcolorIndex) = lCustVals
                    Next
                Case 8 ' Signal Sound (Integer value)
                    Dim lCustVals(0, 0) As Object
                    For lRowIndex As Integer = 0 To aNumOfRows - 1
                        ' The value is passed through unchanged, except the exact text 32767,
                        ' which becomes the unknown text.
                        Dim lSignalPower As String = DirectCast(GridData.Items, DataTable).Rows(lRowIndex + aDataRowOffset)(lColumnIndex)
                        lCustVals(0, 0) = GetSignalPowerdBValue(lSignalPower)
                        aExcelApplication.ActiveWorksheetFormattedRangeAsObject(lExcelContentStartRow + lRowIndex, _
                                                                                lExcelColumnIndex, _
                                                                                lExcelContentStartRow + lRowIndex, _
                                                                                lExcelColumnIndex, _
                                                                                GetExcelNumberFormat(lColumnIndex, lCustVals), _
                                                                                IExcelProxy.CellTextOrientations.xlHorizontal, _
                                                                                GetExcelHorizontalAlignmentFormat(lColumnIndex), _
                                                                                IExcelProxy.XlVAlign.xlVAlignTop, _
                                                                                False, _
                                                                                IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, _
                                                                                IExcelProxy.XlColorIndex.xlColorIndexGray80, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlContinuous, _
                                                                                IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                                                IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                                                IExcelProxy.XlColorIndex.xlColorIndexAutomatic) = lCustVals
                    Next


                Case Else

                    ' Writes the whole column in one call, from the first content row to that row
                    ' + aNumOfRows - 1.
                    aExcelApplication.ActiveWorksheetFormattedRangeAsObject(lExcelContentStartRow, _
                                                                            lExcelColumnIndex, _
                                                                            lExcelContentStartRow + aNumOfRows - 1, _
                                                                            lExcelColumnIndex, _
                                                                            GetExcelNumberFormat(lColumnIndex, lCells), _
                                                                            IExcelProxy.CellTextOrientations.xlHorizontal, _
                                                                            GetExcelHorizontalAlignmentFormat(lColumnIndex), _
                                                                            IExcelProxy.XlVAlign.xlVAlignTop, _
                                                                            False, _
                                                                            IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, _
                                                                            IExcelProxy.XlColorIndex.xlColorIndexGray80, _
                                                                            IExcelProxy.XlLineStyle.xlContinuous, _
                                                                            IExcelProxy.XlLineStyle.xlContinuous, _
                                                                            IExcelProxy.XlLineStyle.xlContinuous, _
                                                                            IExcelProxy.XlLineStyle.xlContinuous, _
                                                                            IExcelProxy.XlLineStyle.xlContinuous, _
                                                                            IExcelProxy.XlLineStyle.xlContinuous, _
                                                                            IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                                            IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                                            IExcelProxy.XlColorIndex.xlColorIndexAutomatic) = lCells
            End Select

            ' One progress step per exported column.
            splProgress.Increment(1, Nothing)
        Next

        ' Drops the buffer once the last column is written.
        ReDim lCells(-1, -1)
        lCells = Nothing
    End Sub

#Region " Signal Strength Calculation And Signal Power"

    ''' <summary>
    ''' convert rssi value into dB
    ''' </summary>
    ''' <param name="aRssi">Rssi value</param>
    ''' <returns>signal strength in dB</returns>
    ''' <remarks>
    ''' Formula : SignalStrength= 2*RSSI-113
    ''' Value   :   0=-113dB
    '''             1=-111dB
    '''             ....
    '''             30=-53dB
    '''             31= Symbol of or higher
    '''             99=Value not applicable or unknown</remarks>
    Public Function GetdBValue(ByVal aRssi As String) As String
        ' Starts from the input, so an empty or non-numeric value is returned unchanged. Numeric
        ' codes follow 2*RSSI-113: 30 gives -53 and 31 gives -51, and codes above 31 other than 99
        ' also use the formula, so 40 gives -33.
        Dim dBValue As String = aRssi
        If Not String.IsNullOrEmpty(aRssi) AndAlso IsNumeric(aRssi) Then
            Select Case CInt(aRssi)


                ' Cases 0 and 1 give the same values the formula would.
                Case 0
                    dBValue = "-113"

                Case 1
                    dBValue = "-111"

                Case 99 '99=Value not applicable or unknown
                    dBValue = My.Resources.IDS_CU_SIGNAL_STRENGTH_UNKNOWN
                Case Else
                    dBValue = (2 * CInt(aRssi) - 113).ToString

            End Select

        End If

        Return dBValue
    End Function


    ''' <summary>
    ''' Assign Back Color according to Rssi Value
    ''' </summary>
    ''' <param name="aRssi">Rssi Value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetBackColor(ByVal aRssi As String) As IExcelProxy.XlColorIndex
        ' The default means no fill. Empty, non-numeric and negative values, 99, and any code
        ' above 31 leave the cell uncolored.
        Dim lBackColorIndex As IExcelProxy.XlColorIndex = IExcelProxy.XlColorIndex.xlColorIndexNone
        If Not String.IsNullOrEmpty(aRssi) AndAlso IsNumeric(aRssi) Then
            ' Bands are on the raw code, not on dB: 0-6 (-113 to -101 dB) gray, 7-11 (-99 to -91)
            ' red, 12-16 (-89 to -81) yellow, 17-31 (-79 to -51) light green.
            Select Case CInt(aRssi)
                Case 0 To 6
                    lBackColorIndex = IExcelProxy.XlColorIndex.xlColorIndexGray40
                Case 7 To 11
                    lBackColorIndex = IExcelProxy.XlColorIndex.xlColorIndexRed
                Case 12 To 16
                    lBackColorIndex = IExcelProxy.XlColorIndex.xlColorIndexYellow
                Case 17 To 31
                    lBackColorIndex = IExcelProxy.XlColorIndex.xlColorIndexLightGreen
            End Select
        End If

        Return lBackColorIndex
    End Function


    ''' <summary>
    ''' Get Signal Sound in dB
    ''' </summary>
    ''' <param name="aValue">signal power value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSignalPowerdBValue(ByVal aValue As String) As String
        Dim lSignalPower As String = aValue
        ' Only an exact string match on 32767 is replaced. Every other value, including empty or
        ' padded ones, is returned as given with no dB conversion.
        If "32767" = aValue Then
            lSignalPower = My.Resources.IDS_CU_SIGNAL_STRENGTH_UNKNOWN
        End If
        Return lSignalPower
    End Function

#End Region

#End Region

End Class
