' Stand-in for the business layer's segment firmware download (the layer that talks to real meters is not available here; see README): loads the download model, keeps the code and data segments it receives, verifies them by hash and activates the new firmware on the simulated meter.
Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports System.Text
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The simulated meter's segment download (command FirmwareDownload). A CmdModels request
    ''' whose data is no model yet, or whose model's firmware is "undefined" (after a reconnect),
    ''' answers the model (attributes "DD.&lt;model ID&gt;" of CmdHeaderFirmwareDownloadDataSet)
    ''' and the sizes in the header's parameters (meter keys of the same names, command
    ''' FirmwareDownload). Every other request works on the selected attributes, in order:
    ''' initiate resets what was received and checks the lengths; a segment (64 bytes, hex) is
    ''' taken when its index is within the reserved size and leaves no gap behind the segments
    ''' received (a resend of a received one replaces it); verify compares the SHA-256 of all
    ''' segments with the hash sent; activation needs verified code (and verified or kept data)
    ''' and makes the identification in the code image's first 16 bytes (ASCII, zero padded) the
    ''' meter's firmware. The received image stays under meter keys "ReceivedCode"/"ReceivedData".
    ''' FirmwareDownloadV2 loads the model with cmdDataExtern as well and talks to the same
    ''' memory, but the meter keeps track of what is missing: segments are taken in any order, a
    ''' request takes at most "SegmentsPerRequest" segments (meter key; 0 or none: no limit) and
    ''' loses the rest, and the V2 attributes report the segment state, the missing indices and
    ''' the meter specific parameter list (meter key "MeterSpecificParameterList", short names
    ''' separated by commas; a valid list has short names that are multiples of 8).
    ''' </summary>
    Public NotInheritable Class MeterFirmwareDownload
        Implements IMeterCommandHandler

        Public Const CMD_FIRMWARE_DOWNLOAD As String = "FirmwareDownload"
        Public Const CMD_FIRMWARE_DOWNLOAD_V2 As String = "FirmwareDownloadV2"
        Public Const KEY_SEGMENTS_PER_REQUEST As String = "SegmentsPerRequest"
        Public Const KEY_PARAMETER_LIST As String = "MeterSpecificParameterList"
        Private Const NO_SEGMENT As String = "65535"
        Private Const MISSING_LIST_LENGTH As Integer = 8
        Public Const SEGMENT_SIZE As Integer = 64
        Public Const KEY_RECEIVED_CODE As String = "ReceivedCode"
        Public Const KEY_RECEIVED_DATA As String = "ReceivedData"
        Private Const DD_PREFIX As String = "DD."
        Private Const UNDEFINED_FIRMWARE As String = "undefined"
        Private Const DEFAULT_CODE_BYTES As Integer = 512
        Private Const DEFAULT_DATA_BYTES As Integer = 256
        Private Const IDENTIFICATION_LENGTH As Integer = 16

        Private Enum UpdateStates
            ReadyForUpdate = 0
            ActivationCompleted = 1
            ActivationFailed = 2
        End Enum

        Private Class DownloadState
            Public Initiated As Boolean = False
            Public ReadOnly Code As New SortedDictionary(Of Integer, String)
            Public ReadOnly Data As New SortedDictionary(Of Integer, String)
            Public CodeOk As Boolean = False
            Public DataOk As Boolean = False
            Public UpdateState As UpdateStates = UpdateStates.ReadyForUpdate
            Public CodeSegments As Integer = 0
            Public DataSegments As Integer = 0
            Public ParameterListOk As Boolean = True
            Public TakenInRequest As Integer = 0
        End Class

        Private Shared ReadOnly s_States As New ConditionalWeakTable(Of SimulatedMeter, DownloadState)

        Private Shared ReadOnly s_ModelIds As String() = {
            CmdHeaderFirmwareDownloadDataSet.READ_DATA_SEGMENT, CmdHeaderFirmwareDownloadDataSet.INIT_SEGMENT_OBSERVER,
            CmdHeaderFirmwareDownloadDataSet.WRITE_DATA_SEGMENT, CmdHeaderFirmwareDownloadDataSet.WRITE_CODE_SEGMENT,
            CmdHeaderFirmwareDownloadDataSet.KEEP_CURRENT_PARAMETER, CmdHeaderFirmwareDownloadDataSet.VERIFY_DATA,
            CmdHeaderFirmwareDownloadDataSet.VERIFY_CODE, CmdHeaderFirmwareDownloadDataSet.ACTIVATE_APPLICATION,
            CmdHeaderFirmwareDownloadDataSet.READ_MISSING_SEGMENTS, CmdHeaderFirmwareDownloadDataSet.EEPROM_CHECK_ID}

        Private Shared ReadOnly s_StateFields As String() = {"CodeVerifyProgressState", "CodeConsistencyState", "DataVerifyProgressState", "DataConsistencyState", "FirmwareUpdateState"}

        Private Shared ReadOnly s_ModelIdsV2 As String() = {
            CmdHeaderFirmwareDownloadV2DataSet.MISSING_CODE_SEGMENTS, CmdHeaderFirmwareDownloadV2DataSet.MISSING_DATA_SEGMENTS,
            CmdHeaderFirmwareDownloadV2DataSet.METER_SPECIFIC_PARAMETER_LIST, CmdHeaderFirmwareDownloadV2DataSet.METER_SPECIFIC_PARAMETER_LIST_STATE,
            CmdHeaderFirmwareDownloadV2DataSet.TOTAL_MISSING_SEGMENTS_STATE}

        Private Shared ReadOnly s_TotalStateFields As String() = {"CodeVerifyProgressState", "CodeConsistencyState", "DataVerifyProgressState", "DataConsistencyState", "FirmwareUpdateState",
            "MissingCodeSegments", "MissingDataSegments", "ShortNameListState", "TotalNumberOfCodeSegments", "TotalNumberOfDataSegments", "AccurateCodeLength", "AccurateDataLength"}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return String.Equals(CMD_FIRMWARE_DOWNLOAD, aCommandName, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(CMD_FIRMWARE_DOWNLOAD_V2, aCommandName, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lModel As DeviceDescriptionDataSet = TryCast(aCmdData, DeviceDescriptionDataSet)
            Dim lState As DownloadState = s_States.GetValue(aMeter, Function(m) New DownloadState())
            Dim lHeaderV2 As CmdHeaderFirmwareDownloadV2DataSet = TryCast(aCmdHeader, CmdHeaderFirmwareDownloadV2DataSet)
            If lHeaderV2 IsNot Nothing AndAlso lHeaderV2.PDUExportMode <> CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportNormalMode Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", "The meter simulation has no PDU export.")
                Return
            End If
            SyncLock lState
                If lModel Is Nothing OrElse lModel.SingletonDD Is Nothing OrElse String.Equals(UNDEFINED_FIRMWARE, lModel.SingletonDD.DDFirmware, StringComparison.OrdinalIgnoreCase) Then
                    If Not String.Equals(CmdDataSet.CmdTypes.CmdModels.ToString(), aCommandType, StringComparison.OrdinalIgnoreCase) AndAlso
                       Not (lHeaderV2 IsNot Nothing AndAlso String.Equals(CmdDataSet.CmdTypes.cmdDataExtern.ToString(), aCommandType, StringComparison.OrdinalIgnoreCase)) Then
                        aCmdHeader.Errors.AddErrorsRow("MAP", "", "The firmware download has no model loaded.")
                        Return
                    End If
                    aCmdData = CreateModel(aMeter, lHeaderV2 IsNot Nothing)
                    BlController.SetParameter(aCmdHeader, CmdHeaderFirmwareDownloadDataSet.PARAM_RESERVED_PROGRAM_CODE_BYTES, CodeBytes(aMeter).ToString(CultureInfo.InvariantCulture))
                    BlController.SetParameter(aCmdHeader, CmdHeaderFirmwareDownloadDataSet.PARAM_RESERVED_ACTIVE_PARAMETER_DATA_BYTES, DataBytes(aMeter).ToString(CultureInfo.InvariantCulture))
                    BlController.SetParameter(aCmdHeader, CmdHeaderFirmwareDownloadDataSet.PARAM_ACTIVATION_TIME_IN_SECONDS, If(aMeter.GetValue(CMD_FIRMWARE_DOWNLOAD, CmdHeaderFirmwareDownloadDataSet.PARAM_ACTIVATION_TIME_IN_SECONDS), "0"))
                    Return
                End If
                lState.TakenInRequest = 0
                For Each lAttribute As DeviceDescriptionDataSet.AttributesRow In lModel.Attributes.Select("Selected = True")
                    lAttribute.ClearErrors()
                    Dim lRefusal As String = If(lHeaderV2 Is Nothing, ExecuteAttribute(aMeter, lState, lModel, lAttribute), ExecuteAttributeV2(aMeter, lState, lModel, lAttribute, String.Equals(CmdDataSet.CmdTypes.cmdWriteExtern.ToString(), aCommandType, StringComparison.OrdinalIgnoreCase)))
                    If lRefusal IsNot Nothing Then lAttribute.RowError = lRefusal
                Next
            End SyncLock
        End Sub

        Private Shared Function GetSize(ByVal aMeter As SimulatedMeter, ByVal aKey As String, ByVal aDefault As Integer) As Integer
            Dim lValue As Integer
            If Integer.TryParse(aMeter.GetValue(CMD_FIRMWARE_DOWNLOAD, aKey), NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) AndAlso lValue > 0 Then Return lValue
            Return aDefault
        End Function

        Private Shared Function CodeBytes(ByVal aMeter As SimulatedMeter) As Integer
            Return GetSize(aMeter, CmdHeaderFirmwareDownloadDataSet.PARAM_RESERVED_PROGRAM_CODE_BYTES, DEFAULT_CODE_BYTES)
        End Function

        Private Shared Function DataBytes(ByVal aMeter As SimulatedMeter) As Integer
            Return GetSize(aMeter, CmdHeaderFirmwareDownloadDataSet.PARAM_RESERVED_ACTIVE_PARAMETER_DATA_BYTES, DEFAULT_DATA_BYTES)
        End Function

#Region "Model"

        ''' <summary>
        ''' The download model: the segment writes and the initiate take a structure (0, index or
        ''' code length, segment or data length); the segment read and the state read take a
        ''' selector parameter and answer in "…Selector0Response"; verify takes the hash.
        ''' </summary>
        Private Shared Function CreateModel(ByVal aMeter As SimulatedMeter, ByVal aV2 As Boolean) As DeviceDescriptionDataSet
            Dim lModel As New DeviceDescriptionDataSet
            lModel.DDs.AddDDsRow("FirmwareDownload_" & aMeter.ModelId, aMeter.ModelId, aMeter.Firmware, aMeter.DeviceId, Nothing, Nothing, Nothing)
            If aV2 Then AddModelV2(lModel)
            For Each lModelId As String In s_ModelIds
                Dim lName As String = DD_PREFIX & lModelId
                Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = lModel.Attributes.AddAttributesRow(Nothing, 2, lName)
                Select Case lModelId
                    Case CmdHeaderFirmwareDownloadDataSet.INIT_SEGMENT_OBSERVER, CmdHeaderFirmwareDownloadDataSet.WRITE_CODE_SEGMENT, CmdHeaderFirmwareDownloadDataSet.WRITE_DATA_SEGMENT
                        Dim lStruct As DeviceDescriptionDataSet.FieldsRow = lModel.Fields.AddFieldsRow(lAttribute, Nothing, 0, lName & ".0", CosemTypes.CosemDataTypes.Structure, Nothing)
                        For lIndex As Integer = 0 To 2
                            lModel.Fields.AddFieldsRow(Nothing, lStruct, lIndex, lName & ".0." & lIndex.ToString(CultureInfo.InvariantCulture), If(lIndex = 2 AndAlso lModelId <> CmdHeaderFirmwareDownloadDataSet.INIT_SEGMENT_OBSERVER, CosemTypes.CosemDataTypes.OctetString, CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED), Nothing)
                        Next
                    Case CmdHeaderFirmwareDownloadDataSet.READ_DATA_SEGMENT, CmdHeaderFirmwareDownloadDataSet.READ_MISSING_SEGMENTS
                        Dim lResponse As DeviceDescriptionDataSet.FieldsRow = lModel.Fields.AddFieldsRow(lAttribute, Nothing, 0, lName & ".Selector0Response", CosemTypes.CosemDataTypes.Structure, Nothing)
                        If lModelId = CmdHeaderFirmwareDownloadDataSet.READ_DATA_SEGMENT Then
                            lModel.Fields.AddFieldsRow(Nothing, lResponse, 0, lName & ".Segment", CosemTypes.CosemDataTypes.OctetString, Nothing)
                        Else
                            For lIndex As Integer = 0 To s_StateFields.Length - 1
                                lModel.Fields.AddFieldsRow(Nothing, lResponse, lIndex, lName & "." & s_StateFields(lIndex), CosemTypes.CosemDataTypes.Boolean, Nothing)
                            Next
                        End If
                        lModel.Fields.AddFieldsRow(lAttribute, Nothing, 1, lName & ".Selector0", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, Nothing)
                    Case CmdHeaderFirmwareDownloadDataSet.VERIFY_CODE, CmdHeaderFirmwareDownloadDataSet.VERIFY_DATA, CmdHeaderFirmwareDownloadDataSet.EEPROM_CHECK_ID
                        lModel.Fields.AddFieldsRow(lAttribute, Nothing, 0, lName & ".0", CosemTypes.CosemDataTypes.OctetString, Nothing)
                End Select
            Next
            lModel.AcceptChanges()
            Return lModel
        End Function

