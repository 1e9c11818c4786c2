' Stand-in for the business layer's image transfer (firmware update; the layer that talks to real meters is not available here; see README): takes an image in blocks, verifies and activates it on the simulated meter.
Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.Text
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The simulated meter's image transfer object (COSEM class 18). State per meter: the image
    ''' identifier and size of the last initiate, the blocks received, the transfer status, the
    ''' scheduled activation. Verification checks every block has arrived, the image's length
    ''' field fits its size (version 0: 48 bytes more than the length in bytes 0 to 3; version 1:
    ''' 52 bytes more than the length in bytes 1 to 4) and the last 32 bytes are the SHA-256 of
    ''' the bytes before them. Activation makes the image's identification (bytes 4 to 15,
    ''' version 1: 5 to 19) the meter's firmware, which the device block and the firmware
    ''' information then report.
    ''' </summary>
    Public NotInheritable Class MeterFirmware
        Implements IMeterCommandHandler

        Public Const CMD_FIRMWARE_UPDATE As String = "FirmwareUpdate"
        ''' <summary>Meter key (command FirmwareUpdate) of the block size in bytes; 64 when unset.</summary>
        Public Const KEY_BLOCK_SIZE As String = "ImageBlockSize"
        ''' <summary>Meter key (command FirmwareUpdate) of the logical device name.</summary>
        Public Const KEY_LOGICAL_DEVICE_NAME As String = "LogicalDeviceName"
        Public Const DEFAULT_BLOCK_SIZE As Integer = 64
        ''' <summary>Data access result "other reason" given to refused requests.</summary>
        Public Const REFUSED As Integer = 3
        Private Const ACTIVATION_SCRIPT As String = "00000A006BFF"

        Private Class TransferState
            Public ImageIdentifier As String = String.Empty
            Public ImageSize As Integer = 0
            Public Status As Integer = 0
            Public ReadOnly Blocks As New Dictionary(Of Integer, Byte())
            Public ScheduledActivation As DateTime? = Nothing
        End Class

        Private Shared ReadOnly s_States As New ConditionalWeakTable(Of SimulatedMeter, TransferState)

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return String.Equals(CMD_FIRMWARE_UPDATE, aCommandName, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lModel As DeviceDescriptionDataSet = TryCast(aCmdData, DeviceDescriptionDataSet)
            If lModel Is Nothing Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", "The firmware update needs its device description.")
                Return
            End If
            Dim lState As TransferState = s_States.GetValue(aMeter, Function(m) New TransferState())
            SyncLock lState
                ApplyScheduledActivation(aMeter, lState)
                Dim lRead As Boolean = String.Equals("Read", aCommandType, StringComparison.OrdinalIgnoreCase)
                For Each lAttribute As DeviceDescriptionDataSet.AttributesRow In lModel.Attributes.Select("Selected = True")
                    If lRead Then
                        ReadAttribute(aMeter, lState, lAttribute)
                    Else
                        ExecuteAttribute(aMeter, lState, lAttribute)
                    End If
                Next
            End SyncLock
        End Sub

        Private Shared Function BlockSize(ByVal aMeter As SimulatedMeter) As Integer
            Dim lValue As Integer
            If Integer.TryParse(aMeter.GetValue(CMD_FIRMWARE_UPDATE, KEY_BLOCK_SIZE), NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) AndAlso lValue > 0 Then Return lValue
            Return DEFAULT_BLOCK_SIZE
        End Function

        Private Shared Function NumberOfBlocks(ByVal aMeter As SimulatedMeter, ByVal aState As TransferState) As Integer
            Dim lSize As Integer = BlockSize(aMeter)
            Return (aState.ImageSize + lSize - 1) \ lSize
        End Function

        Private Shared Function FirstMissingBlock(ByVal aMeter As SimulatedMeter, ByVal aState As TransferState) As Integer
            Dim lCount As Integer = NumberOfBlocks(aMeter, aState)
            For lIndex As Integer = 0 To lCount - 1
                If Not aState.Blocks.ContainsKey(lIndex) Then Return lIndex
            Next
            Return lCount
        End Function

        Private Shared Sub SetValue(ByVal aAttribute As DeviceDescriptionDataSet.AttributesRow, ByVal aValue As String)
            aAttribute.ChildFields(0).FieldValue = aValue
        End Sub

        Private Shared Function ToHex(ByVal aBytes As Byte()) As String
            Return BitConverter.ToString(aBytes).Replace("-", "")
        End Function

        Private Shared Function FromHex(ByVal aHex As String) As Byte()
            If aHex Is Nothing OrElse aHex.Length Mod 2 <> 0 Then Return Nothing
            Dim lBytes(aHex.Length \ 2 - 1) As Byte
            For lIndex As Integer = 0 To lBytes.Length - 1
                If Not Byte.TryParse(aHex.Substring(lIndex * 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lBytes(lIndex)) Then Return Nothing
            Next
            Return lBytes
        End Function

        Private Shared Sub ReadAttribute(ByVal aMeter As SimulatedMeter, ByVal aState As TransferState, ByVal aAttribute As DeviceDescriptionDataSet.AttributesRow)
            Select Case aAttribute.AttributeName
                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_BLOCK_SIZE
                    SetValue(aAttribute, BlockSize(aMeter).ToString(CultureInfo.InvariantCulture))
                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFERRED_BLOCKS_STATUS
                    Dim lBits As New StringBuilder
                    For lIndex As Integer = 0 To NumberOfBlocks(aMeter, aState) - 1
                        lBits.Append(If(aState.Blocks.ContainsKey(lIndex), "1"c, "0"c))
                    Next
                    SetValue(aAttribute, lBits.ToString())
                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_FIRST_NOT_TRANSFERRED_BLOCK_NUMBER
                    SetValue(aAttribute, FirstMissingBlock(aMeter, aState).ToString(CultureInfo.InvariantCulture))
                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFER_ENABLED
                    ' In this stub image_transfer_enabled always reads True. A COSEM image
                    ' transfer object reports its own attribute, which can be False, and a meter
                    ' then refuses the transfer.
                    SetValue(aAttribute, "True")
                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFER_STATUS
                    SetValue(aAttribute, aState.Status.ToString(CultureInfo.InvariantCulture))
                Case CmdHeaderFirmwareUpdateDataSet.ACTIVE_FIRMWARE_VERSION
                    SetValue(aAttribute, ToHex(Encoding.ASCII.GetBytes(aMeter.Firmware)))
                Case CmdHeaderFirmwareUpdateDataSet.LOGICAL_DEVICE_NAME
                    Dim lName As String = aMeter.GetValue(CMD_FIRMWARE_UPDATE, KEY_LOGICAL_DEVICE_NAME)
                    If String.IsNullOrEmpty(lName) Then lName = aMeter.DeviceId
                    SetValue(aAttribute, ToHex(Encoding.ASCII.GetBytes(If(lName, String.Empty))))
                Case CmdHeaderFirmwareUpdateDataSet.ACTIVATION_SCRIPT_LOGICAL_NAME
                    ' This stub always answers one fixed script logical name. A COSEM meter
                    ' reports whatever its image activation schedule is configured with.
                    SetValue(aAttribute, ACTIVATION_SCRIPT)
                Case Else
                    aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "The meter has no " & aAttribute.AttributeName & ".")
            End Select
        End Sub

        Private Shared Sub ExecuteAttribute(ByVal aMeter As SimulatedMeter, ByVal aState As TransferState, ByVal aAttribute As DeviceDescriptionDataSet.AttributesRow)
            Select Case aAttribute.AttributeName
                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFER_INITIATE
                    Dim lData As DeviceDescriptionDataSet.FieldsRow = aAttribute.ChildFields(0)
                    Dim lIdentifier As Byte() = FromHex(lData.ChildFields(0).FieldValue)
                    Dim lSize As Integer
                    If lIdentifier Is Nothing OrElse lIdentifier.Length = 0 OrElse Not Integer.TryParse(lData.ChildFields(1).FieldValue, NumberStyles.Integer, CultureInfo.InvariantCulture, lSize) OrElse lSize <= 0 Then
                        aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "Image identifier or size refused.")
                        Return
                    End If
                    ' A new initiate starts the transfer again (COSEM: a different identifier discards the blocks).
                    aState.ImageIdentifier = Encoding.ASCII.GetString(lIdentifier)
                    aState.ImageSize = lSize
                    aState.Blocks.Clear()
                    aState.ScheduledActivation = Nothing
                    aState.Status = GuiStatus.TransferInitiated

                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_BLOCK_TRANSFER
                    Dim lData As DeviceDescriptionDataSet.FieldsRow = aAttribute.ChildFields(0)
                    Dim lNumber As Integer
                    Dim lBlock As Byte() = FromHex(lData.ChildFields(1).FieldValue)
                    Dim lCount As Integer = NumberOfBlocks(aMeter, aState)
                    Dim lExpected As Integer
                    If aState.Status <> GuiStatus.TransferInitiated OrElse
                       Not Integer.TryParse(lData.ChildFields(0).FieldValue, NumberStyles.Integer, CultureInfo.InvariantCulture, lNumber) OrElse
                       lNumber < 0 OrElse lNumber >= lCount OrElse lBlock Is Nothing Then
                        aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "Image block refused.")
                        Return
                    End If
                    ' Every block holds the block size, the last one the rest of the image.
                    lExpected = If(lNumber = lCount - 1, aState.ImageSize - lNumber * BlockSize(aMeter), BlockSize(aMeter))
                    If lBlock.Length <> lExpected Then
                        aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "Image block of the wrong length.")
                        Return
                    End If
                    aState.Blocks(lNumber) = lBlock

                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_VERIFY
                    If aState.Status < GuiStatus.TransferInitiated OrElse aState.ImageSize = 0 Then
                        aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "No image to verify.")
                        Return
                    End If
                    aState.Status = If(Verify(aMeter, aState), GuiStatus.VerificationSuccessful, GuiStatus.VerificationFailed)

                Case CmdHeaderFirmwareUpdateDataSet.IMAGE_ACTIVATE
                    If aState.Status <> GuiStatus.VerificationSuccessful Then
                        aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "The image is not verified.")
                        Return
                    End If
                    Activate(aMeter, aState)

                Case CmdHeaderFirmwareUpdateDataSet.SCHEDULED_UPDATE_DATE
                    Dim lEntry As DeviceDescriptionDataSet.FieldsRow = aAttribute.ChildFields(0).ChildFields(0)
                    Dim lTime As Byte() = FromHex(lEntry.ChildFields(0).FieldValue)
                    Dim lDate As Byte() = FromHex(lEntry.ChildFields(1).FieldValue)
                    If lTime Is Nothing OrElse lTime.Length < 2 OrElse lDate Is Nothing OrElse lDate.Length < 4 OrElse aState.Status <> GuiStatus.VerificationSuccessful Then
                        aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "Activation date refused.")
                        Return
                    End If
                    Try
                        aState.ScheduledActivation = New DateTime(lDate(0) * 256 + lDate(1), lDate(2), lDate(3), lTime(0), lTime(1), 0)
                    Catch ex As ArgumentOutOfRangeException
                        aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "Activation date refused.")
                    End Try

                Case CmdHeaderFirmwareUpdateDataSet.SCHEDULED_UPDATE_SCRIPT
                    If ACTIVATION_SCRIPT <> aAttribute.ChildFields(0).ChildFields(0).FieldValue Then
                        aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "Unknown script.")
                    End If

                Case Else
                    aAttribute.SetTypedRowError(DeviceRowError.RowErrorTypes.DataAccess, REFUSED, "The meter cannot execute " & aAttribute.AttributeName & ".")
            End Select
        End Sub

        ''' <summary>The image as received (Nothing while a block is missing).</summary>
        Private Shared Function Assemble(ByVal aMeter As SimulatedMeter, ByVal aState As TransferState) As Byte()
            If FirstMissingBlock(aMeter, aState) < NumberOfBlocks(aMeter, aState) Then Return Nothing
            Dim lImage As New List(Of Byte)(aState.ImageSize)
            For lIndex As Integer = 0 To NumberOfBlocks(aMeter, aState) - 1
                lImage.AddRange(aState.Blocks(lIndex))
            Next
            Return lImage.ToArray()
        End Function

        Private Shared Function Verify(ByVal aMeter As SimulatedMeter, ByVal aState As TransferState) As Boolean
            Dim lImage As Byte() = Assemble(aMeter, aState)
            If lImage Is Nothing OrElse lImage.Length <> aState.ImageSize OrElse lImage.Length <= 52 Then Return False
            Dim lHeader As Integer = If(lImage(0) = 1, 52, 48)
            Dim lOffset As Integer = If(lImage(0) = 1, 1, 0)
            If lImage(0) > 1 Then Return False
            Dim lLength As Long = (CLng(lImage(lOffset)) << 24) Or (CLng(lImage(lOffset + 1)) << 16) Or (CLng(lImage(lOffset + 2)) << 8) Or lImage(lOffset + 3)
            If lImage.Length <> lHeader + lLength Then Return False
            Using lSha As SHA256 = SHA256.Create()
                Dim lHash As Byte() = lSha.ComputeHash(lImage, 0, lImage.Length - 32)
                For lIndex As Integer = 0 To 31
                    If lHash(lIndex) <> lImage(lImage.Length - 32 + lIndex) Then Return False
                Next
            End Using
            Return True
        End Function

        Private Shared Sub Activate(ByVal aMeter As SimulatedMeter, ByVal aState As TransferState)
            Dim lImage As Byte() = Assemble(aMeter, aState)
            Dim lVersion1 As Boolean = lImage(0) = 1
            aMeter.Firmware = Encoding.ASCII.GetString(lImage, If(lVersion1, 5, 4), If(lVersion1, 15, 12)).TrimEnd(ChrW(0), " "c)
            aState.Status = GuiStatus.ActivationSuccessful
            aState.ScheduledActivation = Nothing
        End Sub

        ''' <summary>A scheduled activation whose time the meter's clock has passed takes place.</summary>
        Private Shared Sub ApplyScheduledActivation(ByVal aMeter As SimulatedMeter, ByVal aState As TransferState)
            If aState.ScheduledActivation.HasValue AndAlso aState.Status = GuiStatus.VerificationSuccessful AndAlso aMeter.Clock >= aState.ScheduledActivation.Value Then
                Activate(aMeter, aState)
            End If
        End Sub

        ''' <summary>COSEM image_transfer_status values.</summary>
        Private NotInheritable Class GuiStatus
            Public Const TransferNotInitiated As Integer = 0
            Public Const TransferInitiated As Integer = 1
            Public Const VerificationInitiated As Integer = 2
            Public Const VerificationSuccessful As Integer = 3
            Public Const VerificationFailed As Integer = 4
            Public Const ActivationInitiated As Integer = 5
            Public Const ActivationSuccessful As Integer = 6
            Public Const ActivationFailed As Integer = 7
        End Class

    End Class

End Namespace
