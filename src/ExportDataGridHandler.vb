''' <summary>
''' Writes a data grid to a text stream through an exporter chosen for the grid's kind. The first
''' overload maps the command name to a subclass of the formatted exporter, and the second always
''' uses the formatted exporter on a DataGridView; both then call DoExport on the caller's writer.
''' The subclasses mainly change which rows are written by overriding IsRowExport, which checks the
''' ExportType property set just before each table is passed to ExportDataSet. The special event log
''' exporter first writes a second grid's header and data, then clears the column widths, writes two
''' blank lines, calls Init and writes the main header and data.
''' </summary>
Public Class ExportDataGridHandler

    Public Shared Overloads Sub s_ExportDataGridTXT(ByRef aStreamWriter As System.IO.StreamWriter, ByVal aCommandName As String, ByVal aDataGrid As MyDataGrid, ByVal aDataGridHeader As MyDataGrid, Optional ByVal aFromDate As String = Nothing, Optional ByVal aToDate As String = Nothing)
        Dim exporter As ExportDataGridToTXT = Nothing

        ' Names that match no case, including Nothing, fall to Case Else and get the plain
        ' formatted exporter.
        Select Case aCommandName

            Case "BillingValues"
                exporter = New ExportDataGridToTXT_BillingValues(aDataGrid, aFromDate, aToDate)

            Case "LoadProfile", "LoadProfile2", "StoredValue", "EventLog"
                exporter = New ExportDataGridToTXT_Profile(aDataGrid, aFromDate, aToDate)

            Case "EventLogParaChange" _
                 , "EventLogStrongDCField" _
                 , "EventLogOvercurrent" _
                 , "EventLogHighestMaximumDemandActual" _
                 , "EventLogHighestMaximumDemandLast" _
                 , "EventLogHighestMaximumDemandBeforeLast" _
                 , "EventLogOvervoltage" _
                 , "EventLogUndervoltage" _
                 , "EventLogPhaseLosses" _
                 , "EventLogPowerLosses" _
                 , "EventLogVoltageQualityActual" _
                 , "EventLogVoltageQualityLast" _
                 , "EventLogVoltageQualityBeforeLast" _
                 , "EventLogOvercurrentNeutral" _
                 , "EventLogUndercurrent" _
                 , "EventLogOpenShortenedCT" _
                 , "EventLogUndervoltageCurrent" _
                 , "EventLogNegativeActiveEnergy" _
                 , "EventLogPhaseSequence" _
                 , "EventLogTerminalCover" _
                 , "EventLogFrontCover"
                ' Only this branch uses aDataGridHeader; every other exporter ignores it, so
                ' passing Nothing there is harmless.
                exporter = New ExportDataGridToTXT_SpecialEventLog(aDataGrid, aDataGridHeader, aFromDate, aToDate)

            Case Else : exporter = New ExportDataGridToTXT_Formatted(aDataGrid, aFromDate, aToDate)
        End Select
        If Not IsNothing(exporter) Then
            ' DoExport writes into the caller's writer, and this method neither flushes nor closes
            ' it.
            exporter.DoExport(aStreamWriter)
        End If
    End Sub

    Public Shared Overloads Sub s_ExportDataGridTXT(ByRef aStreamWriter As System.IO.StreamWriter, ByVal aDataGridView As System.Windows.Forms.DataGridView)
        ' This overload takes no date range, so only the grid's own contents are written.
        Dim exporter As ExportDataGridToTXT = New ExportDataGridToTXT_Formatted(aDataGridView)

        If Not IsNothing(exporter) Then
            exporter.DoExport(aStreamWriter)
        End If
    End Sub
End Class

Friend Class ExportDataGridToTXT_BillingValues : Inherits ExportDataGridToTXT_Formatted

    Public Sub New(ByVal aDataGrid As MyDataGrid, Optional ByVal aFromDate As String = Nothing, Optional ByVal aToDate As String = Nothing)
        MyBase.New(aDataGrid, aFromDate, aToDate)
    End Sub

    ''' <summary>
    ''' ExportType tells which table is being written, and the row filter depends on it. For a
    ''' header of three rows, only row 0 is written, while data rows are always kept.
    ''' </summary>
    Protected Overrides Function IsRowExport(aRowIndex As Integer, aRow As DataRow) As Boolean
        Select Case ExportType
            Case ExportDataTypes.ExportHeader
                ' Only export the first line of the header
                Return (aRowIndex = 0)

            Case Else
                Return True
        End Select
    End Function

End Class

Friend Class ExportDataGridToTXT_Profile : Inherits ExportDataGridToTXT_Formatted

    Public Sub New(ByVal aDataGrid As MyDataGrid, Optional ByVal aFromDate As String = Nothing, Optional ByVal aToDate As String = Nothing)
        MyBase.New(aDataGrid, aFromDate, aToDate)
    End Sub

    Protected Overrides Function IsRowExport(aRowIndex As Integer, aRow As DataRow) As Boolean
        Select Case ExportType
            Case ExportDataTypes.ExportHeader
                ' Not export the last line which contains null data
                Return (aRowIndex < DataTable_Header.Rows.Count - 1)

            Case Else
                Return True
        End Select
    End Function

End Class

Friend Class ExportDataGridToTXT_SpecialEventLog : Inherits ExportDataGridToTXT_Formatted

    ''' <summary>
    ''' These fields stay Nothing when no header grid is given, and DoExport then skips the special
    ''' section.
    ''' </summary>
    Protected m_DataGridSpecialHeader As MyDataGrid = Nothing
    Protected m_DataSet_SpecialHeader As DataSet = Nothing
    Protected m_DataSet_SpecialData As DataSet = Nothing

    Public Sub New(ByVal aDataGrid As MyDataGrid, ByVal aDataGridHeader As MyDataGrid, Optional ByVal aFromDate As String = Nothing, Optional ByVal aToDate As String = Nothing)
        MyBase.New(aDataGrid, aFromDate, aToDate)

        If Not IsNothing(aDataGridHeader) Then
            m_DataGridSpecialHeader = aDataGridHeader
            m_DataSet_SpecialHeader = m_DataGridSpecialHeader.m_HeaderDataSet
            ' The name is set on the DataSet object the header grid holds, so the grid sees the
            ' new name too.
            m_DataSet_SpecialHeader.DataSetName = "SpecialHeader"

            ' CType throws if the grid's DataSource is not a DataTable, and setting the name fails
            ' if that table belongs to no DataSet.
            m_DataSet_SpecialData = CType(m_DataGridSpecialHeader.DataSource, DataTable).DataSet
            m_DataSet_SpecialData.DataSetName = "SpecialData"
        End If
    End Sub

    Protected ReadOnly Property DataTable_SpecialHeader As DataTable
        Get
            ' Only the first table of the DataSet is exported; DoExport reads this only after
            ' checking the DataSet is not Nothing.
            Return m_DataSet_SpecialHeader.Tables(0)
        End Get
    End Property

    Protected ReadOnly Property DataTable_SpecialData As DataTable
        Get
            Return m_DataSet_SpecialData.Tables(0)
        End Get
    End Property

    Protected Overrides Function IsRowExport(aRowIndex As Integer, aRow As DataRow) As Boolean
        Select Case ExportType
            Case ExportDataTypes.ExportHeader
                ' Not export the last line which contains null data
                Return (aRowIndex < DataTable_Header.Rows.Count - 1)

            ' Of the second grid's header, only its first row is written.
            Case ExportDataTypes.ExportSpecialHeader
                ' Only export the first line
                Return (aRowIndex = 0)

            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Every column is written, whatever the base class would filter out.
    ''' </summary>
    Protected Overrides Function IsColumnExport(aColumnIndex As Integer, aColumn As DataColumn) As Boolean
        Return True
    End Function

    Public Overrides Sub DoExport(ByRef aStreamWriter As System.IO.StreamWriter)
        Me.WriteDates(aStreamWriter)

        If Not IsNothing(m_DataSet_SpecialHeader) Then
            ' Both special tables go through InitColumnWidthDictionary before either is written,
            ' so the widths used while writing come from both tables.
            Me.InitColumnWidthDictionary(Me.DataTable_SpecialHeader)
        End If
        If Not IsNothing(m_DataSet_SpecialData) Then
            Me.InitColumnWidthDictionary(Me.DataTable_SpecialData)
        End If

        If Not IsNothing(m_DataSet_SpecialHeader) Then
            ' ExportType must be set before each ExportDataSet call because IsRowExport selects
            ' its filter from it.
            Me.ExportType = ExportDataTypes.ExportSpecialHeader
            ExportDataSet(aStreamWriter, Me.DataTable_SpecialHeader)
        End If
        If Not IsNothing(m_DataSet_SpecialData) Then
            Me.ExportType = ExportDataTypes.ExportSpecialData
            ExportDataSet(aStreamWriter, Me.DataTable_SpecialData)
        End If

        ' Initialize the column width after exporting special header and special data
        m_ColumnWidth.Clear()
        ' Two blank lines separate the special section from the main grid output.
        aStreamWriter.WriteLine()
        aStreamWriter.WriteLine()

        ' Init runs after the widths are cleared and before the main header and data are written.
        Init()

        Me.ExportType = ExportDataTypes.ExportHeader
        ' The main header loses its last row through IsRowExport, as in the profile exporter.
        ExportDataSet(aStreamWriter, m_DataSet_Header.Tables(0))

        Me.ExportType = ExportDataTypes.ExportData
        ExportDataSet(aStreamWriter, m_DataSet_Data.Tables(0))
    End Sub
End Class

''' <summary>
''' Adds no members of its own; it is a Panel that also carries the IInvisibleControl interface.
''' </summary>
Public Class InvisiblePanel
    Inherits System.Windows.Forms.Panel
    Implements IInvisibleControl
End Class
