' Converts the tariff command data set to and from values a tariff dialog can edit, and loads or
' saves that data set as an XML file. Reading runs through InitData, which builds price and
' threshold DataTables behind the binding sources and copies names, standing charges, dates and
' period settings into properties; the dialog's SetDlgData is then called. Writing runs the
' reverse path in WriteDlgDataToDS after the dialog's GetDlgData, scaling prices and charges back
' to integer thousandths and packing each period's duration type into bit 15. The rows used are
' fixed by index: TariffTable rows 0 and 1 (current, future) and PeriodTable rows 0 and 1 (block,
' billing), so the data set must hold at least two of each.
#Region " Imports "

Imports System.IO
Imports System.Xml
Imports NORLANIA.dMAP110.Common

#End Region

Public Class GuiCmdTariffTableDS
    Inherits GuiCmdBaseReadWriteClass

#Region " Declarations "

    ''' <summary>
    ''' Disposed and replaced on every CreateDlg call. ExecuteCommand, ReadDlgDataFromDS and
    ''' WriteDlgDataToDS use it without a Nothing check, so CreateDlg must have run before any of
    ''' them.
    ''' </summary>
    Private m_Dlg As dlgTariffTableDS = Nothing

    ''' <summary>
    ''' These BindingSource objects stay the same, but each InitData run gives them a new DataTable
    ''' as DataSource, so edits in the previous table are dropped.
    ''' </summary>
    Private m_CurrentPriceInfo As New BindingSource
    Private m_FuturePriceInfo As New BindingSource
    Private m_CurrentBlockThresholds As New BindingSource
    Private m_FutureBlockThresholds As New BindingSource

    Private m_CurrentTariffName As String = String.Empty
    Private m_FutureTariffName As String = String.Empty
    Private m_FutureActivationDate As DateTime = DateTime.MinValue

    ''' <summary>
    ''' Held in display units: the stored integer divided by 1000, e.g. 12345 stored becomes 12.345.
    ''' </summary>
    Private m_CurrentStandingCharge As Double
    Private m_FutureStandingCharge As Double

    ''' <summary>
    ''' Mirrors BlockPeriodRow. The stored Duration is split into a 15-bit count (this duration
    ''' field) and a one-bit PeriodDurationType.
    ''' </summary>
    Private m_BlockPeriodStartDate As DateTime = DateTime.MinValue
    Private m_BlockPeriodDuration As UInt16
    Private m_BlockPeriodDuartionType As PeriodDurationType
    Private m_CurrentBlockPeriodStartDate As DateTime = DateTime.MinValue
    Private m_CurrentBlockPeriodEndDate As DateTime = DateTime.MinValue

    Private m_BillingPeriodStartDate As DateTime = DateTime.MinValue
    Private m_BillingPeriodDuration As UInt16
    Private m_BillingPeriodDuartionType As PeriodDurationType
    Private m_CurrentBillingPeriodStartDate As DateTime = DateTime.MinValue
    Private m_CurrentBillingPeriodEndDate As DateTime = DateTime.MinValue

    ''' <summary>
    ''' Column names of the tables built for the dialog: price columns are "Block1".."Block8",
    ''' threshold columns "Threshold1".."Threshold7", plus "ID" and the per-rate "UseThreshold"
    ''' flag.
    ''' </summary>
    Public Const BLOCK_COLUMN As String = "Block"
    Public Const ID_COLUMN As String = "ID"
    Public Const THRESHOLD_COLUMN As String = "Threshold"
    Public Const USE_THRESHOLD_COLUMN As String = "UseThreshold"

    ''' <summary>
    ''' These counts also build data set column and relation names ("BlockPrice1".."BlockPrice8",
    ''' "FK_BlockPriceTable_TariffTable1".."8"), so they must match the data set schema. Seven
    ''' thresholds are the boundaries between eight blocks, named "Block1to2".."Block7to8".
    ''' </summary>
    Public Const NUM_OF_RATES As Integer = 8
    Public Const NUM_OF_BLOCKS As Integer = 8
    Public Const NUM_OF_BLOCKTHRESHOLDS As Integer = 7
    Public Const NUM_OF_THRESHOLDS As Integer = 1

#End Region

