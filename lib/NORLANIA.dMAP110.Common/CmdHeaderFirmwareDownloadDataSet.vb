Imports System.ComponentModel
Imports System.Globalization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the segment firmware download. Names the model attributes (AttributeName
  ''' "DD.&lt;model ID&gt;" in the command's DeviceDescriptionDataSet) that the download reads,
  ''' writes and executes, and carries the model's sizes, which the business layer puts into the
  ''' header's Parameters when it loads the model (CmdModels).
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderFirmwareDownloadDataSet
    Inherits CmdDataSet

    ''' <summary>
    ''' Model IDs of the download's steps. The download finds each one as the attribute named
    ''' "DD.&lt;model ID&gt;" in the device description, so changing a value breaks that lookup
    ''' unless the model uses the new name.
    ''' </summary>
    Public Const READ_DATA_SEGMENT As String = "FirmwareDownload.ReadDataSegment"
    Public Const READ_CURRENT_DATA_SEGMENT As String = "FirmwareDownload.ReadCurrentDataSegment"
    Public Const INIT_SEGMENT_OBSERVER As String = "FirmwareDownload.InitSegmentObserver"
    Public Const WRITE_DATA_SEGMENT As String = "FirmwareDownload.WriteDataSegment"
    Public Const WRITE_CODE_SEGMENT As String = "FirmwareDownload.WriteCodeSegment"
    Public Const KEEP_CURRENT_PARAMETER As String = "FirmwareDownload.KeepCurrentParameter"
    Public Const VERIFY_DATA As String = "FirmwareDownload.VerifyData"
    Public Const VERIFY_CODE As String = "FirmwareDownload.VerifyCode"
    Public Const ACTIVATE_APPLICATION As String = "FirmwareDownload.ActivateApplication"
    ''' <summary>
    ''' The missing-segment read is addressed by the segment state model ID.
    ''' </summary>
    Public Const READ_MISSING_SEGMENTS As String = "FirmwareDownload.SegmentState"
    Public Const EEPROM_CHECK_ID As String = "FirmwareDownload.EepromCheckId"

    ''' <summary>Parameter labels the business layer fills when it loads the model.</summary>
    Public Const PARAM_RESERVED_PROGRAM_CODE_BYTES As String = "ReservedProgramCodeBytes"
    ''' <summary>
    ''' Each label holds its number as invariant integer text, which the properties below read back
    ''' through GetIntegerParameter.
    ''' </summary>
    Public Const PARAM_RESERVED_ACTIVE_PARAMETER_DATA_BYTES As String = "ReservedActiveParameterDataBytes"
    Public Const PARAM_ACTIVATION_TIME_IN_SECONDS As String = "ActivationTimeInSeconds"

    ''' <summary>
    ''' Each instance property returns its constant and has no setter, so every header reports the
    ''' same IDs as the shared constants.
    ''' </summary>
    Public ReadOnly Property ModelIdReadDataSegment As String = READ_DATA_SEGMENT
    Public ReadOnly Property ModelIdReadCurrentDataSegment As String = READ_CURRENT_DATA_SEGMENT
    Public ReadOnly Property ModelIdInitSegmentObsvr As String = INIT_SEGMENT_OBSERVER
    Public ReadOnly Property ModelIdWriteDataSegment As String = WRITE_DATA_SEGMENT
    Public ReadOnly Property ModelIdWriteCodeSegment As String = WRITE_CODE_SEGMENT
    Public ReadOnly Property ModelIdKeepCurrentParameter As String = KEEP_CURRENT_PARAMETER
    Public ReadOnly Property ModelIdVerifyData As String = VERIFY_DATA
    Public ReadOnly Property ModelIdVerifyCode As String = VERIFY_CODE
    Public ReadOnly Property ModelIdActivateApplication As String = ACTIVATE_APPLICATION
    Public ReadOnly Property ModelIdReadMissingSegments As String = READ_MISSING_SEGMENTS
    Public ReadOnly Property ModelIdEepromCheckId As String = EEPROM_CHECK_ID

    ''' <summary>
    ''' Reads 0 until the business layer has put the model's size into Parameters, and also when the
    ''' stored text isn't an Int32.
    ''' </summary>
    Public ReadOnly Property ReservedProgramCodeBytes As Integer
      Get
        Return GetIntegerParameter(PARAM_RESERVED_PROGRAM_CODE_BYTES)
      End Get
    End Property

    Public ReadOnly Property ReservedActiveParameterDataBytes As Integer
      Get
        Return GetIntegerParameter(PARAM_RESERVED_ACTIVE_PARAMETER_DATA_BYTES)
      End Get
    End Property

    ''' <summary>
    ''' Parsed like the sizes, so a missing or non-integer activation time reads as 0 seconds.
    ''' </summary>
    Public ReadOnly Property ActivationTimeInSeconds As Integer
      Get
        Return GetIntegerParameter(PARAM_ACTIVATION_TIME_IN_SECONDS)
      End Get
    End Property

    ''' <summary>
    ''' Passes "0" as the default text to GetParameterValue and parses with NumberStyles.Integer in
    ''' the invariant culture. Surrounding spaces and a leading sign are allowed, but decimals and
    ''' group separators are not: " 1024 " gives 1024, "-5" gives -5, and "12.5" and "1,024" both
    ''' give 0.
    ''' </summary>
    Protected Function GetIntegerParameter(ByVal aLabel As String) As Integer
      Dim lValue As Integer = 0
      ' TryParse's result isn't checked because on failure TryParse sets lValue to 0 itself. Text
      ' beyond the Int32 range, such as "3000000000", also ends as 0.
      Integer.TryParse(GetParameterValue(aLabel, "0"), NumberStyles.Integer, CultureInfo.InvariantCulture, lValue)
      Return lValue
    End Function

    ''' <summary>
    ''' The display text of a segment state value: the update state by its name, the flags as
    ''' Yes/No (progress) or Ok/NotOk (consistency), other values as they are.
    ''' </summary>
    Public Overridable Function GetMappedValue(ByVal aFieldName As String, ByVal aValue As String) As String
      ' Nothing returns an empty string before any field test, so the Trim and TryParse calls
      ' below never see Nothing.
      If aValue Is Nothing Then Return String.Empty
      Dim lFlag As Boolean
      Select Case aFieldName
        Case "FirmwareUpdateState"
          ' Only the update state is trimmed before matching: " 2 " gives "ActivationFailed",
          ' while "3" leaves both Select blocks and comes back unchanged from the last line.
          Select Case aValue.Trim()
            Case "0" : Return "ReadyForUpdate"
            Case "1" : Return "ActivationCompleted"
            Case "2" : Return "ActivationFailed"
          End Select
        Case "CodeVerifyProgressState", "DataVerifyProgressState"
          ' Boolean.TryParse takes "True" or "False" in any case, with surrounding spaces, and
          ' maps it to "Running" or "Idle". Numeric text such as "1" fails and is returned as it
          ' is.
          If Boolean.TryParse(aValue, lFlag) Then Return If(lFlag, "Running", "Idle")
        Case "CodeConsistencyState", "DataConsistencyState", "ShortNameListState"
          ' The consistency and short-name-list flags are parsed the same way: "true" gives "Ok"
          ' and "False" gives "NotOk".
          If Boolean.TryParse(aValue, lFlag) Then Return If(lFlag, "Ok", "NotOk")
      End Select
      ' Reached by unknown field names and by values that no branch maps, and always returns the
      ' original, untrimmed text.
      Return aValue
    End Function

  End Class

  ''' <summary>
  ''' Header of the segment firmware download V2: adds the missing-segment lists, the meter
  ''' specific parameter list and the PDU export (the business layer writes the PDUs of the
  ''' next request to a file instead of sending them).
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderFirmwareDownloadV2DataSet
    Inherits CmdHeaderFirmwareDownloadDataSet

    ''' <summary>
    ''' Stored in the PDUExportMode parameter as its number. 0 sends normally, and 1 to 6 each name
    ''' the request whose PDUs are exported, counting up from PDUExportInitiateDownload = 1.
    ''' </summary>
    Public Enum PDUExportStates
      PDUExportNormalMode = 0
      PDUExportInitiateDownload
      PDUExportCodeSegment
      PDUExportDataSegment
      PDUExportVerifyCode
      PDUExportVerifyData
      PDUExportActivateFirmware
    End Enum

    Public Const MISSING_CODE_SEGMENTS As String = "FirmwareDownload.MissingCodeSegments"
    Public Const MISSING_DATA_SEGMENTS As String = "FirmwareDownload.MissingDataSegments"
    Public Const METER_SPECIFIC_PARAMETER_LIST As String = "FirmwareDownload.MeterSpecificParameterList"
    Public Const METER_SPECIFIC_PARAMETER_LIST_STATE As String = "FirmwareDownload.MeterSpecificParameterListState"
    Public Const TOTAL_MISSING_SEGMENTS_STATE As String = "FirmwareDownload.TotalMissingSegmentsState"

    Public Const PARAM_PDU_EXPORT_MODE As String = "PDUExportMode"
    Public Const PARAM_PDU_EXPORT_FILE_NAME As String = "PDUExportFileName"
    Public Const PARAM_PDU_EXPORT_NAME As String = "PDUExportName"

    Public ReadOnly Property ModelIdMissingCodeSegments As String = MISSING_CODE_SEGMENTS
    Public ReadOnly Property ModelIdMissingDataSegments As String = MISSING_DATA_SEGMENTS
    Public ReadOnly Property ModelIdMeterSpecificParameterList As String = METER_SPECIFIC_PARAMETER_LIST
    Public ReadOnly Property ModelIdMeterSpecificParameterListState As String = METER_SPECIFIC_PARAMETER_LIST_STATE
    Public ReadOnly Property ModelIdTotalMissingSegmentsState As String = TOTAL_MISSING_SEGMENTS_STATE

    Public Property PDUExportMode As PDUExportStates
      Get
        ' Goes through GetIntegerParameter, so a missing or unparseable parameter gives 0, which
        ' is PDUExportNormalMode, and "4" gives PDUExportVerifyCode. CType does no range check, so
        ' "9" comes back as the undefined value 9.
        Return CType(GetIntegerParameter(PARAM_PDU_EXPORT_MODE), PDUExportStates)
      End Get
      Set(ByVal value As PDUExportStates)
        ' Writes the number, not the member name, in the invariant culture so that the getter's
        ' integer parse can read it back. PDUExportVerifyData is stored as "5".
        SetParameter(PARAM_PDU_EXPORT_MODE, CInt(value).ToString(CultureInfo.InvariantCulture))
      End Set
    End Property

    Public Property PDUExportFileName As String
      Get
        Return GetParameterValue(PARAM_PDU_EXPORT_FILE_NAME)
      End Get
      Set(ByVal value As String)
        SetParameter(PARAM_PDU_EXPORT_FILE_NAME, value)
      End Set
    End Property

    Public Property PDUExportName As String
      Get
        Return GetParameterValue(PARAM_PDU_EXPORT_NAME)
      End Get
      Set(ByVal value As String)
        SetParameter(PARAM_PDU_EXPORT_NAME, value)
      End Set
    End Property

    ''' <summary>
    ''' Updates the row that FindByLabel returns in place, and calls the inherited SetParameterValue
    ''' only when the label has no row yet. The export mode, file name and export name are all
    ''' written through here.
    ''' </summary>
    Private Sub SetParameter(ByVal aLabel As String, ByVal aValue As String)
      Dim lRow As ParametersRow = Parameters.FindByLabel(aLabel)
      If lRow Is Nothing Then
        SetParameterValue(aLabel, aValue)
      Else
        lRow.StringValue = aValue
      End If
    End Sub

  End Class

End Namespace