#End Region

#Region "Requests"

        ''' <summary>Runs one selected attribute; the refusal text, or Nothing when it was taken.</summary>
        Private Shared Function ExecuteAttribute(ByVal aMeter As SimulatedMeter, ByVal aState As DownloadState, ByVal aModel As DeviceDescriptionDataSet, ByVal aAttribute As DeviceDescriptionDataSet.AttributesRow) As String
            Dim lModelId As String = If(aAttribute.AttributeName, String.Empty)
            If lModelId.StartsWith(DD_PREFIX, StringComparison.Ordinal) Then lModelId = lModelId.Substring(DD_PREFIX.Length)
            Select Case lModelId
                Case CmdHeaderFirmwareDownloadDataSet.EEPROM_CHECK_ID
                    aAttribute.ChildFields(0).FieldValue = aMeter.Firmware
                Case CmdHeaderFirmwareDownloadDataSet.READ_MISSING_SEGMENTS
                    Dim lResponse As DeviceDescriptionDataSet.FieldsRow = aModel.Fields.GetSelectorResponseFieldAt(aAttribute, 0)
                    Dim lValues As String() = {"False", aState.CodeOk.ToString(), "False", aState.DataOk.ToString(), CInt(aState.UpdateState).ToString(CultureInfo.InvariantCulture)}
                    For lIndex As Integer = 0 To lValues.Length - 1
                        lResponse.ChildFields(lIndex).FieldValue = lValues(lIndex)
                    Next
                Case CmdHeaderFirmwareDownloadDataSet.READ_DATA_SEGMENT
                    Dim lIndex As Integer = ToInteger(aModel.Fields.GetSelectorParameterFieldAt(aAttribute, 0).FieldValue)
                    If lIndex < 0 OrElse lIndex >= DataBytes(aMeter) \ SEGMENT_SIZE Then Return "No data segment " & lIndex.ToString(CultureInfo.InvariantCulture) & "."
                    aModel.Fields.GetSelectorResponseFieldAt(aAttribute, 0).ChildFields(0).FieldValue = ActiveDataSegment(aMeter, lIndex)
                Case CmdHeaderFirmwareDownloadDataSet.INIT_SEGMENT_OBSERVER
                    Dim lFields As DeviceDescriptionDataSet.FieldsRow = aAttribute.ChildFields(0)
                    If ToInteger(lFields.ChildFields(1).FieldValue) <> CodeBytes(aMeter) OrElse ToInteger(lFields.ChildFields(2).FieldValue) <> DataBytes(aMeter) Then
                        Return "The code or data length does not fit the meter's memory."
                    End If
                    aState.Initiated = True
                    aState.Code.Clear() : aState.Data.Clear()
                    aState.CodeSegments = CodeBytes(aMeter) \ SEGMENT_SIZE
                    aState.DataSegments = DataBytes(aMeter) \ SEGMENT_SIZE
                    aState.CodeOk = False : aState.DataOk = False
                    aState.UpdateState = UpdateStates.ReadyForUpdate
                Case CmdHeaderFirmwareDownloadDataSet.WRITE_CODE_SEGMENT
                    Dim lRefusal As String = TakeSegment(aState, aState.Code, CodeBytes(aMeter), aAttribute.ChildFields(0))
                    If lRefusal Is Nothing Then aState.CodeOk = False
                    Return lRefusal
                Case CmdHeaderFirmwareDownloadDataSet.WRITE_DATA_SEGMENT
                    Dim lRefusal As String = TakeSegment(aState, aState.Data, DataBytes(aMeter), aAttribute.ChildFields(0))
                    If lRefusal Is Nothing Then aState.DataOk = False
                    Return lRefusal
                Case CmdHeaderFirmwareDownloadDataSet.VERIFY_CODE
                    aState.CodeOk = Verify(aMeter, aState.Code, CodeBytes(aMeter), aAttribute.ChildFields(0).FieldValue)
                    If aState.CodeOk Then aMeter.SetValue(CMD_FIRMWARE_DOWNLOAD, KEY_RECEIVED_CODE, Concat(aState.Code))
                Case CmdHeaderFirmwareDownloadDataSet.VERIFY_DATA
                    aState.DataOk = Verify(aMeter, aState.Data, DataBytes(aMeter), aAttribute.ChildFields(0).FieldValue)
                    If aState.DataOk Then aMeter.SetValue(CMD_FIRMWARE_DOWNLOAD, KEY_RECEIVED_DATA, Concat(aState.Data))
                Case CmdHeaderFirmwareDownloadDataSet.KEEP_CURRENT_PARAMETER
                    If Not aState.Initiated Then Return "No download initiated."
                    aState.Data.Clear()
                    aState.DataOk = True
                Case CmdHeaderFirmwareDownloadDataSet.ACTIVATE_APPLICATION
                    If Not aState.Initiated Then Return "No download initiated."
                    If aState.CodeOk AndAlso aState.DataOk Then
                        aMeter.Firmware = Identification(Concat(aState.Code))
                        aState.UpdateState = UpdateStates.ActivationCompleted
                    Else
                        aState.UpdateState = UpdateStates.ActivationFailed
                    End If
                    aState.Initiated = False
                Case Else
                    Return "The meter has no " & aAttribute.AttributeName & "."
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the segment (0, index, hex) of a write: after an initiate, 64 bytes, an index
        ''' within the reserved size and not beyond the next one expected.
        ''' </summary>
        Private Shared Function TakeSegment(ByVal aState As DownloadState, ByVal aSegments As SortedDictionary(Of Integer, String), ByVal aReservedBytes As Integer, ByVal aFields As DeviceDescriptionDataSet.FieldsRow, Optional ByVal aAnyOrder As Boolean = False) As String
            If Not aState.Initiated Then Return "No download initiated."
            Dim lIndex As Integer = ToInteger(aFields.ChildFields(1).FieldValue)
            Dim lSegment As String = aFields.ChildFields(2).FieldValue
            Dim lBytes As Byte() = LGHashUtility.FromHex(lSegment)
            If lIndex < 0 OrElse lIndex >= aReservedBytes \ SEGMENT_SIZE Then Return "Segment index " & lIndex.ToString(CultureInfo.InvariantCulture) & " out of range."
            If lBytes Is Nothing OrElse lBytes.Length <> SEGMENT_SIZE Then Return "Segment " & lIndex.ToString(CultureInfo.InvariantCulture) & " is not " & SEGMENT_SIZE.ToString(CultureInfo.InvariantCulture) & " bytes."
            If Not aAnyOrder AndAlso lIndex > aSegments.Count Then Return "Segment " & lIndex.ToString(CultureInfo.InvariantCulture) & " out of order."
            aSegments(lIndex) = lSegment.ToUpperInvariant()
            Return Nothing
        End Function

        ''' <summary>All segments of the reserved size are there and their hash is aHash.</summary>
        Private Shared Function Verify(ByVal aMeter As SimulatedMeter, ByVal aSegments As SortedDictionary(Of Integer, String), ByVal aReservedBytes As Integer, ByVal aHash As String) As Boolean
            If aSegments.Count <> aReservedBytes \ SEGMENT_SIZE Then Return False
            Dim lDevice As New DeviceInformation(aMeter.DeviceId, aMeter.ModelId, aMeter.Firmware, aMeter.ConfigId, aMeter.SoftwareConfigId, aMeter.TransmittingContacts)
            Return String.Equals(LGHashUtility.GetHash(Concat(aSegments), True, lDevice), If(aHash, String.Empty).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function Concat(ByVal aSegments As SortedDictionary(Of Integer, String)) As String
            Return String.Concat(aSegments.Values)
        End Function

        ''' <summary>Data segment aIndex of the active parameter data (zeros where none was loaded).</summary>
        Private Shared Function ActiveDataSegment(ByVal aMeter As SimulatedMeter, ByVal aIndex As Integer) As String
            Dim lData As String = If(aMeter.GetValue(CMD_FIRMWARE_DOWNLOAD, KEY_RECEIVED_DATA), String.Empty)
            Dim lLength As Integer = SEGMENT_SIZE * 2
            If lData.Length >= (aIndex + 1) * lLength Then Return lData.Substring(aIndex * lLength, lLength)
            Return New String("0"c, lLength)
        End Function

        ''' <summary>The firmware identification: the image's first 16 bytes as ASCII up to the first zero.</summary>
        Private Shared Function Identification(ByVal aImageHex As String) As String
            Dim lBytes As Byte() = LGHashUtility.FromHex(aImageHex.Substring(0, Math.Min(aImageHex.Length, IDENTIFICATION_LENGTH * 2)))
            Dim lText As String = Encoding.ASCII.GetString(lBytes)
            Dim lEnd As Integer = lText.IndexOf(ChrW(0))
            Return If(lEnd < 0, lText, lText.Substring(0, lEnd)).Trim()
        End Function

#Region "Requests V2"

        ''' <summary>
        ''' The V2 attributes: the missing code list (an array in field 0), the missing data list
        ''' (the attribute's fields), the parameter list (structure: count, array of short names),
        ''' its state (fields 0 to 6: -, valid, entries, element, state code, entries, -) and the
        ''' total segment state (one field per value).
        ''' </summary>
        Private Shared Sub AddModelV2(ByVal aModel As DeviceDescriptionDataSet)
            For Each lModelId As String In s_ModelIdsV2
                Dim lName As String = DD_PREFIX & lModelId
                Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aModel.Attributes.AddAttributesRow(Nothing, 2, lName)
                Select Case lModelId
                    Case CmdHeaderFirmwareDownloadV2DataSet.MISSING_CODE_SEGMENTS
                        Dim lArray As DeviceDescriptionDataSet.FieldsRow = aModel.Fields.AddFieldsRow(lAttribute, Nothing, 0, lName & ".0", CosemTypes.CosemDataTypes.Array, Nothing)
                        For lIndex As Integer = 0 To MISSING_LIST_LENGTH - 1
                            aModel.Fields.AddFieldsRow(Nothing, lArray, lIndex, lName & ".0." & lIndex.ToString(CultureInfo.InvariantCulture), CosemTypes.CosemDataTypes.LONG_UNSIGNED, Nothing)
                        Next
                    Case CmdHeaderFirmwareDownloadV2DataSet.MISSING_DATA_SEGMENTS
                        For lIndex As Integer = 0 To MISSING_LIST_LENGTH - 1
                            aModel.Fields.AddFieldsRow(lAttribute, Nothing, lIndex, lName & "." & lIndex.ToString(CultureInfo.InvariantCulture), CosemTypes.CosemDataTypes.LONG_UNSIGNED, Nothing)
                        Next
                    Case CmdHeaderFirmwareDownloadV2DataSet.METER_SPECIFIC_PARAMETER_LIST
                        Dim lStruct As DeviceDescriptionDataSet.FieldsRow = aModel.Fields.AddFieldsRow(lAttribute, Nothing, 0, lName & ".0", CosemTypes.CosemDataTypes.Structure, Nothing)
                        aModel.Fields.AddFieldsRow(Nothing, lStruct, 0, lName & ".0.0", CosemTypes.CosemDataTypes.LONG_UNSIGNED, Nothing)
                        aModel.Fields.AddFieldsRow(Nothing, lStruct, 1, lName & ".0.1", CosemTypes.CosemDataTypes.Array, Nothing)
                    Case CmdHeaderFirmwareDownloadV2DataSet.METER_SPECIFIC_PARAMETER_LIST_STATE
                        For lIndex As Integer = 0 To 6
                            aModel.Fields.AddFieldsRow(lAttribute, Nothing, lIndex, lName & "." & lIndex.ToString(CultureInfo.InvariantCulture), If(lIndex = 1, CosemTypes.CosemDataTypes.Boolean, CosemTypes.CosemDataTypes.LONG_UNSIGNED), Nothing)
                        Next
                    Case CmdHeaderFirmwareDownloadV2DataSet.TOTAL_MISSING_SEGMENTS_STATE
                        For lIndex As Integer = 0 To s_TotalStateFields.Length - 1
                            aModel.Fields.AddFieldsRow(lAttribute, Nothing, lIndex, lName & "." & s_TotalStateFields(lIndex), CosemTypes.CosemDataTypes.LONG_UNSIGNED, Nothing)
                        Next
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Runs one selected attribute of a V2 request: the V2 attributes, the initiate (a data
        ''' length of 0 keeps the data), the segment writes in any order within the request limit;
        ''' everything else as in the first version.
        ''' </summary>
        Private Shared Function ExecuteAttributeV2(ByVal aMeter As SimulatedMeter, ByVal aState As DownloadState, ByVal aModel As DeviceDescriptionDataSet, ByVal aAttribute As DeviceDescriptionDataSet.AttributesRow, ByVal aIsWrite As Boolean) As String
            Dim lModelId As String = If(aAttribute.AttributeName, String.Empty)
            If lModelId.StartsWith(DD_PREFIX, StringComparison.Ordinal) Then lModelId = lModelId.Substring(DD_PREFIX.Length)
            Select Case lModelId
                Case CmdHeaderFirmwareDownloadDataSet.INIT_SEGMENT_OBSERVER
                    Dim lFields As DeviceDescriptionDataSet.FieldsRow = aAttribute.ChildFields(0)
                    Dim lDataBytes As Integer = ToInteger(lFields.ChildFields(2).FieldValue)
                    If ToInteger(lFields.ChildFields(1).FieldValue) <> CodeBytes(aMeter) OrElse (lDataBytes <> 0 AndAlso lDataBytes <> DataBytes(aMeter)) Then
                        Return "The code or data length does not fit the meter's memory."
                    End If
                    aState.Initiated = True
                    aState.Code.Clear() : aState.Data.Clear()
                    aState.CodeSegments = CodeBytes(aMeter) \ SEGMENT_SIZE
                    aState.DataSegments = lDataBytes \ SEGMENT_SIZE
                    aState.CodeOk = False : aState.DataOk = (lDataBytes = 0)
                    aState.ParameterListOk = False
                    aState.UpdateState = UpdateStates.ReadyForUpdate
                Case CmdHeaderFirmwareDownloadDataSet.WRITE_CODE_SEGMENT, CmdHeaderFirmwareDownloadDataSet.WRITE_DATA_SEGMENT
                    Dim lLimit As Integer = GetSize(aMeter, KEY_SEGMENTS_PER_REQUEST, Integer.MaxValue)
                    If aState.TakenInRequest >= lLimit Then Return Nothing
                    Dim lIsCode As Boolean = (lModelId = CmdHeaderFirmwareDownloadDataSet.WRITE_CODE_SEGMENT)
                    Dim lRefusal As String = TakeSegment(aState, If(lIsCode, aState.Code, aState.Data), If(lIsCode, CodeBytes(aMeter), aState.DataSegments * SEGMENT_SIZE), aAttribute.ChildFields(0), True)
                    If lRefusal IsNot Nothing Then Return lRefusal
                    aState.TakenInRequest += 1
                    If lIsCode Then aState.CodeOk = False Else aState.DataOk = False
                Case CmdHeaderFirmwareDownloadV2DataSet.MISSING_CODE_SEGMENTS
                    FillMissing(aAttribute.ChildFields(0).ChildFields, aState.Code, aState.CodeSegments)
                Case CmdHeaderFirmwareDownloadV2DataSet.MISSING_DATA_SEGMENTS
                    FillMissing(aAttribute.ChildFields, aState.Data, aState.DataSegments)
                Case CmdHeaderFirmwareDownloadV2DataSet.TOTAL_MISSING_SEGMENTS_STATE
                    Dim lValues As Object() = {False, aState.CodeOk, False, aState.DataOk, CInt(aState.UpdateState),
                        aState.CodeSegments - aState.Code.Count, aState.DataSegments - aState.Data.Count, aState.ParameterListOk,
                        aState.CodeSegments, aState.DataSegments, aState.CodeSegments * SEGMENT_SIZE, aState.DataSegments * SEGMENT_SIZE}
                    For lIndex As Integer = 0 To lValues.Length - 1
                        aAttribute.ChildFields(lIndex).FieldValue = Convert.ToString(lValues(lIndex), CultureInfo.InvariantCulture)
                    Next
                Case CmdHeaderFirmwareDownloadV2DataSet.METER_SPECIFIC_PARAMETER_LIST
                    Dim lArray As DeviceDescriptionDataSet.FieldsRow = aAttribute.ChildFields(0).ChildFields(1)
                    If aIsWrite Then
                        aMeter.SetValue(CMD_FIRMWARE_DOWNLOAD, KEY_PARAMETER_LIST, String.Join(",", lArray.ChildFields.Select(Function(f) f.FieldValue)))
                        aState.ParameterListOk = FirstInvalidParameter(aMeter) < 0
                    Else
                        Dim lList As String() = ParameterList(aMeter)
                        For Each lOld As DeviceDescriptionDataSet.FieldsRow In lArray.ChildFields
                            aModel.Fields.Rows.Remove(lOld)
                        Next
                        For lIndex As Integer = 0 To lList.Length - 1
                            aModel.Fields.AddFieldsRow(Nothing, lArray, lIndex, lArray.FieldName & "." & lIndex.ToString(CultureInfo.InvariantCulture), CosemTypes.CosemDataTypes.LONG_UNSIGNED, lList(lIndex))
                        Next
                        aAttribute.ChildFields(0).ChildFields(0).FieldValue = lList.Length.ToString(CultureInfo.InvariantCulture)
                    End If
                Case CmdHeaderFirmwareDownloadV2DataSet.METER_SPECIFIC_PARAMETER_LIST_STATE
                    Dim lList As String() = ParameterList(aMeter)
                    Dim lBad As Integer = FirstInvalidParameter(aMeter)
                    Dim lValues As Object() = {0, lBad < 0, lList.Length, Math.Max(lBad, 0), If(lBad < 0, 0, 1), lList.Length, 0}
                    For lIndex As Integer = 0 To lValues.Length - 1
                        aAttribute.ChildFields(lIndex).FieldValue = Convert.ToString(lValues(lIndex), CultureInfo.InvariantCulture)
                    Next
                Case Else
                    Return ExecuteAttribute(aMeter, aState, aModel, aAttribute)
            End Select
            Return Nothing
        End Function

        ''' <summary>The first missing indices of 0 to aCount - 1 into aFields, 65535 in the rest.</summary>
        Private Shared Sub FillMissing(ByVal aFields As DeviceDescriptionDataSet.FieldsRow(), ByVal aSegments As SortedDictionary(Of Integer, String), ByVal aCount As Integer)
            Dim lMissing As List(Of Integer) = Enumerable.Range(0, aCount).Where(Function(i) Not aSegments.ContainsKey(i)).Take(aFields.Length).ToList()
            For lIndex As Integer = 0 To aFields.Length - 1
                aFields(lIndex).FieldValue = If(lIndex < lMissing.Count, lMissing(lIndex).ToString(CultureInfo.InvariantCulture), NO_SEGMENT)
            Next
        End Sub

        ''' <summary>Index of the first entry of the list that is no short name (multiple of 8), or -1.</summary>
        Private Shared Function FirstInvalidParameter(ByVal aMeter As SimulatedMeter) As Integer
            Return Array.FindIndex(ParameterList(aMeter), Function(v) ToInteger(v) < 0 OrElse ToInteger(v) Mod 8 <> 0)
        End Function

        Private Shared Function ParameterList(ByVal aMeter As SimulatedMeter) As String()
            Return If(aMeter.GetValue(CMD_FIRMWARE_DOWNLOAD, KEY_PARAMETER_LIST), String.Empty).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) v.Trim()).ToArray()
        End Function

#End Region

        Private Shared Function ToInteger(ByVal aValue As String) As Integer
            Dim lValue As Integer
            If Integer.TryParse(aValue, NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then Return lValue
            Return -1
        End Function

#End Region

    End Class

End Namespace