#Region " Constructor "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Constructor
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)

        ' Call the MyBase.New constructor in order to pass values to the class core.
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        Tracer.Name = Me.GetType.Name

    End Sub

#End Region

#Region " Properties "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Name for device description path
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property

#End Region

#Region "ReadWriteClass"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Derived from base class
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub ExecuteCommand()

        MyBase.ExecuteCommand()

        ' A cancelled dialog leaves CommandMessage as it is.
        If DialogResult.Cancel = m_Dlg.DialogResult Then Return

        CommandMessage = GetOutputString()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Returns the command output text
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function GetOutputString() As String

        Return CommandMessage
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Will create and return the class specific dialog
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As System.Windows.Forms.Form
        ' for clean up: release the resources that were allocated in previous use of this method  
        If Not IsNothing(m_Dlg) Then m_Dlg.Dispose()

        ' The dialog is given this command object. Its SetDlgData and GetDlgData are called from
        ' this class only after the properties are filled, or before they are read back.
        m_Dlg = New dlgTariffTableDS(Me, DlgTitle)

        Return m_Dlg
    End Function

    ''' <summary>
    '''     Set dialog input data.
    ''' </summary>
    ''' <returns>True if SetDlgData was successful</returns>
    Protected Overrides Function SetDlgData _
      (ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean

        Tracer.Trace("SetDlgData")

        ' Any exception while reading is traced and swallowed. True is returned either way, so the
        ' dialog may show default or partly loaded values.
        Try
            ReadDlgDataFromDS()
        Catch ex As Exception
            Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString)
        End Try

        Return True

    End Function

    ''' <summary>
    '''     Reads the data set into the properties and displays them
    ''' </summary>
    Private Sub ReadDlgDataFromDS()
        'Initializes all our properties values
        InitData()

        ' Runs after InitData, so the properties and binding sources already hold the data set
        ' values when the dialog reads them.
        m_Dlg.SetDlgData()
    End Sub

    ''' <summary>
    '''     Gets the dialog data and puts it into the command data object
    ''' </summary>
    ''' <returns>True if GetDlgData was successful</returns>
    Protected Overrides Function GetDlgData _
            (ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean

        Dim boolStatus As Boolean = True

        Try
            ' An exception from any write step, such as a conversion overflow, makes this return
            ' False. Steps already applied before the failure stay in the data set.
            WriteDlgDataToDS()
        Catch ex As Exception
            Tracer.Trace("GetDlgData: " & ex.Message)
            boolStatus = False
        End Try

        Return boolStatus
    End Function

    ''' <summary>
    '''     Writes the dialog values back into the data set
    ''' </summary>
    Private Sub WriteDlgDataToDS()

        ' This must come first: the dialog pushes its edits into the properties, and every
        ' following line copies those properties into the rows.
        m_Dlg.GetDlgData()

        GetPriceDataTable(CurrentPriceInfo, CurrentTariffTableRow)
        GetThresholdDataTable(CurrentBlockThresholds, CurrentTariffTableRow)
        BuildControlMask(CurrentPriceInfo, CurrentTariffTableRow)
        ' CUInt rounds to the nearest integer and throws OverflowException for negative or
        ' too-large values, e.g. 12.345 becomes 12345.
        CurrentTariffTableRow.StandingCharge = CUInt(CurrentStandingCharge * 1000)
        CurrentTariffTableRow.TariffName = CurrentTariffName

        GetPriceDataTable(FuturePriceInfo, FutureTariffTableRow)
        GetThresholdDataTable(FutureBlockThresholds, FutureTariffTableRow)
        BuildControlMask(FuturePriceInfo, FutureTariffTableRow)
        FutureTariffTableRow.StandingCharge = CUInt(FutureStandingCharge * 1000)
        FutureTariffTableRow.TariffName = FutureTariffName
        ' Only the future row carries an activation date.
        FutureTariffTableRow.ActivationDate = FutureActivationDate

        BlockPeriodRow.StartDate = BlockPeriodStartDate
        ' The count goes in the low 15 bits and the type in bit 15, e.g. 3 Months gives 3 Or
        ' &H8000 = &H8003 (32771). A count of 32768 or more would overlap the type bit.
        BlockPeriodRow.Duration = BlockPeriodDuration Or (CUShort(BlockPeriodDurationType) << 15)
        BlockPeriodRow.CurrentStartDate = CurrentBlockPeriodStartDate
        BlockPeriodRow.CurrentEndDate = CurrentBlockPeriodEndDate

        BillingPeriodRow.StartDate = BillingPeriodStartDate
        BillingPeriodRow.Duration = BillingPeriodDuration Or (CUShort(BillingPeriodDurationType) << 15)
        BillingPeriodRow.CurrentStartDate = CurrentBillingPeriodStartDate
        BillingPeriodRow.CurrentEndDate = CurrentBillingPeriodEndDate

    End Sub

