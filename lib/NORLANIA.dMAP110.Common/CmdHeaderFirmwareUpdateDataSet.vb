Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the firmware update (COSEM image transfer). Names the model attributes
  ''' (AttributeName in the command's DeviceDescriptionDataSet) that the wizard reads, writes and
  ''' executes: the image transfer object (class 18) with its attributes and methods, the active
  ''' firmware version, the logical device name and the activation schedule.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderFirmwareUpdateDataSet
    Inherits CmdDataSet

    ''' <summary>
    ''' The image transfer object's own model ID. The constants that follow address its attributes
    ''' and methods as "ImageTransfer.&lt;name&gt;".
    ''' </summary>
    Public Const IMAGE_TRANSFER As String = "ImageTransfer"
    Public Const IMAGE_BLOCK_SIZE As String = "ImageTransfer.ImageBlockSize"
    Public Const IMAGE_TRANSFERRED_BLOCKS_STATUS As String = "ImageTransfer.ImageTransferredBlocksStatus"
    Public Const IMAGE_FIRST_NOT_TRANSFERRED_BLOCK_NUMBER As String = "ImageTransfer.ImageFirstNotTransferredBlockNumber"
    Public Const IMAGE_TRANSFER_ENABLED As String = "ImageTransfer.ImageTransferEnabled"
    Public Const IMAGE_TRANSFER_STATUS As String = "ImageTransfer.ImageTransferStatus"
    ''' <summary>
    ''' The object's four methods. A COSEM image transfer calls them in this order: initiate,
    ''' transfer the blocks, verify, then activate.
    ''' </summary>
    Public Const IMAGE_TRANSFER_INITIATE As String = "ImageTransfer.ImageTransferInitiate"
    Public Const IMAGE_BLOCK_TRANSFER As String = "ImageTransfer.ImageBlockTransfer"
    Public Const IMAGE_VERIFY As String = "ImageTransfer.ImageVerify"
    Public Const IMAGE_ACTIVATE As String = "ImageTransfer.ImageActivate"
    ''' <summary>
    ''' The Value attributes of the firmware identifiers for the active firmware and for the WMBus
    ''' and PLC modules, followed by the logical device name.
    ''' </summary>
    Public Const ACTIVE_FIRMWARE_VERSION As String = "ActiveFirmwareIdentifier.Value"
    Public Const WMBUS_FIRMWARE_VERSION As String = "WMBusFirmwareIdentifier.Value"
    Public Const PLC311_FIRMWARE_VERSION As String = "Plc311FirmwareIdentifier.Value"
    Public Const PLC315_FIRMWARE_VERSION As String = "Plc315FirmwareIdentifier.Value"
    Public Const LOGICAL_DEVICE_NAME As String = "LogicalDeviceName.Value"
    ''' <summary>
    ''' Activation scheduling: the activation script's logical name, plus the scheduler's execution
    ''' time and the script it executes.
    ''' </summary>
    Public Const ACTIVATION_SCRIPT_LOGICAL_NAME As String = "ImageActivationScript.LogicalName"
    Public Const SCHEDULED_UPDATE_DATE As String = "ImageActivationScheduler.ExecutionTime"
    Public Const SCHEDULED_UPDATE_SCRIPT As String = "ImageActivationScheduler.ExecutedScript"

    ''' <summary>
    ''' Adds no state of its own beyond what the base constructor sets up.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Fixed, read-only instance mirrors of the constants. Every constant except IMAGE_TRANSFER has
    ''' one, each returning the same string.
    ''' </summary>
    Public ReadOnly Property ModelIdImageBlockSize As String = IMAGE_BLOCK_SIZE
    Public ReadOnly Property ModelIdImageTransferredBlocksStatus As String = IMAGE_TRANSFERRED_BLOCKS_STATUS
    Public ReadOnly Property ModelIdImageFirstNotTransferredBlockNumber As String = IMAGE_FIRST_NOT_TRANSFERRED_BLOCK_NUMBER
    Public ReadOnly Property ModelIdImageTransferEnabled As String = IMAGE_TRANSFER_ENABLED
    Public ReadOnly Property ModelIdImageTransferStatus As String = IMAGE_TRANSFER_STATUS
    Public ReadOnly Property ModelIdImageTransferInitiate As String = IMAGE_TRANSFER_INITIATE
    Public ReadOnly Property ModelIdImageBlockTransfer As String = IMAGE_BLOCK_TRANSFER
    Public ReadOnly Property ModelIdImageVerify As String = IMAGE_VERIFY
    Public ReadOnly Property ModelIdImageActivate As String = IMAGE_ACTIVATE
    Public ReadOnly Property ModelIdActiveFirmwareVersion As String = ACTIVE_FIRMWARE_VERSION
    Public ReadOnly Property ModelIdFullWMBusFirmwareVersion As String = WMBUS_FIRMWARE_VERSION
    Public ReadOnly Property ModelIdFullPlc311FirmwareVersion As String = PLC311_FIRMWARE_VERSION
    Public ReadOnly Property ModelIdFullPlc315FirmwareVersion As String = PLC315_FIRMWARE_VERSION
    Public ReadOnly Property ModelIdLogicalDeviceName As String = LOGICAL_DEVICE_NAME
    Public ReadOnly Property ModelIdImageActivationScript As String = ACTIVATION_SCRIPT_LOGICAL_NAME
    Public ReadOnly Property ModelIdScheduledFirmwareUpdateDate As String = SCHEDULED_UPDATE_DATE
    Public ReadOnly Property ModelIdScheduledFirmwareUpdateScript As String = SCHEDULED_UPDATE_SCRIPT

  End Class

End Namespace
