' Moves a meter's tariff table between the device-description data set and a tariff dialog, in
' both directions. Each entry in the command header's model mapping pairs a logical ID with a
' model ID. The model ID, prefixed with "DD.", names an attribute in CmdData, and the logical ID's
' prefix decides how that attribute's child fields are converted. To fill the dialog, SetDlgData
' builds the date converters, InitData decodes the fields into properties and DataTable-backed
' binding sources, and the dialog then reads them. To save, GetDlgData lets the dialog write its
' edits into those same members and then encodes them back into the fields. The date converters
' live only for the length of one of those two calls.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Common.CosemTypes
Imports System.Globalization


''' <summary>
''' Command base class for reading and writing Tariff Table.
''' </summary>
Public Class GuiCmdTariffTable
    Inherits GuiCmdBaseReadWriteClass

#Region "Constants and Enums"
    ''' <summary>
    ''' Values follow declaration order, so Days is 0 and Months is 1. That is the bit kept in bit
    ''' 15 of a packed period duration, so a stored 0x800C reads as 12 Months.
    ''' </summary>
    Public Enum PeriodDurationType
        Days
        Months
    End Enum

    ''' <summary>
    ''' Column names of the DataTables behind the binding sources. Price tables get ID plus Block1
    ''' to BlockN, threshold tables get ID plus Threshold1 to ThresholdN, and AddControlMask adds
    ''' UseThreshold to price tables. BuildControlMask and the Get*DataTable methods look cells up
    ''' by these same names, so renaming one breaks the round trip.
    ''' </summary>
    Public Const BLOCK_COLUMN As String = "Block"
    Public Const ID_COLUMN As String = "ID"
    Public Const THRESHOLD_COLUMN As String = "Threshold"
    Public Const USE_THRESHOLD_COLUMN As String = "UseThreshold"

    ''' <summary>
    ''' Table shapes passed to the fill and write-back methods: price tables are NUM_OF_RATES rows
    ''' by NUM_OF_BLOCKS columns, threshold tables NUM_OF_THRESHOLDS row by NUM_OF_BLOCKTHRESHOLDS
    ''' columns. With the field stride used there, a price attribute needs at least 73 child fields
    ''' (highest index 7 * 9 + 7 + 2 = 72). A threshold attribute needs at least 9 (highest index 0
    ''' * 8 + 6 + 2 = 8).
    ''' </summary>
    Public Const NUM_OF_RATES As Integer = 8
    Public Const NUM_OF_BLOCKS As Integer = 8
    Public Const NUM_OF_BLOCKTHRESHOLDS As Integer = 7
    Public Const NUM_OF_THRESHOLDS As Integer = 1

#End Region

#Region "Fields"

    ''' <summary>
    ''' One converter per date attribute. Each is created in InitCosemDateTimeConverter and set back
    ''' to Nothing by DisposeCosemDateTimeConverter, so they are non-Nothing only during SetDlgData
    ''' and GetDlgData. A converter stays Nothing when its exact logical ID has no model mapping, or
    ''' when the field has none of the three date types.
    ''' </summary>
    Private m_CosemFutureActivationDateConverter As CosemStatuslessDateTimeConversion = Nothing
    Private m_CosemBlockPeriodStartDateConverter As CosemStatuslessDateTimeConversion = Nothing
    Private m_CosemCurrentBlockPeriodStartDateConverter As CosemStatuslessDateTimeConversion = Nothing
    Private m_CosemCurrentBlockPeriodEndDateConverter As CosemStatuslessDateTimeConversion = Nothing
    Private m_CosemBillingPeriodStartDateConverter As CosemStatuslessDateTimeConversion = Nothing
    Private m_CosemCurrentBillingPeriodStartDateConverter As CosemStatuslessDateTimeConversion = Nothing
    Private m_CosemCurrentBillingPeriodEndDateConverter As CosemStatuslessDateTimeConversion = Nothing
    ''' <summary>
    ''' Current dialog instance, replaced on each CreateDlg; ExecuteCommand reads its DialogResult.
    ''' </summary>
    Private m_Dlg As dlgTariffTable = Nothing
    ''' <summary>
    ''' Binding sources handed to the dialog. Each one's DataSource is a DataTable created on the
    ''' first fill and reused, after Reset, on later fills.
    ''' </summary>
    Private m_CurrentPriceInfo As New BindingSource
    Private m_FuturePriceInfo As New BindingSource
    Private m_CurrentBlockThresholds As New BindingSource
    Private m_FutureBlockThresholds As New BindingSource
    ''' <summary>
    ''' Plain values exchanged with the dialog: InitData sets them from the device fields, the
    ''' dialog edits them, and GetDlgData encodes them back. Dates stay at DateTime.MinValue until a
    ''' fill reads them.
    ''' </summary>
    Private m_CurrentTariffName As String = String.Empty
    Private m_FutureTariffName As String = String.Empty
    Private m_FutureActivationDate As DateTime = DateTime.MinValue
    Private m_FutureActivationTime As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Standing charges are in units, one thousandth of the stored integer, so a stored 12500
    ''' becomes 12.5.
    ''' </summary>
    Private m_CurrentStandingCharge As Double
    Private m_FutureStandingCharge As Double
    Private m_BlockPeriodStartDate As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Duration counts hold only the low 15 bits of the stored value; the matching *DuartionType
    ''' field holds bit 15.
    ''' </summary>
    Private m_BlockPeriodDuration As UInt16
    Private m_BlockPeriodDuartionType As PeriodDurationType
    Private m_CurrentBlockPeriodStartDate As DateTime = DateTime.MinValue
    Private m_CurrentBlockPeriodEndDate As DateTime = DateTime.MinValue
    Private m_BillingPeriodStartDate As DateTime = DateTime.MinValue
    Private m_BillingPeriodDuration As UInt16
    Private m_BillingPeriodDuartionType As PeriodDurationType
    Private m_CurrentBillingPeriodStartDate As DateTime = DateTime.MinValue
    Private m_CurrentBillingPeriodEndDate As DateTime = DateTime.MinValue

#End Region

#Region " Methods "
    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, _
     ByVal aCommandType As CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Names the trace output after the runtime type, so a derived command traces under its own
        ' name.
        Tracer.Name = Me.GetType().Name
    End Sub
    ''' <summary>
    ''' Prefix that, joined by a dot to a model ID, forms the attribute name looked up in CmdData.
    ''' </summary>
    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property

    Private Property CosemFutureActivationDateConverter() As CosemStatuslessDateTimeConversion
        Get
            Return m_CosemFutureActivationDateConverter
        End Get
        Set(ByVal value As CosemStatuslessDateTimeConversion)
            m_CosemFutureActivationDateConverter = value
        End Set
    End Property
    Private Property CosemBlockPeriodStartDateConverter() As CosemStatuslessDateTimeConversion
        Get
            Return m_CosemBlockPeriodStartDateConverter
        End Get
        Set(ByVal value As CosemStatuslessDateTimeConversion)
            m_CosemBlockPeriodStartDateConverter = value
        End Set
    End Property
    Private Property CosemCurrentBlockPeriodStartDateConverter() As CosemStatuslessDateTimeConversion
        Get
            Return m_CosemCurrentBlockPeriodStartDateConverter
        End Get
        Set(ByVal value As CosemStatuslessDateTimeConversion)
            m_CosemCurrentBlockPeriodStartDateConverter = value
        End Set
    End Property
    Private Property CosemCurrentBlockPeriodEndDateConverter() As CosemStatuslessDateTimeConversion
        Get
            Return m_CosemCurrentBlockPeriodEndDateConverter
        End Get
        Set(ByVal value As CosemStatuslessDateTimeConversion)
            m_CosemCurrentBlockPeriodEndDateConverter = value
        End Set
    End Property
    Private Property CosemBillingPeriodStartDateConverter() As CosemStatuslessDateTimeConversion
        Get
            Return m_CosemBillingPeriodStartDateConverter
        End Get
        Set(ByVal value As CosemStatuslessDateTimeConversion)
            m_CosemBillingPeriodStartDateConverter = value
        End Set
    End Property
    Private Property CosemCurrentBillingPeriodStartDateConverter() As CosemStatuslessDateTimeConversion
        Get
            Return m_CosemCurrentBillingPeriodStartDateConverter
        End Get
        Set(ByVal value As CosemStatuslessDateTimeConversion)
            m_CosemCurrentBillingPeriodStartDateConverter = value
        End Set
    End Property
    Private Property CosemCurrentBillingPeriodEndDateConverter() As CosemStatuslessDateTimeConversion
        Get
            Return m_CosemCurrentBillingPeriodEndDateConverter
        End Get
        Set(ByVal value As CosemStatuslessDateTimeConversion)
            m_CosemCurrentBillingPeriodEndDateConverter = value
        End Set
    End Property

    ''' <summary>
    ''' Command execution method
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()

        ' The base class runs the command first. The rest depends on m_Dlg having been created by
        ' CreateDlg, since its DialogResult is read without a Nothing check.
        MyBase.ExecuteCommand()

        ' A cancelled dialog leaves CommandMessage as the base class left it.
        If DialogResult.Cancel = m_Dlg.DialogResult Then
            Return
        End If
        CommandMessage = GetOutputString()
    End Sub
    ''' <summary>
    ''' Returns CommandMessage as it stands, so the assignment in ExecuteCommand keeps the message
    ''' unchanged.
    ''' </summary>
    Private Function GetOutputString() As String
        Return CommandMessage
    End Function

    ''' <summary>
    ''' Creating dialog
    ''' </summary>
    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As Form

        ' Disposes any dialog from an earlier run before creating a new one, so only one dialog
        ' instance is held at a time.
        If Not IsNothing(m_Dlg) Then
            m_Dlg.Dispose()
        End If
        ' The dialog receives this command so it can read and write the properties and binding
        ' sources of this class.
        m_Dlg = New dlgTariffTable(Me, DlgTitle)
        Return m_Dlg
    End Function

    ''' <summary>
    ''' Fill data into dialog fields.
    ''' </summary>
    ''' <param name="CmdDataSet">Command data.</param>
    ''' <returns>True if successful, otherwise False.</returns>
    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean

        Tracer.Trace("SetDlgData")
        Try
            ' Order matters here. The converters must exist before InitData, which reads the date
            ' fields through them. The dialog's SetDlgData runs last so it sees the filled
            ' properties and tables.
            InitCosemDateTimeConverter()
            InitData()
            m_Dlg.SetDlgData()
        Catch ex As Exception
            Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString)
            Return False
        Finally
            ' Runs on success and on failure, so the converters never outlive this call; a later
            ' GetDlgData builds fresh ones.
            DisposeCosemDateTimeConverter()
        End Try
        ' Errors are traced and return False, so True means the dialog was filled completely.
        Return True
    End Function

    ''' <summary>
    ''' Set data from dialog to command buffer.
    ''' </summary>
    ''' <param name="CmdDataSet">Command data.</param>
    ''' <returns>True if successful, otherwise False.</returns>
    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean

        ' Stays True unless a step throws. The loop writes each attribute as it goes, so after an
        ' exception the entries already processed stay changed in CmdData and the rest keep their
        ' old values.
        Dim retValue As Boolean = True

        Try
            InitCosemDateTimeConverter()
            ' The dialog first copies its edits into this command's properties and tables, and the
            ' loop below encodes those values.
            m_Dlg.GetDlgData()


            Try

                Dim id As String = Nothing
                Dim logicalID As String = Nothing
                Dim m As DeviceDescriptionDataSet.AttributesRow = Nothing

                ' Same dispatch as InitData, in reverse: each mapping entry is matched on its
                ' logical-ID prefix and its value is written back. Entries whose prefix matches
                ' none of the branches are left untouched.
                For i As Integer = 0 To CmdHeader.ModelMapping.Count - 1

                    logicalID = CmdHeader.ModelMapping.Item(i).LogicalID
                    id = DDName & "." & CmdHeader.ModelMapping.Item(i).ModelID
                    ' Non-date branches write through m's child fields. Date branches ignore m and
                    ' write through the converters, which were built over the same attributes in
                    ' InitCosemDateTimeConverter.
                    m = CType(CmdData, DeviceDescriptionDataSet).Attributes.FindByAttributeName(id)

                    ' GetPriceDataTable indexes rows and Block columns directly, so the table must
                    ' still have the shape SetPriceDataTable gave it.
                    If logicalID.StartsWith("CurrentPriceInfo") Then
                        GetPriceDataTable(CurrentPriceInfo, m, NUM_OF_RATES, NUM_OF_BLOCKS)
                    ElseIf logicalID.StartsWith("FuturePriceInfo") Then
                        GetPriceDataTable(FuturePriceInfo, m, NUM_OF_RATES, NUM_OF_BLOCKS)
                    ElseIf logicalID.StartsWith("CurrentBlockThresholds") Then
                        GetThresholdDataTable(CurrentBlockThresholds, m, NUM_OF_THRESHOLDS, NUM_OF_BLOCKTHRESHOLDS)
                    ElseIf logicalID.StartsWith("FutureBlockThresholds") Then
                        GetThresholdDataTable(FutureBlockThresholds, m, NUM_OF_THRESHOLDS, NUM_OF_BLOCKTHRESHOLDS)
                    ElseIf logicalID.StartsWith("CurrentControlMask") Then
                        ' The mask is rebuilt from the price table's UseThreshold column, which
                        ' exists only if AddControlMask ran during the fill.
                        m.ChildFields(0).FieldValue = BuildControlMask(CurrentPriceInfo).ToString()
                    ElseIf logicalID.StartsWith("FutureControlMask") Then
                        m.ChildFields(0).FieldValue = BuildControlMask(FuturePriceInfo).ToString()
                    ElseIf logicalID.StartsWith("CurrentTariffName") Then
                        ' Tariff names are stored as a hex stream of ASCII characters in the first
                        ' child field; this encodes the edited text into it.
                        ExtString.ConvertAsciiTextToHexStream(CurrentTariffName, m.ChildFields(0).FieldValue, 0)
                    ElseIf logicalID.StartsWith("FutureTariffName") Then
                        ExtString.ConvertAsciiTextToHexStream(FutureTariffName, m.ChildFields(0).FieldValue, 0)
                    ElseIf logicalID.StartsWith("FutureActivationDate") Then
                        ' Date and time are kept as two separate DateTime values in this class,
                        ' and both are written into the one FutureActivationDate converter.
                        m_CosemFutureActivationDateConverter.SetDateSubfieldShortValue(m_FutureActivationDate, True)
                        m_CosemFutureActivationDateConverter.SetTimeSubfieldLongValue(m_FutureActivationTime, False)
                    ElseIf logicalID.StartsWith("CurrentStandingCharge") Then
                        ' Scales units back to thousandths, and CLng rounds to the nearest
                        ' integer, so 12.3456 is written as 12346.
                        m.ChildFields(0).FieldValue = CLng(CurrentStandingCharge * 1000.0).ToString(CultureInfo.InvariantCulture)
                    ElseIf logicalID.StartsWith("FutureStandingCharge") Then
                        m.ChildFields(0).FieldValue = CLng(FutureStandingCharge * 1000.0).ToString(CultureInfo.InvariantCulture)
                    ElseIf logicalID.StartsWith("BlockPeriodStartDate") Then
                        m_CosemBlockPeriodStartDateConverter.SetDateSubfieldShortValue(m_BlockPeriodStartDate, True)
                    ElseIf logicalID.StartsWith("BlockPeriodDuration") Then
                        ' Packs the count into bits 0 to 14 and the type into bit 15, so 12 Months
                        ' gives 12 Or 32768 = 32780. A count above 32767 would set bit 15 itself,
                        ' so the count must fit in 15 bits for the type to survive.
                        Dim blockDuration As UInt16 = BlockPeriodDuration Or (CUShort(BlockPeriodDurationType) << 15)
                        m.ChildFields(0).FieldValue = blockDuration.ToString()
                    ElseIf logicalID.StartsWith("CurrentBlockPeriodStartDate") Then
                        m_CosemCurrentBlockPeriodStartDateConverter.SetDateSubfieldShortValue(m_CurrentBlockPeriodStartDate, True)
                    ElseIf logicalID.StartsWith("CurrentBlockPeriodEndDate") Then
                        m_CosemCurrentBlockPeriodEndDateConverter.SetDateSubfieldShortValue(m_CurrentBlockPeriodEndDate, True)
                    ElseIf logicalID.StartsWith("BillingPeriodStartDate") Then
                        m_CosemBillingPeriodStartDateConverter.SetDateSubfieldShortValue(m_BillingPeriodStartDate, True)
                    ElseIf logicalID.StartsWith("BillingPeriodDuration") Then
                        Dim billingDuration As UInt16 = BillingPeriodDuration Or (CUShort(BillingPeriodDurationType) << 15)
                        m.ChildFields(0).FieldValue = billingDuration.ToString()
                    ElseIf logicalID.StartsWith("CurrentBillingPeriodStartDate") Then
                        m_CosemCurrentBillingPeriodStartDateConverter.SetDateSubfieldShortValue(m_CurrentBillingPeriodStartDate, True)
                    ElseIf logicalID.StartsWith("CurrentBillingPeriodEndDate") Then
                        m_CosemCurrentBillingPeriodEndDateConverter.SetDateSubfieldShortValue(m_CurrentBillingPeriodEndDate, True)
                    End If
                Next
            Catch ex As Exception
                ' Rethrows unchanged, so the outer handler below does the tracing and sets the
                ' False result.
                Throw
            End Try
        Catch ex As Exception
            ' Only the exception message is traced here, unlike SetDlgData, which traces the full
            ' exception text.
            Tracer.Trace("GetDlgData: " + ex.Message)
            retValue = False
        Finally
            ' Converters are released whether or not the write-back succeeded.
            DisposeCosemDateTimeConverter()
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Intializes the data.
    ''' </summary>
    Private Sub InitData()
        ' Decodes every mapped attribute into the properties and binding sources. Any exception
        ' propagates to SetDlgData, which traces it and returns False.
        Dim id As String = Nothing
        Dim logicalID As String = Nothing
        Dim listCount As Integer = CmdHeader.ModelMapping.Count
        Try
            For i As Integer = 0 To listCount - 1

                logicalID = CmdHeader.ModelMapping.Item(i).LogicalID
                id = DDName & "." & CmdHeader.ModelMapping.Item(i).ModelID

                ' ChildFields is fetched before the prefix is tested, so every mapping entry's
                ' attribute must exist, even one that no branch handles.
                Dim childfields As DeviceDescriptionDataSet.FieldsRow() = CType(CmdData, DeviceDescriptionDataSet).Attributes.FindByAttributeName(id).ChildFields
                Dim tempBindingSource As BindingSource
                ' Because StartsWith is used, an ID that only begins with one of these names is
                ' handled the same way. None of the tested names begins another, so branch order
                ' does not change which branch matches.
                If logicalID.StartsWith("CurrentPriceInfo") Then

                    ' The property is copied to a local, passed ByRef and assigned back, so the
                    ' property would receive any replacement binding source the callee sets.
                    tempBindingSource = CurrentPriceInfo
                    SetPriceDataTable(tempBindingSource, childfields, NUM_OF_RATES, NUM_OF_BLOCKS)
                    CurrentPriceInfo = tempBindingSource

                ElseIf logicalID.StartsWith("FuturePriceInfo") Then

                    tempBindingSource = FuturePriceInfo
                    SetPriceDataTable(tempBindingSource, childfields, NUM_OF_RATES, NUM_OF_BLOCKS)
                    FuturePriceInfo = tempBindingSource

                ElseIf logicalID.StartsWith("CurrentBlockThresholds") Then

                    tempBindingSource = CurrentBlockThresholds
                    SetThresholdDataTable(tempBindingSource, childfields, NUM_OF_THRESHOLDS, NUM_OF_BLOCKTHRESHOLDS)
                    CurrentBlockThresholds = tempBindingSource

                ElseIf logicalID.StartsWith("FutureBlockThresholds") Then

                    tempBindingSource = FutureBlockThresholds
                    SetThresholdDataTable(tempBindingSource, childfields, NUM_OF_THRESHOLDS, NUM_OF_BLOCKTHRESHOLDS)
                    FutureBlockThresholds = tempBindingSource
                ElseIf logicalID.StartsWith("CurrentControlMask") Then
                    ' The mask becomes the price table's UseThreshold column, so the price-info
                    ' entry must come before this control-mask entry in the mapping. Otherwise the
                    ' later price fill resets the table and drops the flags.
                    Dim mask As UInt16 = CType(childfields(0).FieldValue, UInt16)
                    tempBindingSource = CurrentPriceInfo
                    AddControlMask(tempBindingSource, mask)
                    CurrentPriceInfo = tempBindingSource
                ElseIf logicalID.StartsWith("FutureControlMask") Then
                    Dim mask As UInt16 = CType(childfields(0).FieldValue, UInt16)
                    tempBindingSource = FuturePriceInfo
                    AddControlMask(tempBindingSource, mask)
                    FuturePriceInfo = tempBindingSource
                ElseIf logicalID.StartsWith("CurrentTariffName") Then
                    ' Decodes the hex stream of the first child field into ASCII text and stores
                    ' it through the property.
                    ExtString.ConvertHexStreamToAsciiText(childfields(0).FieldValue, CurrentTariffName, 0)
                ElseIf logicalID.StartsWith("FutureTariffName") Then

                    ExtString.ConvertHexStreamToAsciiText(childfields(0).FieldValue, FutureTariffName, 0)
                ElseIf logicalID.StartsWith("FutureActivationDate") Then
                    ' Reads through the converter looked up by the exact ID FutureActivationDate.
                    ' An entry whose ID only begins with that name still needs the exact mapping
                    ' entry to exist, or the converter is Nothing.
                    m_FutureActivationDate = CosemDateTimeUtility.GetShortDate(m_CosemFutureActivationDateConverter.DateSubfieldValue, DeviceInfos.Calendar)
                    m_FutureActivationTime = CosemDateTimeUtility.GetLongTime(m_CosemFutureActivationDateConverter.TimeSubfieldValue, DeviceInfos.Calendar, DateTimePicker.MinimumDateTime)


                ElseIf logicalID.StartsWith("CurrentStandingCharge") Then
                    ' Stored thousandths become units, so 12500 reads as 12.5.
                    CurrentStandingCharge = CType(childfields(0).FieldValue, Double) / 1000.0
                ElseIf logicalID.StartsWith("FutureStandingCharge") Then
                    FutureStandingCharge = CType(childfields(0).FieldValue, Double) / 1000.0
                ElseIf logicalID.StartsWith("BlockPeriodStartDate") Then
                    ' Only the date part is read for these period dates, each through its own
                    ' converter looked up by exact logical ID.
                    m_BlockPeriodStartDate = CosemDateTimeUtility.GetShortDate(m_CosemBlockPeriodStartDateConverter.DateSubfieldValue, DeviceInfos.Calendar)

                ElseIf logicalID.StartsWith("BlockPeriodDuration") Then
                    ' The low 15 bits are the count and bit 15 is the type, so a stored 32780
                    ' (0x800C) gives 12 and Months.
                    BlockPeriodDuration = CType(childfields(0).FieldValue, UShort) And &H7FFF
                    BlockPeriodDurationType = CType(CType(childfields(0).FieldValue, UShort) >> 15, PeriodDurationType)
                ElseIf logicalID.StartsWith("CurrentBlockPeriodStartDate") Then
                    m_CurrentBlockPeriodStartDate = CosemDateTimeUtility.GetShortDate(m_CosemCurrentBlockPeriodStartDateConverter.DateSubfieldValue, DeviceInfos.Calendar)
                ElseIf logicalID.StartsWith("CurrentBlockPeriodEndDate") Then
                    m_CurrentBlockPeriodEndDate = CosemDateTimeUtility.GetShortDate(m_CosemCurrentBlockPeriodEndDateConverter.DateSubfieldValue, DeviceInfos.Calendar)
                ElseIf logicalID.StartsWith("BillingPeriodStartDate") Then
                    m_BillingPeriodStartDate = CosemDateTimeUtility.GetShortDate(m_CosemBillingPeriodStartDateConverter.DateSubfieldValue, DeviceInfos.Calendar)
                ElseIf logicalID.StartsWith("BillingPeriodDuration") Then
                    ' Same packing as the block period duration: low 15 bits for the count, bit 15
                    ' for the type.
                    BillingPeriodDuration = CType(childfields(0).FieldValue, UShort) And &H7FFF
                    BillingPeriodDurationType = CType(CType(childfields(0).FieldValue, UShort) >> 15, PeriodDurationType)
                ElseIf logicalID.StartsWith("CurrentBillingPeriodStartDate") Then
                    m_CurrentBillingPeriodStartDate = CosemDateTimeUtility.GetShortDate(m_CosemCurrentBillingPeriodStartDateConverter.DateSubfieldValue, DeviceInfos.Calendar)
                ElseIf logicalID.StartsWith("CurrentBillingPeriodEndDate") Then
                    m_CurrentBillingPeriodEndDate = CosemDateTimeUtility.GetShortDate(m_CosemCurrentBillingPeriodEndDateConverter.DateSubfieldValue, DeviceInfos.Calendar)

                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Initializes all cosem date time fields.
    ''' </summary>
    Private Sub InitCosemDateTimeConverter()
        ' Disposes any earlier converters first, so calling this twice does not leave old ones
        ' undisposed, then builds one converter per date attribute.
        Try
            DisposeCosemDateTimeConverter()
            m_CosemFutureActivationDateConverter = GetCosemDateTimeConverter("FutureActivationDate")
            m_CosemBlockPeriodStartDateConverter = GetCosemDateTimeConverter("BlockPeriodStartDate")
            m_CosemCurrentBlockPeriodStartDateConverter = GetCosemDateTimeConverter("CurrentBlockPeriodStartDate")
            m_CosemCurrentBlockPeriodEndDateConverter = GetCosemDateTimeConverter("CurrentBlockPeriodEndDate")
            m_CosemBillingPeriodStartDateConverter = GetCosemDateTimeConverter("BillingPeriodStartDate")
            m_CosemCurrentBillingPeriodStartDateConverter = GetCosemDateTimeConverter("CurrentBillingPeriodStartDate")
            m_CosemCurrentBillingPeriodEndDateConverter = GetCosemDateTimeConverter("CurrentBillingPeriodEndDate")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Gets the cosem date time converter.
    ''' </summary>
    ''' <param name="logicalID">logicalID of the date.</param>
    ''' <returns>The CosemStatuslessDateTimeConversion object.</returns>
    Private Function GetCosemDateTimeConverter(ByVal logicalID As String) As CosemStatuslessDateTimeConversion

        Dim id As String = Nothing
        Dim m As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim modelMapping As CmdDataSet.ModelMappingRow = Nothing
        Dim CosemDateTimeConverter As CosemStatuslessDateTimeConversion = Nothing

        Try

            ' Lookup is by exact logical ID, and when no mapping entry exists the result stays
            ' Nothing.
            modelMapping = CmdHeader.ModelMapping.FindByLogicalID(logicalID)
            If Not modelMapping Is Nothing Then

                id = DDName & "." & modelMapping.ModelID
                m = CType(CmdData, DeviceDescriptionDataSet).Attributes.FindByAttributeName(id)
                ' The converter class follows the field's COSEM type. Date-time and date fields
                ' get a CosemDateTimeConversion, and statusless date-time fields get a
                ' CosemStatuslessDateTimeConversion. Any other type leaves the result Nothing.
                Select Case m.ChildFields(0).FieldTypeValue

                    Case CosemTypes.CosemDataTypes.CdtDateTime, CosemTypes.CosemDataTypes.CdtDate

                        CosemDateTimeConverter =
                         New CosemDateTimeConversion(m.ChildFields(0), CType(Nothing, CosemDataType), False, CType(Nothing, DeviceDescriptionDataSet.FieldsRow))

                    Case CosemTypes.CosemDataTypes.CdtStatuslessDateTime

                        CosemDateTimeConverter =
                         New CosemStatuslessDateTimeConversion(m.ChildFields(0), CType(Nothing, CosemDataType), False, CType(Nothing, DeviceDescriptionDataSet.FieldsRow))
                End Select

            End If
        Catch ex As Exception
            Throw
        End Try
        Return CosemDateTimeConverter
    End Function

    ''' <summary>
    ''' Sets the price data table.
    ''' </summary>
    ''' <param name="bindingSource">Data table to update.</param>
    ''' <param name="data">Update data</param>
    ''' <param name="numOfRows">Number of rows in data table</param>
    ''' <param name="numOfColumns">Number of columns in data table</param>
    Private Sub SetPriceDataTable(ByRef bindingSource As BindingSource, ByVal data As DeviceDescriptionDataSet.FieldsRow(), ByVal numOfRows As Integer, ByVal numOfColumns As Integer)

        Dim myTable As DataTable
        Dim row As DataRow

        ' The first fill creates the table and attaches it to the binding source. Later fills
        ' reuse that same table, so controls bound to the source stay bound to it.
        If bindingSource.DataSource Is Nothing Then
            myTable = New DataTable()
            bindingSource.DataSource = myTable
        Else
            myTable = CType(bindingSource.DataSource, DataTable)
        End If


        ' Columns and rows from any earlier fill are cleared first, so the table can be filled
        ' again on a later run.
        myTable.Reset()
        ' ID holds the 1-based rate number; the value columns are Block1 to BlockN.
        myTable.Columns.Add(ID_COLUMN, GetType(UInt32))

        For i As Integer = 1 To numOfColumns
            myTable.Columns.Add(BLOCK_COLUMN & CStr(i), GetType(Double))
        Next

        For i As Integer = 0 To numOfRows - 1
            row = myTable.NewRow()
            ' ID comes from the row position, so rates are numbered 1 to numOfRows regardless of
            ' the data.
            row(ID_COLUMN) = i + 1

            For j As Integer = 0 To numOfColumns - 1
                ' Child fields come in runs of numOfColumns + 1 per row, with values starting two
                ' fields in. For 8 blocks, rate 1 reads indices 2 to 9 and rate 2 reads 11 to 18.
                ' Stored integers are thousandths, so 1500 becomes 1.5.
                row(BLOCK_COLUMN & CStr(j + 1)) = CType(data(i * (numOfColumns + 1) + j + 2).FieldValue, Double) / 1000.0
            Next
            myTable.Rows.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' Sets the threshold data table.
    ''' </summary>
    ''' <param name="bindingSource">Data table to update.</param>
    ''' <param name="data">Update data</param>
    ''' <param name="numOfRows">Number of rows in data table</param>
    ''' <param name="numOfColumns">Number of columns in data table</param>
    Private Sub SetThresholdDataTable(ByRef bindingSource As BindingSource, ByVal data As DeviceDescriptionDataSet.FieldsRow(), ByVal numOfRows As Integer, ByVal numOfColumns As Integer)

        Dim myTable As DataTable
        Dim row As DataRow

        If bindingSource.DataSource Is Nothing Then
            myTable = New DataTable()
            bindingSource.DataSource = myTable
        Else
            myTable = CType(bindingSource.DataSource, DataTable)
        End If


        ' Same rule as the price table: earlier columns and rows are cleared before each fill.
        myTable.Reset()
        ' Thresholds are kept as raw unsigned integers; unlike prices they get no thousandths
        ' scaling.
        myTable.Columns.Add(ID_COLUMN, GetType(UInt32))

        For i As Integer = 1 To numOfColumns
            myTable.Columns.Add(THRESHOLD_COLUMN & CStr(i), GetType(UInt32))
        Next

        For i As Integer = 0 To numOfRows - 1
            row = myTable.NewRow()
            row(ID_COLUMN) = i + 1
            For j As Integer = 0 To numOfColumns - 1
                ' Same layout as the price table: with 7 columns, the single row reads indices 2
                ' to 8.
                row(THRESHOLD_COLUMN & CStr(j + 1)) = CType(data(i * (numOfColumns + 1) + j + 2).FieldValue, UInt32)

            Next
            myTable.Rows.Add(row)
        Next

    End Sub

    ''' <summary>
    ''' Set control mask.
    ''' </summary>
    ''' <param name="bindingSource">Data table to update.</param>
    ''' <param name="mask">Control mask</param>
    Private Sub AddControlMask(ByRef bindingSource As BindingSource, ByVal mask As UInt16)
        ' Adds the UseThreshold column without a reset, so it must run after SetPriceDataTable has
        ' reset and filled this table in the same pass. A second call on the same table would fail
        ' because the column already exists.
        Dim myTable As DataTable
        ' Each row is flagged by the bit one above its index, so the first row uses bit 1, the
        ' eighth uses bit 8 (256), and bit 0 is never read. A mask of 6 flags the first and second
        ' rows.
        Dim bitMask As UInt16 = 2

        If bindingSource.DataSource Is Nothing Then
            myTable = New DataTable()
            bindingSource.DataSource = myTable
        Else
            myTable = CType(bindingSource.DataSource, DataTable)
        End If
        myTable.Columns.Add(USE_THRESHOLD_COLUMN, GetType(Boolean))

        For i As Integer = 0 To myTable.Rows.Count - 1
            If (mask And bitMask) = 0 Then
                myTable.Rows(i)(USE_THRESHOLD_COLUMN) = False
            Else
                myTable.Rows(i)(USE_THRESHOLD_COLUMN) = True
            End If
            bitMask = bitMask << 1
        Next
    End Sub

    ''' <summary>
    ''' Builds the control mask.
    ''' </summary>
    ''' <param name="bindingSource">Data table that represents control.</param>
    ''' <returns>Control mask.</returns>
    Private Function BuildControlMask(ByVal bindingSource As BindingSource) As UInt16
        ' Inverse of AddControlMask: each row whose UseThreshold is True adds 2^(i+1), so flags on
        ' the first and third rows give 2 + 8 = 10. Bits that AddControlMask ignored on reading,
        ' bit 0 and any above the row count, come back as 0.
        Dim myTable As DataTable = CType(bindingSource.DataSource, DataTable)
        Dim mask As Integer = 0
        For i As Integer = 0 To myTable.Rows.Count - 1
            If CType(myTable.Rows(i)(USE_THRESHOLD_COLUMN), Boolean) Then
                mask = mask + CType(Math.Pow(2, i + 1), Integer)
            End If
        Next
        ' With the 8 rows the fill creates, the sum is at most 510, which fits in UInt16.
        Return CType(mask, UInt16)
    End Function

    ''' <summary>
    ''' Gets the price data table.
    ''' </summary>
    ''' <param name="inputData">Input Data Source</param>
    ''' <param name="outputData">Table to be updated</param>
    ''' <param name="numOfRows">Number of the rows</param>
    ''' <param name="numOfColumns">Number of the columns</param>
    Private Sub GetPriceDataTable(ByVal inputData As BindingSource, _
        ByRef outputData As DeviceDescriptionDataSet.AttributesRow, _
        ByVal numOfRows As Integer, _
        ByVal numOfColumns As Integer)

        ' Writes each cell back to the child-field index SetPriceDataTable read it from.
        ' Multiplying by 1000 and converting to UInt32 rounds to the nearest integer, so 1.5 is
        ' stored as 1500. A negative price cannot convert and throws, and GetDlgData reports that
        ' as a failure.
        Dim myTable As DataTable = CType(inputData.DataSource, DataTable)
        For i As Integer = 0 To numOfRows - 1
            For j As Integer = 0 To numOfColumns - 1
                outputData.ChildFields(i * (numOfColumns + 1) + j + 2).FieldValue = _
                   CType(CType(myTable.Rows(i)(BLOCK_COLUMN & CStr(j + 1)), Double) * 1000, UInt32).ToString()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Gets the threshold data table.
    ''' </summary>
    ''' <param name="inputData">Input Data Source</param>
    ''' <param name="outputData">Table to be updated</param>
    ''' <param name="numOfRows">Number of rows in table</param>
    ''' <param name="numOfColumns">Number of columns in table</param>
    Private Sub GetThresholdDataTable(ByVal inputData As BindingSource, _
        ByRef outputData As DeviceDescriptionDataSet.AttributesRow, _
        ByVal numOfRows As Integer, _
        ByVal numOfColumns As Integer)

        ' Writes the threshold cells back as text, unscaled, to the indices SetThresholdDataTable
        ' read them from.
        Dim myTable As DataTable = CType(inputData.DataSource, DataTable)
        For i As Integer = 0 To numOfRows - 1
            For j As Integer = 0 To numOfColumns - 1
                outputData.ChildFields(i * (numOfColumns + 1) + j + 2).FieldValue = _
                   myTable.Rows(i)(THRESHOLD_COLUMN & CStr(j + 1)).ToString()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Disposes all cosem date time fields.
    ''' </summary>
    Public Sub DisposeCosemDateTimeConverter()

        ' Each converter is disposed and set to Nothing, so a repeated call, or one where some
        ' converters were never created, does nothing further for them.
        If Not IsNothing(m_CosemFutureActivationDateConverter) Then
            m_CosemFutureActivationDateConverter.Dispose()
            m_CosemFutureActivationDateConverter = Nothing
        End If

        If Not IsNothing(m_CosemBlockPeriodStartDateConverter) Then
            m_CosemBlockPeriodStartDateConverter.Dispose()
            m_CosemBlockPeriodStartDateConverter = Nothing
        End If

        If Not IsNothing(m_CosemCurrentBlockPeriodStartDateConverter) Then
            m_CosemCurrentBlockPeriodStartDateConverter.Dispose()
            m_CosemCurrentBlockPeriodStartDateConverter = Nothing
        End If

        If Not IsNothing(m_CosemCurrentBlockPeriodEndDateConverter) Then
            m_CosemCurrentBlockPeriodEndDateConverter.Dispose()
            m_CosemCurrentBlockPeriodEndDateConverter = Nothing
        End If

        If Not IsNothing(m_CosemBillingPeriodStartDateConverter) Then
            m_CosemBillingPeriodStartDateConverter.Dispose()
            m_CosemBillingPeriodStartDateConverter = Nothing
        End If

        If Not IsNothing(m_CosemCurrentBillingPeriodStartDateConverter) Then
            m_CosemCurrentBillingPeriodStartDateConverter.Dispose()
            m_CosemCurrentBillingPeriodStartDateConverter = Nothing
        End If

        If Not IsNothing(m_CosemCurrentBillingPeriodEndDateConverter) Then
            m_CosemCurrentBillingPeriodEndDateConverter.Dispose()
            m_CosemCurrentBillingPeriodEndDateConverter = Nothing
        End If
    End Sub
#End Region

#Region " Properties "

    ' the data source of the grid.
    Public Property CurrentPriceInfo As BindingSource
        Get
            Return m_CurrentPriceInfo
        End Get
        Set(ByVal value As BindingSource)
            m_CurrentPriceInfo = value
        End Set
    End Property
    ' the data source of the grid.
    Public Property FuturePriceInfo As BindingSource
        Get
            Return m_FuturePriceInfo
        End Get
        Set(ByVal value As BindingSource)
            m_FuturePriceInfo = value
        End Set
    End Property
    ' the data source of the grid.
    Public Property CurrentBlockThresholds As BindingSource
        Get
            Return m_CurrentBlockThresholds
        End Get
        Set(ByVal value As BindingSource)
            m_CurrentBlockThresholds = value
        End Set
    End Property
    ' the data source of the grid.
    Public Property FutureBlockThresholds As BindingSource
        Get
            Return m_FutureBlockThresholds
        End Get
        Set(ByVal value As BindingSource)
            m_FutureBlockThresholds = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the decoded ASCII text; GetDlgData encodes whatever the dialog leaves here back into
    ''' the hex stream.
    ''' </summary>
    Public Property CurrentTariffName() As String
        Get
            Return m_CurrentTariffName
        End Get
        Set(ByVal Value As String)
            m_CurrentTariffName = Value
        End Set
    End Property
    Public Property FutureTariffName() As String
        Get
            Return m_FutureTariffName
        End Get
        Set(ByVal Value As String)
            m_FutureTariffName = Value
        End Set
    End Property
    ''' <summary>
    ''' Both values are written into the one FutureActivationDate attribute, this one through the
    ''' date subfield and FutureActivationTime through the time subfield.
    ''' </summary>
    Public Property FutureActivationDate() As DateTime
        Get
            Return m_FutureActivationDate
        End Get
        Set(ByVal Value As DateTime)
            m_FutureActivationDate = Value
        End Set
    End Property
    Public Property FutureActivationTime() As DateTime
        Get
            Return m_FutureActivationTime
        End Get
        Set(ByVal Value As DateTime)
            m_FutureActivationTime = Value
        End Set
    End Property
    ''' <summary>
    ''' Value in units; it is written back as thousandths rounded to a Long.
    ''' </summary>
    Public Property CurrentStandingCharge() As Double
        Get
            Return m_CurrentStandingCharge
        End Get
        Set(ByVal Value As Double)
            m_CurrentStandingCharge = Value
        End Set
    End Property
    Public Property FutureStandingCharge() As Double
        Get
            Return m_FutureStandingCharge
        End Get
        Set(ByVal Value As Double)
            m_FutureStandingCharge = Value
        End Set
    End Property
    Public Property BlockPeriodStartDate() As DateTime
        Get
            Return m_BlockPeriodStartDate
        End Get
        Set(ByVal Value As DateTime)
            m_BlockPeriodStartDate = Value
        End Set
    End Property
    ''' <summary>
    ''' UInt16 is not CLS-compliant, hence the attribute. Only counts up to 32767 survive packing
    ''' with the type bit.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Property BlockPeriodDuration() As UInt16
        Get
            Return m_BlockPeriodDuration
        End Get
        Set(ByVal Value As UInt16)
            m_BlockPeriodDuration = Value
        End Set
    End Property
    ''' <summary>
    ''' Encoded as bit 15 of the block period duration attribute.
    ''' </summary>
    Public Property BlockPeriodDurationType() As PeriodDurationType
        Get
            Return m_BlockPeriodDuartionType
        End Get
        Set(ByVal Value As PeriodDurationType)
            m_BlockPeriodDuartionType = Value
        End Set
    End Property
    Public Property CurrentBlockPeriodStartDate() As DateTime
        Get
            Return m_CurrentBlockPeriodStartDate
        End Get
        Set(ByVal Value As DateTime)
            m_CurrentBlockPeriodStartDate = Value
        End Set
    End Property
    Public Property CurrentBlockPeriodEndDate() As DateTime
        Get
            Return m_CurrentBlockPeriodEndDate
        End Get
        Set(ByVal Value As DateTime)
            m_CurrentBlockPeriodEndDate = Value
        End Set
    End Property
    Public Property BillingPeriodStartDate() As DateTime
        Get
            Return m_BillingPeriodStartDate
        End Get
        Set(ByVal Value As DateTime)
            m_BillingPeriodStartDate = Value
        End Set
    End Property
    <CLSCompliant(False)> _
    Public Property BillingPeriodDuration() As UInt16
        Get
            Return m_BillingPeriodDuration
        End Get
        Set(ByVal Value As UInt16)
            m_BillingPeriodDuration = Value
        End Set
    End Property
    Public Property BillingPeriodDurationType() As PeriodDurationType
        Get
            Return m_BillingPeriodDuartionType
        End Get
        Set(ByVal Value As PeriodDurationType)
            m_BillingPeriodDuartionType = Value
        End Set
    End Property
    Public Property CurrentBillingPeriodStartDate() As DateTime
        Get
            Return m_CurrentBillingPeriodStartDate
        End Get
        Set(ByVal Value As DateTime)
            m_CurrentBillingPeriodStartDate = Value
        End Set
    End Property
    Public Property CurrentBillingPeriodEndDate() As DateTime
        Get
            Return m_CurrentBillingPeriodEndDate
        End Get
        Set(ByVal Value As DateTime)
            m_CurrentBillingPeriodEndDate = Value
        End Set
    End Property


#End Region

#Region "ICmdHeader Members"

    ''' <summary>
    ''' Supplies the header data set whose ModelMapping table drives every attribute lookup in this
    ''' class.
    ''' </summary>
    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderTimeDateDataSet
    End Function

#End Region


End Class