#End Region

#Region " Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Initializes our property variables
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub InitData()

        ' AddControlMask must follow SetPriceDataTable, because it adds a column to the table that
        ' call has just created. The future tariff below goes through the same three steps.
        SetPriceDataTable(CurrentPriceInfo, CurrentTariffTableRow)
        SetThresholdDataTable(CurrentBlockThresholds, CurrentTariffTableRow)
        AddControlMask(CurrentPriceInfo, CurrentTariffTableRow)
        ' The division yields a Double, so no precision is lost on the way in.
        CurrentStandingCharge = CurrentTariffTableRow.StandingCharge / 1000
        CurrentTariffName = CurrentTariffTableRow.TariffName

        SetPriceDataTable(FuturePriceInfo, FutureTariffTableRow)
        SetThresholdDataTable(FutureBlockThresholds, FutureTariffTableRow)
        AddControlMask(FuturePriceInfo, FutureTariffTableRow)
        FutureStandingCharge = FutureTariffTableRow.StandingCharge / 1000
        FutureTariffName = FutureTariffTableRow.TariffName
        FutureActivationDate = FutureTariffTableRow.ActivationDate

        BlockPeriodStartDate = BlockPeriodRow.StartDate
        ' The mask keeps the low 15 bits, e.g. &H8003 gives 3.
        BlockPeriodDuration = CUShort(BlockPeriodRow.Duration) And &H7FFFUS
        ' Shifting right by 15 leaves the top bit, e.g. &H8003 gives 1, which is Months.
        BlockPeriodDurationType = CType(BlockPeriodRow.Duration >> 15, PeriodDurationType)
        CurrentBlockPeriodStartDate = BlockPeriodRow.CurrentStartDate
        CurrentBlockPeriodEndDate = BlockPeriodRow.CurrentEndDate

        BillingPeriodStartDate = BillingPeriodRow.StartDate
        BillingPeriodDuration = CUShort(BillingPeriodRow.Duration) And &H7FFFUS
        BillingPeriodDurationType = CType(BillingPeriodRow.Duration >> 15, PeriodDurationType)
        CurrentBillingPeriodStartDate = BillingPeriodRow.CurrentStartDate
        CurrentBillingPeriodEndDate = BillingPeriodRow.CurrentEndDate

    End Sub

    ''' <summary>
    '''     Fills a price table (rates x blocks) from the tariff table row
    ''' </summary>
    Private Sub SetPriceDataTable(ByRef bindingSource As BindingSource, ByVal tariffTableRow As CmdTariffTableDataSet.TariffTableRow)

        ' The table is attached before it is filled. Replacing DataSource here discards any table
        ' the binding source held before.
        Dim table As New DataTable
        bindingSource.DataSource = table

        ' Layout: ID, then Block1..Block8 as Double, with one row per rate.
        table.Columns.Add(ID_COLUMN, GetType(UInteger))
        For block As Integer = 1 To NUM_OF_BLOCKS
            table.Columns.Add(BLOCK_COLUMN & CStr(block), GetType(Double))
        Next

        ' Row index rate holds the rate with ID rate+1. AddControlMask, BuildControlMask and
        ' GetPriceDataTable all rely on this order.
        For rate As Integer = 0 To NUM_OF_RATES - 1
            Dim row As DataRow = table.NewRow()
            row(ID_COLUMN) = rate + 1

            ' The prices for rate n live in the parent BlockPriceTable row reached through
            ' relation "FK_BlockPriceTable_TariffTable" & n. A missing relation or parent row
            ' makes this or the indexing below throw.
            Dim priceRow As CmdTariffTableDataSet.BlockPriceTableRow = CType(tariffTableRow.GetParentRow( _
                tariffTableRow.Table.ParentRelations("FK_BlockPriceTable_TariffTable" & CStr(rate + 1))), CmdTariffTableDataSet.BlockPriceTableRow)

            For block As Integer = 0 To NUM_OF_BLOCKS - 1
                ' Stored prices are integers in thousandths, e.g. 1500 is shown as 1.5.
                row(BLOCK_COLUMN & CStr(block + 1)) = CDbl(priceRow("BlockPrice" & CStr(block + 1))) / 1000
            Next

            table.Rows.Add(row)
        Next

    End Sub

    ''' <summary>
    '''     Fills a threshold table from the tariff table row
    ''' </summary>
    Private Sub SetThresholdDataTable(ByRef bindingSource As BindingSource, ByVal tariffTableRow As CmdTariffTableDataSet.TariffTableRow)

        Dim table As New DataTable
        bindingSource.DataSource = table

        ' Layout: ID, then Threshold1..Threshold7 as UInteger.
        table.Columns.Add(ID_COLUMN, GetType(UInteger))
        For threshold As Integer = 1 To NUM_OF_BLOCKTHRESHOLDS
            table.Columns.Add(THRESHOLD_COLUMN & CStr(threshold), GetType(UInteger))
        Next

        ' With NUM_OF_THRESHOLDS = 1, only one row is built, from relation
        ' "FK_BlockThresholdTable_TariffTable1".
        For index As Integer = 0 To NUM_OF_THRESHOLDS - 1
            Dim row As DataRow = table.NewRow()
            row(ID_COLUMN) = index + 1

            Dim thresholdRow As CmdTariffTableDataSet.BlockThresholdTableRow = CType(tariffTableRow.GetParentRow( _
                tariffTableRow.Table.ParentRelations("FK_BlockThresholdTable_TariffTable" & CStr(index + 1))), CmdTariffTableDataSet.BlockThresholdTableRow)

            For threshold As Integer = 0 To NUM_OF_BLOCKTHRESHOLDS - 1
                ' Threshold n is read from column "Block{n}to{n+1}", e.g. Threshold1 from
                ' Block1to2 and Threshold7 from Block7to8. Unlike prices, thresholds are copied
                ' without scaling.
                row(THRESHOLD_COLUMN & CStr(threshold + 1)) = thresholdRow(BLOCK_COLUMN & CStr(threshold + 1) & "to" & CStr(threshold + 2))
            Next

            table.Rows.Add(row)
        Next

    End Sub

    ''' <summary>
    '''     Adds the use threshold column to the price table
    ''' </summary>
    Private Sub AddControlMask(ByRef bindingSource As BindingSource, ByVal tariffTableRow As CmdTariffTableDataSet.TariffTableRow)

        ' Expects DataSource to be the DataTable built by SetPriceDataTable. Calling this twice on
        ' the same table would fail, because the column already exists.
        Dim table As DataTable = CType(bindingSource.DataSource, DataTable)
        table.Columns.Add(USE_THRESHOLD_COLUMN, GetType(Boolean))

        For rate As Integer = 0 To NUM_OF_RATES - 1
            Dim priceRow As CmdTariffTableDataSet.BlockPriceTableRow = CType(tariffTableRow.GetParentRow( _
                tariffTableRow.Table.ParentRelations("FK_BlockPriceTable_TariffTable" & CStr(rate + 1))), CmdTariffTableDataSet.BlockPriceTableRow)
            ' Row index rate matches relation number rate+1, the same pairing SetPriceDataTable
            ' used when it built the row.
            table.Rows(rate)(USE_THRESHOLD_COLUMN) = priceRow.UseThreshold
        Next

    End Sub

    ''' <summary>
    '''     Writes the use threshold column back to the tariff table row
    ''' </summary>
    Private Sub BuildControlMask(ByVal bindingSource As BindingSource, ByVal tariffTableRow As CmdTariffTableDataSet.TariffTableRow)

        Dim table As DataTable = CType(bindingSource.DataSource, DataTable)

        For rate As Integer = 0 To NUM_OF_RATES - 1
            ' CBool throws on a DBNull cell, so each of the eight rows must hold a value here.
            CType(tariffTableRow.GetParentRow( _
                tariffTableRow.Table.ParentRelations("FK_BlockPriceTable_TariffTable" & CStr(rate + 1))), CmdTariffTableDataSet.BlockPriceTableRow) _
                .UseThreshold = CBool(table.Rows(rate)(USE_THRESHOLD_COLUMN))
        Next

    End Sub

    ''' <summary>
    '''     Writes the price table back to the tariff table row
    ''' </summary>
    Private Sub GetPriceDataTable(ByVal inputData As BindingSource, ByVal tariffTableRow As CmdTariffTableDataSet.TariffTableRow)

        ' Reads the same DataTable that SetPriceDataTable attached, by row index, so the rows must
        ' not be reordered or removed.
        Dim table As DataTable = CType(inputData.DataSource, DataTable)

        For rate As Integer = 0 To NUM_OF_RATES - 1
            Dim priceRow As CmdTariffTableDataSet.BlockPriceTableRow = CType(tariffTableRow.GetParentRow( _
                tariffTableRow.Table.ParentRelations("FK_BlockPriceTable_TariffTable" & CStr(rate + 1))), CmdTariffTableDataSet.BlockPriceTableRow)

            For block As Integer = 0 To NUM_OF_BLOCKS - 1
                ' Scales back to integer thousandths with rounding, e.g. 1.5 becomes 1500. Digits
                ' beyond the third decimal are lost, and a negative price throws.
                priceRow("BlockPrice" & CStr(block + 1)) = CUInt(CDbl(table.Rows(rate)(BLOCK_COLUMN & CStr(block + 1))) * 1000)
            Next
        Next

    End Sub

    ''' <summary>
    '''     Writes the threshold table back to the tariff table row
    ''' </summary>
    Private Sub GetThresholdDataTable(ByVal inputData As BindingSource, ByVal tariffTableRow As CmdTariffTableDataSet.TariffTableRow)

        Dim table As DataTable = CType(inputData.DataSource, DataTable)

        For index As Integer = 0 To NUM_OF_THRESHOLDS - 1
            Dim thresholdRow As CmdTariffTableDataSet.BlockThresholdTableRow = CType(tariffTableRow.GetParentRow( _
                tariffTableRow.Table.ParentRelations("FK_BlockThresholdTable_TariffTable" & CStr(index + 1))), CmdTariffTableDataSet.BlockThresholdTableRow)

            For threshold As Integer = 0 To NUM_OF_BLOCKTHRESHOLDS - 1
                ' The reverse of the mapping in SetThresholdDataTable, again without scaling. The
                ' cell value is assigned as is, so the column types decide any conversion.
                thresholdRow(BLOCK_COLUMN & CStr(threshold + 1) & "to" & CStr(threshold + 2)) = table.Rows(index)(THRESHOLD_COLUMN & CStr(threshold + 1))
            Next
        Next

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' The Get methods elsewhere cast DataSource to DataTable. A BindingSource replaced through
    ''' this setter must therefore have a DataTable with the expected columns before the next write.
    ''' </summary>
    Public Property CurrentPriceInfo() As BindingSource
        Get
            Return m_CurrentPriceInfo
        End Get
        Set(ByVal value As BindingSource)
            m_CurrentPriceInfo = value
        End Set
    End Property

    Public Property FuturePriceInfo() As BindingSource
        Get
            Return m_FuturePriceInfo
        End Get
        Set(ByVal value As BindingSource)
            m_FuturePriceInfo = value
        End Set
    End Property

    Public Property CurrentBlockThresholds() As BindingSource
        Get
            Return m_CurrentBlockThresholds
        End Get
        Set(ByVal value As BindingSource)
            m_CurrentBlockThresholds = value
        End Set
    End Property

    Public Property FutureBlockThresholds() As BindingSource
        Get
            Return m_FutureBlockThresholds
        End Get
        Set(ByVal value As BindingSource)
            m_FutureBlockThresholds = value
        End Set
    End Property

    Public Property CurrentTariffName() As String
        Get
            Return m_CurrentTariffName
        End Get
        Set(ByVal value As String)
            m_CurrentTariffName = value
        End Set
    End Property

    Public Property FutureTariffName() As String
        Get
            Return m_FutureTariffName
        End Get
        Set(ByVal value As String)
            m_FutureTariffName = value
        End Set
    End Property

    Public Property FutureActivationDate() As DateTime
        Get
            Return m_FutureActivationDate
        End Get
        Set(ByVal value As DateTime)
            m_FutureActivationDate = value
        End Set
    End Property

    ''' <summary>
    ''' In display units. It is multiplied by 1000 and converted to UInteger on write, so it must be
    ''' non-negative.
    ''' </summary>
    Public Property CurrentStandingCharge() As Double
        Get
            Return m_CurrentStandingCharge
        End Get
        Set(ByVal value As Double)
            m_CurrentStandingCharge = value
        End Set
    End Property

    Public Property FutureStandingCharge() As Double
        Get
            Return m_FutureStandingCharge
        End Get
        Set(ByVal value As Double)
            m_FutureStandingCharge = value
        End Set
    End Property

    Public Property BlockPeriodStartDate() As DateTime
        Get
            Return m_BlockPeriodStartDate
        End Get
        Set(ByVal value As DateTime)
            m_BlockPeriodStartDate = value
        End Set
    End Property

    ''' <summary>
    ''' Holds only the count. It must stay below 32768, because bit 15 carries
    ''' BlockPeriodDurationType in the stored Duration.
    ''' </summary>
    <CLSCompliant(False)>
    Public Property BlockPeriodDuration() As UInt16
        Get
            Return m_BlockPeriodDuration
        End Get
        Set(ByVal value As UInt16)
            m_BlockPeriodDuration = value
        End Set
    End Property

    Public Property BlockPeriodDurationType() As PeriodDurationType
        Get
            Return m_BlockPeriodDuartionType
        End Get
        Set(ByVal value As PeriodDurationType)
            m_BlockPeriodDuartionType = value
        End Set
    End Property

    Public Property CurrentBlockPeriodStartDate() As DateTime
        Get
            Return m_CurrentBlockPeriodStartDate
        End Get
        Set(ByVal value As DateTime)
            m_CurrentBlockPeriodStartDate = value
        End Set
    End Property

    Public Property CurrentBlockPeriodEndDate() As DateTime
        Get
            Return m_CurrentBlockPeriodEndDate
        End Get
        Set(ByVal value As DateTime)
            m_CurrentBlockPeriodEndDate = value
        End Set
    End Property

    Public Property BillingPeriodStartDate() As DateTime
        Get
            Return m_BillingPeriodStartDate
        End Get
        Set(ByVal value As DateTime)
            m_BillingPeriodStartDate = value
        End Set
    End Property

    <CLSCompliant(False)>
    Public Property BillingPeriodDuration() As UInt16
        Get
            Return m_BillingPeriodDuration
        End Get
        Set(ByVal value As UInt16)
            m_BillingPeriodDuration = value
        End Set
    End Property

    Public Property BillingPeriodDurationType() As PeriodDurationType
        Get
            Return m_BillingPeriodDuartionType
        End Get
        Set(ByVal value As PeriodDurationType)
            m_BillingPeriodDuartionType = value
        End Set
    End Property

    Public Property CurrentBillingPeriodStartDate() As DateTime
        Get
            Return m_CurrentBillingPeriodStartDate
        End Get
        Set(ByVal value As DateTime)
            m_CurrentBillingPeriodStartDate = value
        End Set
    End Property

    Public Property CurrentBillingPeriodEndDate() As DateTime
        Get
            Return m_CurrentBillingPeriodEndDate
        End Get
        Set(ByVal value As DateTime)
            m_CurrentBillingPeriodEndDate = value
        End Set
    End Property

