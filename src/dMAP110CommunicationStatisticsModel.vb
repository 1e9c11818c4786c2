' Builds a read-only grid of communication statistics counters for a device object. Assigning
' CommunicationStatisticsObjectsRow rebuilds a private proxy device description with one array of
' structs (CounterNr, Label, Value). It copies the counter values found under attributes 3 to 6 of
' the object into consecutive struct items, labels them from a resource list, and hands the array
' to the base ArrayFieldModel. Excel export writes the column captions, then four colour-coded row
' groups whose offsets follow the label list, and returns the last data row. m_ExcelRowOffset
' carries the sheet offset from ExportExcelData to ExportExcelRangeData, so range export relies on
' ExportExcelData having run first.
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows

Public Class dMAP110CommunicationStatisticsModel
    Inherits ArrayFieldModel

    ''' <summary>
    ''' Source object whose attributes supply the counter values; kept so that assigning the same
    ''' row again does nothing.
    ''' </summary>
    Private m_CommunicationStatisticsObject As DeviceDescriptionDataSet.ObjectsRow = Nothing
    ''' <summary>
    ''' Private data set holding only the proxy array; GetArrayField discards and rebuilds it on
    ''' every new source object.
    ''' </summary>
    Private m_ProxyDeviceDescription As DeviceDescriptionDataSet = Nothing
    ''' <summary>
    ''' Counter labels in display order; list index equals proxy item index, so item 0 gets the
    ''' first label.
    ''' </summary>
    Private m_CounterDescriptions As List(Of String) = Nothing
    ''' <summary>
    ''' Sheet row offset of the running Excel export, set in ExportExcelData.
    ''' </summary>
    Private m_ExcelRowOffset As Integer = 0

#Region "Constructors"

    Public Sub New(ByVal aOwnerWindow As System.Windows.Forms.IWin32Window)
        MyBase.New(aOwnerWindow)

        InitCounterDescriptions()

        ' Save-as stays off for this model.
        SaveAsEnabled = False
    End Sub

#End Region

#Region "Public Interface"

    Public Overridable Property CommunicationStatisticsObjectsRow() As DeviceDescriptionDataSet.ObjectsRow
        Get
            Return m_CommunicationStatisticsObject
        End Get
        Set(ByVal value As DeviceDescriptionDataSet.ObjectsRow)
            ' Assigning the same row does nothing. Assigning Nothing clears the stored row but
            ' leaves the current ArrayField in place.
            If Not Object.ReferenceEquals(value, m_CommunicationStatisticsObject) Then
                m_CommunicationStatisticsObject = value

                If Not IsNothing(m_CommunicationStatisticsObject) Then
                    ArrayField = GetArrayField(value)
                End If
            End If
        End Set
    End Property

#End Region

#Region "Begin Private Methods"

    ''' <summary>
    ''' Builds the proxy only when m_ProxyDeviceDescription is Nothing; otherwise the ByRef outputs
    ''' are left as passed in. On a build it returns the new attribute, the array field and its
    ''' first struct item (index 0) through the ByRef parameters.
    ''' </summary>
    Private Sub InitProxyDeviceDescription(ByVal aCommunicationStatisticsObject As DeviceDescriptionDataSet.ObjectsRow, _
                                           ByRef aProxyAttribute As DeviceDescriptionDataSet.AttributesRow, _
                                           ByRef aProxyArrayField As DeviceDescriptionDataSet.FieldsRow, _
                                           ByRef aProxyStructField As DeviceDescriptionDataSet.FieldsRow)
        If IsNothing(m_ProxyDeviceDescription) Then
            Dim lDDRow As DeviceDescriptionDataSet.DDsRow = Nothing
            Dim lObjectRow As DeviceDescriptionDataSet.ObjectsRow = Nothing

            m_ProxyDeviceDescription = New DeviceDescriptionDataSet
            ' Value expression updates are suspended while rows are added; the mode is set again
            ' at the end from the source.
            m_ProxyDeviceDescription.ValueExpressionUpdateMode = DeviceDescriptionDataSet.ValueExpressionUpdateModes.UpdateSuspended

            ' The proxy DD borrows the source object's DD calendar object.
            lDDRow = m_ProxyDeviceDescription.DDs.AddDDsRow("ProxyDD", Nothing, Nothing, Nothing, Nothing, aCommunicationStatisticsObject.ParentDD.DDCalendarObject, Nothing)
            lObjectRow = m_ProxyDeviceDescription.Objects.AddObjectsRow(lDDRow, lDDRow.DDName & ".ProxyObject", Nothing, Nothing, Nothing, String.Empty, Nothing, 0, 0, 0, 0, False, Nothing)
            aProxyAttribute = m_ProxyDeviceDescription.Attributes.AddAttributesRow(lObjectRow, lObjectRow.ObjectName & ".ProxyAttribute", Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            aProxyArrayField = m_ProxyDeviceDescription.Fields.AddFieldsRow(aProxyAttribute, _
                                                                  Nothing, _
                                                                  aProxyAttribute.AttributeName & ".0", _
                                                                  "0", _
                                                                  CosemTypes.CosemDataTypes.dlms_do_array, _
                                                                  Nothing, _
                                                                  Nothing, _
                                                                  Nothing, _
                                                                  Nothing, _
                                                                  Nothing, _
                                                                  Nothing, _
                                                                  Nothing, _
                                                                  Nothing)

            AddStructItem(aProxyAttribute, aProxyArrayField, aProxyStructField, 0)

            ' A source row outside any data set has no mode to copy, so the proxy falls back to
            ' updating once at first external access.
            If IsNothing(aCommunicationStatisticsObject.Table.DataSet) Then
                m_ProxyDeviceDescription.ValueExpressionUpdateMode = DeviceDescriptionDataSet.ValueExpressionUpdateModes.UpdateOnceAtFirstExternalAccess
            Else
                m_ProxyDeviceDescription.ValueExpressionUpdateMode = CType(aCommunicationStatisticsObject.Table.DataSet, DeviceDescriptionDataSet).ValueExpressionUpdateMode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds one struct item named after the array field plus "." and the index, so index 2 gives
    ''' the array field name followed by ".2". It then adds three children in a fixed order.
    ''' </summary>
    Private Sub AddStructItem(ByRef aProxyAttribute As DeviceDescriptionDataSet.AttributesRow, _
                              ByRef aProxyArrayField As DeviceDescriptionDataSet.FieldsRow, _
                              ByRef aProxyStructField As DeviceDescriptionDataSet.FieldsRow, _
                              ByVal aItemIndex As Int32)
        aProxyStructField = m_ProxyDeviceDescription.Fields.AddFieldsRow(aProxyAttribute, _
                                                                         aProxyArrayField, _
                                                                         aProxyArrayField.FieldName & "." & aItemIndex.ToString, _
                                                                         "0", _
                                                                         CosemTypes.CosemDataTypes.dlms_do_struct, _
                                                                         Nothing, _
                                                                         Nothing, _
                                                                         Nothing, _
                                                                         Nothing, _
                                                                         Nothing, _
                                                                         Nothing, _
                                                                         Nothing, _
                                                                         Nothing)

        ' Children are added as CounterNr, Label, Value; AddAttributeCounterValues addresses them
        ' as ChildFields(0), (1) and (2), so this order must not change.
        aProxyArrayField.Fields.AddFieldsRow(aProxyAttribute, _
                                             aProxyStructField, _
                                             aProxyStructField.FieldName & ".CounterNr", _
                                             "CounterNr", _
                                             CosemTypes.CosemDataTypes.dlms_do_double_long_unsigned, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing)
        aProxyArrayField.Fields.AddFieldsRow(aProxyAttribute, _
                                             aProxyStructField, _
                                             aProxyStructField.FieldName & ".Label", _
                                             "Label", _
                                             CosemTypes.CosemDataTypes.dlms_do_string, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing)
        aProxyArrayField.Fields.AddFieldsRow(aProxyAttribute, _
                                             aProxyStructField, _
                                             aProxyStructField.FieldName & ".Value", _
                                             "Value", _
                                             CosemTypes.CosemDataTypes.dlms_do_long64_unsigned, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing)
    End Sub


    ''' <summary>
    ''' Produces a fresh proxy array holding one struct item per counter value found under
    ''' attributes 3 to 6, numbered across all four attributes.
    ''' </summary>
    Private Function GetArrayField(ByVal aCommunicationStatisticsObject As DeviceDescriptionDataSet.ObjectsRow) As DeviceDescriptionDataSet.FieldsRow
        Dim lProxyAttribute As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim lProxyArrayField As DeviceDescriptionDataSet.FieldsRow = Nothing
        Dim lProxyStructField As DeviceDescriptionDataSet.FieldsRow = Nothing

        ' Clearing the cached proxy forces InitProxyDeviceDescription to build a new one, so items
        ' from an earlier object do not survive.
        m_ProxyDeviceDescription = Nothing
        InitProxyDeviceDescription(aCommunicationStatisticsObject, lProxyAttribute, lProxyArrayField, lProxyStructField)

        ' Shared running index: each AddAttributeCounterValues call continues where the previous
        ' attribute stopped.
        Dim lItemIndex As Int32 = 0

        AddAttributeCounterValues(aCommunicationStatisticsObject, lProxyAttribute, lProxyArrayField, lProxyStructField, 3, lItemIndex)
        AddAttributeCounterValues(aCommunicationStatisticsObject, lProxyAttribute, lProxyArrayField, lProxyStructField, 4, lItemIndex)
        AddAttributeCounterValues(aCommunicationStatisticsObject, lProxyAttribute, lProxyArrayField, lProxyStructField, 5, lItemIndex)
        AddAttributeCounterValues(aCommunicationStatisticsObject, lProxyAttribute, lProxyArrayField, lProxyStructField, 6, lItemIndex)

        ' Removes the surplus items from the end down to the first unused index. Items are only
        ' added when the index reaches the array length, so the one possible surplus is the
        ' initial item when no value was found. Example: no values leaves lItemIndex at 0, and the
        ' single item at index 0 is deleted, leaving an empty array. With 5 values, lLastIndex is
        ' 4 and the loop from 4 down to 5 does not run.
        Dim lLastIndex As Int32 = lProxyArrayField.ChildFields.Length - 1

        ' Deleting from the highest index down keeps the lower indexes valid while rows go away.
        For lChildIndex As Int32 = lLastIndex To lItemIndex Step -1
            lProxyArrayField.Fields.DeleteArrayItem(lProxyArrayField.ChildFields(lChildIndex), DeviceDescriptionDataSet.DataRowRemovalModes.UpdateLoadOrder)
        Next

        Return lProxyArrayField
    End Function

    ''' <summary>
    ''' Copies every struct of one attribute's array into the proxy and advances aItemIndex once per
    ''' struct. A missing attribute or one without child fields adds nothing and leaves the index
    ''' unchanged.
    ''' </summary>
    Private Sub AddAttributeCounterValues(ByVal aCommunicationStatisticsObject As DeviceDescriptionDataSet.ObjectsRow, _
                                          ByVal aProxyAttribute As DeviceDescriptionDataSet.AttributesRow, _
                                          ByVal aProxyArrayField As DeviceDescriptionDataSet.FieldsRow, _
                                          ByVal aProxyStructField As DeviceDescriptionDataSet.FieldsRow, _
                                          ByVal aAttibuteIndex As Int32, _
                                          ByRef aItemIndex As Int32)
        Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = Nothing

        ' Looks the attribute up by the source object's name and attribute index in the source
        ' object's own data set.
        lAttribute = aCommunicationStatisticsObject.DDDataSet.Attributes.FindByAttribute(aCommunicationStatisticsObject.ObjectName, aAttibuteIndex, False, False)

        If Not IsNothing(lAttribute) Then
            If 0 < lAttribute.ChildFields.Length Then 'we ignore the attribute data value at all, only the counter values will be showed in the GridView
                With lAttribute.ChildFields(0) 'the actual array field
                    For Each lStructField As DeviceDescriptionDataSet.FieldsRow In .ChildFields
                        ' The proxy starts with one item, so a new struct item is added only when
                        ' the running index has reached the current length.
                        If aItemIndex >= aProxyArrayField.ChildFields.Length Then
                            AddStructItem(aProxyAttribute, aProxyArrayField, aProxyStructField, aItemIndex)
                        End If

                        ' Example: attribute 3 with 4 structs fills items 0 to 3 with CounterNr
                        ' "1" to "4", and attribute 4 then starts at item 4 with CounterNr "5".
                        ' Value is the struct field's own FieldValue, not one of its children.
                        With aProxyArrayField.ChildFields(aItemIndex)
                            'CounterNr
                            .ChildFields(0).FieldValue = (aItemIndex + 1).ToString

                            'Label
                            .ChildFields(1).FieldValue = GetCounterDescription(aItemIndex)

                            'Value
                            .ChildFields(2).FieldValue = lStructField.FieldValue
                        End With

                        aItemIndex += 1
                    Next

                End With
            End If
        End If
    End Sub

#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' The grid is always read-only, whatever the device attribute allows.
    ''' </summary>
    Protected Overrides Sub UpdateAttributeWriteAccess()
        IsAttributeWritable = False
    End Sub
#End Region

#Region "Counter Descriptions"
    ''' <summary>
    ''' 23 labels in the order the device delivers counters: 4 modem, 4 IPT, 13 TCP and 2 GPRS,
    ''' which matches the group offsets 0, 4, 8 and 21 used in ExportExcelData.
    ''' </summary>
    Private Sub InitCounterDescriptions()
        m_CounterDescriptions = New List(Of String)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_PIN_FAIL)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_SMS_SENT)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_SMS_REC)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_MODEM_RESET)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_IPT_LOGIN)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_IPT_LOGIN_FAIL)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_IPT_REQ_SEND)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_IPT_REQ_REC)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_TRANS)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_REC)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_ALIVE_SEND)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_ALIVE_REC)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_ACTIVE)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_PASSIVE)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_FAILS)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_RESETS)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_OUT_SEGS)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_IN_SEGS)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_RETRANS)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_IN_ERR)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_TCP_OUT_RST)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_GPRS_TOTAL)
        m_CounterDescriptions.Add(My.Resources.IDS_COM_STAT_GPRS_FAILED)
    End Sub

    ''' <summary>
    ''' Returns an empty label for any index at or past the list count, so counters beyond the 23
    ''' known ones still appear, without a name. A negative index would throw, but callers pass
    ''' indexes counted up from 0.
    ''' </summary>
    Private Function GetCounterDescription(ByVal aIndex As Int32) As String
        Dim lCounterDescription As String = String.Empty

        If m_CounterDescriptions.Count > aIndex Then
            lCounterDescription = m_CounterDescriptions(aIndex)
        End If

        Return lCounterDescription
    End Function
#End Region

#Region "Public Method"
    Public Sub UpdateColumnHeader()
        ' Captions are set only when GridData exists and Items.Count is above 3; column 0 keeps
        ' whatever caption it has.
        If Not IsNothing(GridData) AndAlso 3 < GridData.Items.Count Then
            With GridData.Items
                .Columns(1).Caption = My.Resources.IDS_COM_STAT_ROW_HEADER_COUNTER_NUMBER
                .Columns(2).Caption = My.Resources.IDS_COM_STAT_ROW_HEADER_COUNTER_NAME
                .Columns(3).Caption = My.Resources.IDS_COM_STAT_ROW_HEADER_VALUE
            End With
        End If
    End Sub

    ''' <summary>
    ''' The workbook name becomes the grid table title before the base export runs, so the title is
    ''' in place during that export.
    ''' </summary>
    Public Overrides Sub OpenWithExcel(ByVal aOwner As System.Windows.Forms.IWin32Window, Optional ByVal aDefaultWorkbookName As String = Nothing)
        GridTableTitle = aDefaultWorkbookName
        MyBase.OpenWithExcel(aOwner, aDefaultWorkbookName)
    End Sub

    ''' <summary>
    ''' Column 1 (counter number) is centred, column 2 (label) is left-aligned, and every other
    ''' column, including the value, is right-aligned.
    ''' </summary>
    Protected Overrides Function GetExcelHorizontalAlignmentFormat(ByVal aDataColumnIndex As Integer) As IExcelProxy.XlHAlign
        Dim lHAlignment As IExcelProxy.XlHAlign = IExcelProxy.XlHAlign.xlHAlignRight

        Select Case aDataColumnIndex
            Case 1
                lHAlignment = IExcelProxy.XlHAlign.xlHAlignCenter
            Case 2
                lHAlignment = IExcelProxy.XlHAlign.xlHAlignLeft
        End Select

        Return lHAlignment
    End Function

    ''' <summary>
    ''' The header row goes on sheet row rowOffset + 1 and data starts one row below it. The return
    ''' value is computed from the grid row count alone. Example: rowOffset 0 with 23 grid rows
    ''' gives a first data row of 2 and returns 24.
    ''' </summary>
    Public Overrides Function ExportExcelData(ByVal aOwner As System.Windows.Forms.IWin32Window, ByVal aExcelApplication As IExcelProxy, ByVal rowOffset As Integer) As Integer
        'Global Vars
        Dim lNumberOfGridRows As Integer = GridData.Items.Rows.Count
        ' Grid column 0 is never exported; both the header loop and the range groups start at
        ' column 1.
        Dim lNumberOfGridColumns As Integer = GridData.Items.Columns.Count

        'Calculated as offset relative to the number of used rows(headers, etc) + rowOffset + number of datarows - 1
        Dim lDataFirstRow As Integer = 2 + rowOffset
        ' Stored for ExportExcelRangeData, which positions each group from this offset.
        m_ExcelRowOffset = rowOffset
        Dim lDataLastRow As Integer = lDataFirstRow + lNumberOfGridRows - 1

        'General Excel range format
        Dim lRangeXLBIL As IExcelProxy.XlLineStyle = IExcelProxy.XlLineStyle.xlContinuous

        'Local Vars
        Dim lColumn As Integer = 0
        ' lOffset stays 0, so each sheet column equals its grid column.
        Dim lOffset As Int32 = 0

        ' The splash maximum is derived from the first data row and the column count; the code
        ' increments it after the headers, once per column in each exported group, and after
        ' autofit.
        Using splash As PercentageProgressSplash = CreateSplash(aOwner, lDataFirstRow + lNumberOfGridColumns - 2)
            Try
                lOffset = 0
                For i As Integer = 1 To lNumberOfGridColumns - 1
                    lColumn = i + lOffset

                    ' Headers are formatted as text ("@") and written downward-oriented and
                    ' centred, with a coloured background.
                    aExcelApplication.SetActiveWorksheetRangeFormat((rowOffset + 1), lColumn, (rowOffset + 1), lColumn, "@", IExcelProxy.CellTextOrientations.xlDown, IExcelProxy.XlHAlign.xlHAlignCenter, IExcelProxy.XlVAlign.xlVAlignTop, False, _
                                                                    IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, IExcelProxy.XlColorIndex.xlColorIndex2, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, lRangeXLBIL, IExcelProxy.XlLineStyle.xlLineStyleNone, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlLineStyleNone, IExcelProxy.XlLineStyle.xlLineStyleNone, IExcelProxy.XlColorIndex.xlColorIndex43)
                    aExcelApplication.ActiveWorksheetCell((rowOffset + 1), lColumn) = GridData.Items.Columns(i).Caption()
                Next

                ' Marks the header row as done before the row groups are exported.
                splash.Increment(1, Nothing)

                ' Offsets and row counts match the order of InitCounterDescriptions. Groups are
                ' cut short where the grid holds fewer rows.
                ExportExcelRangeData(aExcelApplication, 0, 4, 1, lNumberOfGridColumns - 1, IExcelProxy.XlColorIndex.xlColorIndex37, splash)   'Modem Counters
                ' Each group is written as its own block so that it gets its own background colour
                ' index.
                ExportExcelRangeData(aExcelApplication, 4, 4, 1, lNumberOfGridColumns - 1, IExcelProxy.XlColorIndex.xlColorIndex19, splash)   'IPT Counters
                ExportExcelRangeData(aExcelApplication, 8, 13, 1, lNumberOfGridColumns - 1, IExcelProxy.XlColorIndex.xlColorIndex35, splash)  'TCP Counters
                ' The GPRS group starts at grid row 21, the position of the first GPRS label in
                ' InitCounterDescriptions.
                ExportExcelRangeData(aExcelApplication, 21, 2, 1, lNumberOfGridColumns - 1, IExcelProxy.XlColorIndex.xlColorIndex22, splash) 'GPRS Counters

                'Autofit Column Width...
                aExcelApplication.AutofitAllActiveColumns()
                splash.Increment(1, Nothing)
            Catch
                ' Rethrows unchanged; the Finally still makes Excel visible when formatting fails
                ' partway.
                Throw
            Finally
                'As soon as all Excel format statements has been executed, the workbook will no longer be hidden
                aExcelApplication.Visible = True
            End Try
        End Using

        ' Returned even when some groups were clamped or skipped because the grid has fewer rows.
        Return lDataLastRow
    End Function

    ''' <summary>
    ''' Writes one block of grid rows column by column into the active sheet, colouring the whole
    ''' block with aColorIndex.
    ''' </summary>
    Private Overloads Sub ExportExcelRangeData(ByVal aExcelApplication As IExcelProxy, ByVal aDataRowOffset As Integer, ByVal aNumOfRows As Integer, _
                                               ByVal aColumnFrom As Integer, ByVal aColumnTo As Integer, ByVal aColorIndex As IExcelProxy.XlColorIndex, ByVal splProgress As PercentageProgressSplash)
        ' Clamps the group to the rows that exist. Example: with 22 grid rows the GPRS group at
        ' offset 21 shrinks from 2 rows to 1; with 21 rows or fewer it is skipped entirely.
        aNumOfRows = Math.Min(aNumOfRows, GridData.Items.Rows.Count - aDataRowOffset)
        If aNumOfRows <= 0 Then Return

        ' One-column buffer of aNumOfRows rows, reused for every column of the block.
        Dim lValues(aNumOfRows - 1, 0) As Object
        Dim lCosemDataType As CosemDataType = Nothing
        Dim lColumnFromOffset As Integer = 0
        ' lColumnFromOffset stays 0, so values go to the sheet column with the same number as the
        ' grid column.
        Dim lColumnToOffset As Integer = 0

        For lColumn As Integer = aColumnFrom To aColumnTo
            lColumnToOffset = lColumn + lColumnFromOffset

            ' The buffer is filled only for columns that have a field type and a String data type;
            ' each value is formatted by its COSEM type for Excel.
            If Not String.IsNullOrEmpty(GridColumnFieldType(lColumn)) Then
                lCosemDataType = CType(GridColumnFieldType(lColumn), CosemDataType)
                If Type.GetType("System.String") Is GridData.Items.Columns.Item(lColumn).DataType Then 'Because each column type could be different..., we format correctly the cells...
                    For index As Int32 = 0 To aNumOfRows - 1
                        lValues(index, 0) = GetExcelFormattedCellValue(lCosemDataType, GridData.Items.Rows.Item(index + aDataRowOffset).Item(lColumn))
                    Next
                End If
            End If

            ' Sheet row = row offset + grid row + 2. Example: with row offset 0 the TCP group
            ' (offset 8, 13 rows) lands on sheet rows 10 to 22.
            Dim lRow As Integer = m_ExcelRowOffset + aDataRowOffset + 2
            ' The number format is chosen from the column and the buffered values; alignment comes
            ' from GetExcelHorizontalAlignmentFormat.
            aExcelApplication.ActiveWorksheetFormattedRangeAsObject(lRow, lColumnToOffset, lRow + aNumOfRows - 1, lColumnToOffset, GetExcelNumberFormat(lColumn, lValues), IExcelProxy.CellTextOrientations.xlDown, GetExcelHorizontalAlignmentFormat(lColumn), IExcelProxy.XlVAlign.xlVAlignTop, False, _
                                                                    IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, IExcelProxy.XlColorIndex.xlColorIndex56, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlContinuous, IExcelProxy.XlLineStyle.xlLineStyleNone, IExcelProxy.XlLineStyle.xlLineStyleNone, aColorIndex) = lValues
            ' Advances the splash once per exported column.
            splProgress.Increment(1, Nothing)
        Next

        ' The buffer is emptied and released once all columns of the block are written.
        ReDim lValues(-1, -1)
        lValues = Nothing
    End Sub

#End Region


End Class