#End Region

#Region "CmdData"

    Private ReadOnly Property TariffTableDataSet() As CmdTariffTableDataSet
        Get
            ' Throws InvalidCastException if CmdData is not a CmdTariffTableDataSet.
            Return CType(CmdData, CmdTariffTableDataSet)
        End Get
    End Property

    ''' <summary>
    '''     Loads the tariff data set from an xml file
    ''' </summary>
    Public Sub LoadFromXml(ByVal fileName As String)

        ' The first pass parses the whole file only to check the root element, before anything is
        ' cleared. A file that is not a tariff file then leaves the current data untouched.
        Using checkReader As New XmlTextReader(fileName)
            ' With DTD processing prohibited, a file containing a DTD makes Load throw
            ' XmlException.
            checkReader.DtdProcessing = DtdProcessing.Prohibit
            Dim document As New XmlDocument
            document.Load(checkReader)
            ' This is a prefix test on the root element's markup, so any root element name
            ' beginning with this text passes.
            If Not document.DocumentElement.OuterXml.StartsWith("<CmdTariffTableDataSet") Then
                Throw New NotSupportedException(String.Format(My.Resources.IDS_TARIFF_XML_ISNOT_TARIFF, fileName))
            End If
        End Using

        ' Cleared only after the check has passed. From here on, a failed read leaves the data set
        ' empty or partly filled.
        TariffTableDataSet.Clear()

        Using reader As New XmlTextReader(fileName)
            reader.DtdProcessing = DtdProcessing.Prohibit
            Try
                ' IgnoreSchema reads the data into the existing schema and ignores any inline
                ' schema, such as the one SaveToXml writes. Data that does not match the schema is
                ' not loaded.
                TariffTableDataSet.ReadXml(reader, XmlReadMode.IgnoreSchema)
            Catch ex As Exception
                Try
                    ' Whatever was loaded is saved as a DiffGram next to the input, e.g.
                    ' tariff.xml gives tariff_ERR.xml. A failure while writing it is ignored, so
                    ' the rethrown exception is the original read error.
                    TariffTableDataSet.WriteXml(Path.Combine(Path.GetDirectoryName(fileName), Path.GetFileNameWithoutExtension(fileName) & "_ERR.xml"), XmlWriteMode.DiffGram)
                Catch writeEx As Exception
                End Try
                Throw
            End Try
        End Using

        ' Marks the loaded rows as unchanged. ReadDlgDataFromDS then refreshes the properties and
        ' the dialog, so m_Dlg must already exist.
        TariffTableDataSet.AcceptChanges()
        ReadDlgDataFromDS()

    End Sub

    ''' <summary>
    '''     Saves the tariff data set to an xml file
    ''' </summary>
    Public Sub SaveToXml(ByVal fileName As String)

        ' Pulls the dialog's edits into the data set first, so the file matches what the dialog
        ' shows.
        WriteDlgDataToDS()

        Using writer As New XmlTextWriter(fileName, System.Text.Encoding.UTF8)
            ' WriteSchema stores the schema inline with the data. LoadFromXml skips it through
            ' IgnoreSchema.
            TariffTableDataSet.WriteXml(writer, XmlWriteMode.WriteSchema)
        End Using

    End Sub

    Private ReadOnly Property CurrentTariffTableRow() As CmdTariffTableDataSet.TariffTableRow
        Get
            ' Row 0 is the current tariff and row 1 (below) the future one. Fewer rows make these
            ' accessors throw.
            Return CType(TariffTableDataSet.TariffTable.Rows(0), CmdTariffTableDataSet.TariffTableRow)
        End Get
    End Property

    Private ReadOnly Property FutureTariffTableRow() As CmdTariffTableDataSet.TariffTableRow
        Get
            Return CType(TariffTableDataSet.TariffTable.Rows(1), CmdTariffTableDataSet.TariffTableRow)
        End Get
    End Property

    Private ReadOnly Property BlockPeriodRow() As CmdTariffTableDataSet.PeriodTableRow
        Get
            ' PeriodTable row 0 is the block period and row 1 the billing period.
            Return CType(TariffTableDataSet.PeriodTable.Rows(0), CmdTariffTableDataSet.PeriodTableRow)
        End Get
    End Property

    Private ReadOnly Property BillingPeriodRow() As CmdTariffTableDataSet.PeriodTableRow
        Get
            Return CType(TariffTableDataSet.PeriodTable.Rows(1), CmdTariffTableDataSet.PeriodTableRow)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Only values 0 and 1 fit the single bit 15 used to pack the type into Duration.
    ''' </summary>
    Public Enum PeriodDurationType As Integer
        Days = 0
        Months = 1
    End Enum

End Class
