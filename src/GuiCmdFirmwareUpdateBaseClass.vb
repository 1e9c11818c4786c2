Imports System.Globalization
Imports System.Threading
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common

''' <summary>
''' Base of the firmware-update commands (image transfer wizards). Holds what is shared by all
''' of them, such as whether the wizard may initialise the device before the transfer, the state
''' of the transfer (image, blocks, status, errors) and the requests to the image transfer
''' object of the meter (COSEM class 18) through the command's device description.
''' </summary>
''' <remarks>
''' The command runs as a dialog manager (ICommandManager): ExecuteCommand creates the wizard's
''' pages and starts the worker (SubProcedureToExecute) with an opened session, while the GUI
''' thread runs LogicHandler, which shows the pages one after the other.
''' </remarks>
Public MustInherit Class GuiCmdFirmwareUpdateBaseClass
    Inherits GuiCmdBaseClass
    Implements ICommandManager

    Private Shared s_DeviceInitializationAllowed As Boolean = False

    ''' <summary>File name pattern of the image files offered on the selection page.</summary>
    Public Const EXTENSION_IMG_ALL As String = "*.img"

    ''' <summary>
    ''' COSEM image_transfer_status (values 0 to 7), ordered by the progress of an update;
    ''' Undefined before the status has been read.
    ''' </summary>
    Public Enum ImageTransferStatusEnum
        Undefined = -1
        TransferNotInitiated = 0
        TransferInitiated = 1
        VerificationInitiated = 2
        VerificationSuccessful = 3
        VerificationFailed = 4
        ActivationInitiated = 5
        ActivationSuccessful = 6
        ActivationFailed = 7
    End Enum

    Public Enum FirmwareUpdateErrorEnum
        None = 0
        NotInitiated
        VerificationFailed
        ActivationFailed
        ConnectionError
        TransmissionError
        CommandNotSupported
    End Enum

    Public Enum FileErrorEnum
        None = 0
        FileDoesNotExist
        FileNoHASHDefinied
        FileInvalid
    End Enum

    Public Enum FirmwareActivationTypes
        Act_undefined = 0
        Act_Immediately
        Act_AtDate
        Act_Manually
    End Enum

    ''' <summary>Set by the worker once SubProcedureToExecute runs, i.e. the session is open.</summary>
    Protected m_SubProcedureExecuted As Boolean = False
    ''' <summary>The device's own error text of a failed activation.</summary>
    Protected m_AdditionalErrorInfoString As String = String.Empty

    Private m_ImageTransferStatus As ImageTransferStatusEnum = ImageTransferStatusEnum.Undefined
    Private m_FirstMissingBlock As Integer = 0
    Private m_FirstMissingBlockRead As Boolean = False

#Region "Construction"
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
        Me.CmdData = CreateImageTransferModel()
    End Sub

    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderFirmwareUpdateDataSet
    End Function

    ''' <summary>
    ''' The device description the wizard works on: the image transfer object with its
    ''' attributes (2 block size, 3 transferred blocks, 4 first missing block, 5 transfer
    ''' enabled, 6 status) and methods (as attributes -1 initiate, -2 block transfer, -3 verify,
    ''' -4 activate), the active firmware identifier, the logical device name and the
    ''' activation schedule. Image identifiers: the firmware image.
    ''' </summary>
    Private Shared Function CreateImageTransferModel() As DeviceDescriptionDataSet
        Dim lSet As New DeviceDescriptionDataSet()
        lSet.DDs.AddDDsRow("FirmwareUpdate", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        Dim lImageTransfer As DeviceDescriptionDataSet.ObjectsRow = lSet.Objects.AddObjectsRow(DeviceDescriptionDataSet.CosemClassImageTransfer, "0.0.44.0.0.255", CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFER)
        AddSimpleAttribute(lSet, lImageTransfer, 2, CmdHeaderFirmwareUpdateDataSet.IMAGE_BLOCK_SIZE, CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED)
        AddSimpleAttribute(lSet, lImageTransfer, 3, CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFERRED_BLOCKS_STATUS, CosemTypes.CosemDataTypes.BitString)
        AddSimpleAttribute(lSet, lImageTransfer, 4, CmdHeaderFirmwareUpdateDataSet.IMAGE_FIRST_NOT_TRANSFERRED_BLOCK_NUMBER, CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED)
        AddSimpleAttribute(lSet, lImageTransfer, 5, CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFER_ENABLED, CosemTypes.CosemDataTypes.Boolean)
        AddSimpleAttribute(lSet, lImageTransfer, 6, CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFER_STATUS, CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED)
        Dim lInitiate As DeviceDescriptionDataSet.AttributesRow = lSet.Attributes.AddAttributesRow(lImageTransfer, -1, CmdHeaderFirmwareUpdateDataSet.IMAGE_TRANSFER_INITIATE)
        Dim lInitiateData As DeviceDescriptionDataSet.FieldsRow = lSet.Fields.AddFieldsRow(lInitiate, Nothing, 0, "data", CosemTypes.CosemDataTypes.Structure, Nothing)
        lSet.Fields.AddFieldsRow(Nothing, lInitiateData, 0, "image_identifier", CosemTypes.CosemDataTypes.OctetString, Nothing)
        lSet.Fields.AddFieldsRow(Nothing, lInitiateData, 1, "image_size", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, Nothing)
        Dim lBlock As DeviceDescriptionDataSet.AttributesRow = lSet.Attributes.AddAttributesRow(lImageTransfer, -2, CmdHeaderFirmwareUpdateDataSet.IMAGE_BLOCK_TRANSFER)
        Dim lBlockData As DeviceDescriptionDataSet.FieldsRow = lSet.Fields.AddFieldsRow(lBlock, Nothing, 0, "data", CosemTypes.CosemDataTypes.Structure, Nothing)
        lSet.Fields.AddFieldsRow(Nothing, lBlockData, 0, "image_block_number", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, Nothing)
        lSet.Fields.AddFieldsRow(Nothing, lBlockData, 1, "image_block_value", CosemTypes.CosemDataTypes.OctetString, Nothing)
        AddSimpleAttribute(lSet, lImageTransfer, -3, CmdHeaderFirmwareUpdateDataSet.IMAGE_VERIFY, CosemTypes.CosemDataTypes.Int32)
        AddSimpleAttribute(lSet, lImageTransfer, -4, CmdHeaderFirmwareUpdateDataSet.IMAGE_ACTIVATE, CosemTypes.CosemDataTypes.Int32)

        AddSimpleAttribute(lSet, lSet.Objects.AddObjectsRow(1, "1.0.0.2.0.255", "ActiveFirmwareIdentifier"), 2, CmdHeaderFirmwareUpdateDataSet.ACTIVE_FIRMWARE_VERSION, CosemTypes.CosemDataTypes.OctetString)
        AddSimpleAttribute(lSet, lSet.Objects.AddObjectsRow(1, "0.0.42.0.0.255", "LogicalDeviceName"), 2, CmdHeaderFirmwareUpdateDataSet.LOGICAL_DEVICE_NAME, CosemTypes.CosemDataTypes.OctetString)
        AddSimpleAttribute(lSet, lSet.Objects.AddObjectsRow(9, "0.0.10.0.107.255", "ImageActivationScript"), 1, CmdHeaderFirmwareUpdateDataSet.ACTIVATION_SCRIPT_LOGICAL_NAME, CosemTypes.CosemDataTypes.OctetString)

        ' Single action schedule: execution_time = array of {time, date}; executed_script = {script LN, selector}.
        Dim lScheduler As DeviceDescriptionDataSet.ObjectsRow = lSet.Objects.AddObjectsRow(22, "0.0.15.0.2.255", "ImageActivationScheduler")
        Dim lDate As DeviceDescriptionDataSet.AttributesRow = lSet.Attributes.AddAttributesRow(lScheduler, 4, CmdHeaderFirmwareUpdateDataSet.SCHEDULED_UPDATE_DATE)
        Dim lDateArray As DeviceDescriptionDataSet.FieldsRow = lSet.Fields.AddFieldsRow(lDate, Nothing, 0, "execution_time", CosemTypes.CosemDataTypes.Array, Nothing)
        Dim lDateEntry As DeviceDescriptionDataSet.FieldsRow = lSet.Fields.AddFieldsRow(Nothing, lDateArray, 0, "entry", CosemTypes.CosemDataTypes.Structure, Nothing)
        lSet.Fields.AddFieldsRow(Nothing, lDateEntry, 0, "time", CosemTypes.CosemDataTypes.OctetString, Nothing)
        lSet.Fields.AddFieldsRow(Nothing, lDateEntry, 1, "date", CosemTypes.CosemDataTypes.OctetString, Nothing)
        Dim lScript As DeviceDescriptionDataSet.AttributesRow = lSet.Attributes.AddAttributesRow(lScheduler, 2, CmdHeaderFirmwareUpdateDataSet.SCHEDULED_UPDATE_SCRIPT)
        Dim lScriptData As DeviceDescriptionDataSet.FieldsRow = lSet.Fields.AddFieldsRow(lScript, Nothing, 0, "executed_script", CosemTypes.CosemDataTypes.Structure, Nothing)
        lSet.Fields.AddFieldsRow(Nothing, lScriptData, 0, "script_logical_name", CosemTypes.CosemDataTypes.OctetString, Nothing)
        lSet.Fields.AddFieldsRow(Nothing, lScriptData, 1, "script_selector", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, Nothing)

        lSet.ImageIdentifiers.AddImageIdentifier("FW", "FW", DeviceImageIdentifierDataSet.ImageTypes.FirmwareImage)
        lSet.AcceptChanges()
        Return lSet
    End Function

    Private Shared Sub AddSimpleAttribute(ByVal aSet As DeviceDescriptionDataSet, ByVal aObject As DeviceDescriptionDataSet.ObjectsRow, ByVal aIndex As Integer, ByVal aName As String, ByVal aType As CosemTypes.CosemDataTypes)
        Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aSet.Attributes.AddAttributesRow(aObject, aIndex, aName)
        aSet.Fields.AddFieldsRow(lAttribute, Nothing, 0, "value", aType, Nothing)
    End Sub
#End Region

#Region "Shared"
    ''' <summary>
    ''' Whether the wizard offers the device initialisation; set from the user's licence
    ''' (professional group rights) and shared by every firmware-update command.
    ''' </summary>
    Public Shared Property DeviceInitializationAllowed As Boolean
        Get
            Return s_DeviceInitializationAllowed
        End Get
        Set(ByVal value As Boolean)
            s_DeviceInitializationAllowed = value
        End Set
    End Property
#End Region

#Region "Wizard members of the derived commands"
    Public MustOverride Sub LogicHandler() Implements ICommandManager.LogicHandler
    Protected MustOverride Sub CreateDialogs()
    Protected MustOverride Sub DisposeDialogs()
    Public MustOverride Sub GenerateOutputString()
    Public MustOverride Sub FetchExistingImageFiles(ByVal aFullFileNameNoExtension As String)

    ''' <summary>Ends a wizard whose worker has finished: stops the loops still running.</summary>
    Public Overridable Sub TerminateWizard() Implements ICommandManager.TerminateWizard
        Me.Stopped = True
    End Sub
#End Region

#Region "Execution"
    ''' <summary>
    ''' Creates the pages, runs the worker with an opened session while LogicHandler shows the
    ''' pages (the progress dialog mode of an ICommandManager), then disposes the pages and puts
    ''' the output text of the finish page into the command message.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        m_SubProcedureExecuted = False
        Me.CreateDialogs()
        Try
            Me.DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.Execute)
        Finally
            Me.DisposeDialogs()
        End Try
        Me.CommandMessage = If(Me.OutputString, String.Empty)
    End Sub

    ''' <summary>
    ''' Waits (keeping the GUI alive) until the worker has opened the session and started, at
    ''' most about aTimeout milliseconds.
    ''' </summary>
    Protected Sub WaitForThreadedSubProcedure(ByVal aTimeout As Integer)
        Dim lWatch As Stopwatch = Stopwatch.StartNew()
        Do While Not m_SubProcedureExecuted AndAlso lWatch.ElapsedMilliseconds < aTimeout
            System.Windows.Forms.Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Before the first page: waits for the worker's session; the session must be open by then,
    ''' otherwise the wizard cannot start.
    ''' </summary>
    Protected Overridable Sub InitLogicHandler()
        Me.WaitForThreadedSubProcedure(10000)
        If Not m_SubProcedureExecuted Then
            Throw New GUIException(Me, Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_NoDevice)
        End If
    End Sub

    Protected ReadOnly Property OwnCmdData() As DeviceDescriptionDataSet
        Get
            Return CType(CmdData, DeviceDescriptionDataSet)
        End Get
    End Property

    Private ReadOnly Property Header() As CmdHeaderFirmwareUpdateDataSet
        Get
            Return CType(CmdHeader, CmdHeaderFirmwareUpdateDataSet)
        End Get
    End Property

    ''' <summary>
    ''' The model attribute of that name, selected for the next request; aExclusive first
    ''' deselects all others. Nothing when the model has none.
    ''' </summary>
    Protected Function GetAttributeRow(ByVal aModelId As String, ByVal aExclusive As Boolean) As DeviceDescriptionDataSet.AttributesRow
        If aExclusive Then
            For Each lRow As DeviceDescriptionDataSet.AttributesRow In OwnCmdData.Attributes
                If lRow.RowState <> DataRowState.Deleted Then
                    lRow.Selected = False
                    lRow.ClearErrors()
                End If
            Next
            For Each lField As DeviceDescriptionDataSet.FieldsRow In OwnCmdData.Fields
                If lField.RowState <> DataRowState.Deleted Then lField.ClearErrors()
            Next
        End If
        Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(aModelId)
        If lAttribute IsNot Nothing Then lAttribute.Selected = True
        Return lAttribute
    End Function

    ''' <summary>The attribute of that name as the only one selected (Nothing when missing).</summary>
    Protected Function SelectAttributeRow(ByVal aModelId As String) As DeviceDescriptionDataSet.AttributesRow
        Return GetAttributeRow(aModelId, True)
    End Function

    ''' <summary>Reads the selected attributes; throws a GUIException when the meter refuses.</summary>
    Private Function ReadValue(ByVal aModelId As String) As String
        Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = SelectAttributeRow(aModelId)
        If lAttribute Is Nothing Then Return Nothing
        GUI2BL(Nothing, CmdDataSet.CmdTypes.Read)
        If lAttribute.HasOwnOrChildErrors Then Return Nothing
        Dim lField As DeviceDescriptionDataSet.FieldsRow = lAttribute.ChildFields(0)
        If lField.IsFieldValueNull Then Return Nothing
        Return lField.FieldValue
    End Function

    Private Shared Function ToInteger(ByVal aValue As String, ByVal aDefault As Integer) As Integer
        Dim lValue As Long
        If Long.TryParse(aValue, NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then Return CInt(Math.Min(Integer.MaxValue, lValue))
        Return aDefault
    End Function

    ''' <summary>Octet string (hex) shown as text where it is printable, else as hex.</summary>
    Protected Shared Function OctetStringToText(ByVal aHex As String) As String
        If String.IsNullOrEmpty(aHex) OrElse Not ExtString.IsHexString(aHex, False) OrElse aHex.Length Mod 2 <> 0 Then Return aHex
        Dim lBuilder As New System.Text.StringBuilder
        For lIndex As Integer = 0 To aHex.Length - 2 Step 2
            Dim lByte As Integer = Convert.ToInt32(aHex.Substring(lIndex, 2), 16)
            If lByte < 32 OrElse lByte > 126 Then Return aHex
            lBuilder.Append(ChrW(lByte))
        Next
        Return lBuilder.ToString()
    End Function

    ''' <summary>Block size, transfer enabled, the active firmware and the logical device name.</summary>
    Protected Sub ReadGeneralInformation()
        Me.BlockSize = ToInteger(ReadValue(Header.ModelIdImageBlockSize), 0)
        If Me.BlockSize <= 0 Then Throw New GUIException(Me, Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_NoDevice)
        Me.FirmwareUpdateEnabled = String.Equals("True", ReadValue(Header.ModelIdImageTransferEnabled), StringComparison.OrdinalIgnoreCase) _
                                   OrElse "1" = ReadValue(Header.ModelIdImageTransferEnabled)
        ExecuteReadFullActiveFirmwareVersion()
        Me.CosemLogicalDeviceName = OctetStringToText(ReadValue(Header.ModelIdLogicalDeviceName))
    End Sub

    Protected Sub ExecuteReadFullActiveFirmwareVersion()
        Dim lValue As String = ReadValue(Header.ModelIdActiveFirmwareVersion)
        Me.FullActiveFirmwareVersion = If(lValue Is Nothing, Me.FirmwareVersion, OctetStringToText(lValue))
    End Sub

    ''' <summary>The logical name of the script that activates the image (for Act_AtDate).</summary>
    Protected Sub ExecuteReadScriptLogicalName()
        Me.ImageActivationScriptLogicalName = ReadValue(Header.ModelIdImageActivationScript)
    End Sub

    ''' <summary>Reads image_transfer_status and the first block still missing.</summary>
    Protected Sub ExecuteReadTransferStatus()
        Dim lStatus As Integer = ToInteger(ReadValue(Header.ModelIdImageTransferStatus), -1)
        If [Enum].IsDefined(GetType(ImageTransferStatusEnum), lStatus) Then
            Me.ImageTransferStatus = CType(lStatus, ImageTransferStatusEnum)
        Else
            Me.ImageTransferStatus = ImageTransferStatusEnum.Undefined
        End If
        ExecuteReadFirstMissingBlock()
    End Sub

    ''' <summary>image_first_not_transferred_block_number of the meter.</summary>
    Protected Sub ExecuteReadFirstMissingBlock()
        Dim lValue As String = ReadValue(Header.ModelIdImageFirstNotTransferredBlockNumber)
        m_FirstMissingBlockRead = lValue IsNot Nothing
        m_FirstMissingBlock = ToInteger(lValue, 0)
    End Sub

    Protected Function IsReadyForImageTransfer() As Boolean
        Return Me.ImageTransferStatus = ImageTransferStatusEnum.TransferInitiated
    End Function

    ''' <summary>The bytes of block aIndex (the last block may be shorter).</summary>
    Protected Function GetBlock(ByVal aIndex As Integer) As Byte()
        Dim lStart As Integer = aIndex * Me.BlockSize
        Dim lLength As Integer = Math.Min(Me.BlockSize, Me.ImageSize - lStart)
        If lLength <= 0 Then Return New Byte() {}
        Dim lBlock(lLength - 1) As Byte
        Array.Copy(Me.ImageByteArray, lStart, lBlock, 0, lLength)
        Return lBlock
    End Function

    Private Sub FillBlock(ByVal aAttribute As DeviceDescriptionDataSet.AttributesRow, ByVal aIndex As Integer)
        Dim lData As DeviceDescriptionDataSet.FieldsRow = aAttribute.ChildFields(0)
        lData.ChildFields(0).FieldValue = aIndex.ToString(CultureInfo.InvariantCulture)
        lData.ChildFields(1).FieldValue = BitConverter.ToString(GetBlock(aIndex)).Replace("-", "")
    End Sub

    ''' <summary>Sends one block (image_block_transfer); True when the meter took it.</summary>
    Protected Function ExecuteDownloadBlock(ByVal aIndex As Integer) As Boolean
        If aIndex < 0 OrElse aIndex >= Me.NumberOfBlocks Then Return False
        Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = GetAttributeRow(Header.ModelIdImageBlockTransfer, True)
        If lAttribute Is Nothing Then Return False
        FillBlock(lAttribute, aIndex)
        GUI2BL(Nothing, CmdDataSet.CmdTypes.Execute)
        Return Not lAttribute.HasOwnOrChildErrors
    End Function

    ''' <summary>
    ''' Sends the blocks CurrentBlockIndex to CurrentBlockIndex + TrancheSize - 1 (those that
    ''' exist) in one request, as a list of block transfers; True when the meter took all.
    ''' </summary>
    Protected Function ExecuteDownloadTranche() As Boolean
        Dim lSource As DeviceDescriptionDataSet.AttributesRow = GetAttributeRow(Header.ModelIdImageBlockTransfer, True)
        If lSource Is Nothing Then Return False
        lSource.Selected = False
        OwnCmdData.Attributes.DestroyAttributeList()
        Dim lList As New List(Of DeviceDescriptionDataSet.AttributesRow)
        Dim lLast As Integer = Math.Min(Me.NumberOfBlocks, Me.CurrentBlockIndex + Me.TrancheSize) - 1
        For lIndex As Integer = Me.CurrentBlockIndex To lLast
            Dim lCopy As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.AddAttributeListCopy(lSource)
            FillBlock(lCopy, lIndex)
            lList.Add(lCopy)
        Next
        If lList.Count = 0 Then Return False
        GUI2BL(Nothing, CmdDataSet.CmdTypes.Execute)
        Dim lResult As Boolean = True
        For Each lCopy As DeviceDescriptionDataSet.AttributesRow In lList
            If lCopy.HasOwnOrChildErrors Then
                lResult = False
                ' Keep the error on the block transfer row, where ExecuteDownload looks for it.
                lSource.RowError = lCopy.TypedRowError.ToString()
                Exit For
            End If
        Next
        Return lResult
    End Function
#End Region

#Region "State"
    Public Property ImageTransferStatus As ImageTransferStatusEnum
        Get
            Return m_ImageTransferStatus
        End Get
        Set(ByVal value As ImageTransferStatusEnum)
            m_ImageTransferStatus = value
        End Set
    End Property

    ''' <summary>The status as the status bar shows it ("" while undefined).</summary>
    Public ReadOnly Property ImageTransferStatusToString As String
        Get
            Select Case m_ImageTransferStatus
                Case ImageTransferStatusEnum.TransferNotInitiated : Return My.Resources.IDS_FUP_STATUS_TRANSFER_NOT_INITIATED
                Case ImageTransferStatusEnum.TransferInitiated : Return My.Resources.IDS_FUP_STATUS_TRANSFER_INITIATED
                Case ImageTransferStatusEnum.VerificationInitiated : Return My.Resources.IDS_FUP_STATUS_VERIFICATION_INITIATED
                Case ImageTransferStatusEnum.VerificationSuccessful : Return My.Resources.IDS_FUP_STATUS_VERIFICATION_SUCCESSFUL
                Case ImageTransferStatusEnum.VerificationFailed : Return My.Resources.IDS_FUP_STATUS_VERIFICATION_FAILED
                Case ImageTransferStatusEnum.ActivationInitiated : Return My.Resources.IDS_FUP_STATUS_ACTIVATION_INITIATED
                Case ImageTransferStatusEnum.ActivationSuccessful : Return My.Resources.IDS_FUP_STATUS_ACTIVATION_SUCCESSFUL
                Case ImageTransferStatusEnum.ActivationFailed : Return My.Resources.IDS_FUP_STATUS_ACTIVATION_FAILED
                Case Else : Return String.Empty
            End Select
        End Get
    End Property

    Public Property FirmwareUpdateError As FirmwareUpdateErrorEnum = FirmwareUpdateErrorEnum.None
    Public Property FileError As FileErrorEnum = FileErrorEnum.FileDoesNotExist
    Public Property ImageByteArray As Byte() = Nothing
    Public Property ImageSize As Integer = 0
    Public Property ImageIdentification As String = String.Empty
    Public Property BinaryLength As UInteger = 0
    Public Property BlockSize As Integer = 0
    Public Property NumberOfBlocks As Integer = 0
    Public Property CurrentBlockIndex As Integer = 0
    Public Property TrancheSize As Integer = 1
    Public Property UseCmdDataReadWriteList As Boolean = False
    Public Property Stopped As Boolean = False
    Public Property ActivationTimedOut As Boolean = False
    Public Property FirmwareUpdateEnabled As Boolean = False
    Public Property FullActiveFirmwareVersion As String = String.Empty
    Public Property CosemLogicalDeviceName As String = String.Empty
    Public Property ImageActivationScriptLogicalName As String = String.Empty
    Public Property UserDefinedMessageAuthenticationKey As String = String.Empty
    Public Property OutputString As String = String.Empty
    ''' <summary>The business layer command type of the wizard's requests.</summary>
    Protected Property CurrentCommandType As CmdDataSet.CmdTypes = CmdDataSet.CmdTypes.Execute
    Public Property CurrentDialogResult As dlgFirmwareUpdateBase.UpdateDialogResult = dlgFirmwareUpdateBase.UpdateDialogResult.None
    Public Property DlgEventType As IFirmwareUpdateDialogManager.EventTypes = IFirmwareUpdateDialogManager.EventTypes.None
    Public Property DlgEventWaitHandle As EventWaitHandle = Nothing

    ''' <summary>Blocks are sent in tranches (several per request).</summary>
    Public ReadOnly Property UseTranching As Boolean
        Get
            Return UseCmdDataReadWriteList AndAlso TrancheSize > 1
        End Get
    End Property

    ''' <summary>The firmware the device block of the last answer named.</summary>
    Public ReadOnly Property FirmwareVersion As String
        Get
            If Me.DeviceInfos Is Nothing Then Return String.Empty
            Return Me.DeviceInfos.Firmware
        End Get
    End Property

    ''' <summary>The first block the meter is still missing (as last read).</summary>
    Public ReadOnly Property FirstMissingBlock As Integer
        Get
            Return m_FirstMissingBlock
        End Get
    End Property

    Public ReadOnly Property HasMissingBlocks As Boolean
        Get
            Return m_FirstMissingBlockRead AndAlso m_FirstMissingBlock < Me.NumberOfBlocks
        End Get
    End Property

    ''' <summary>Every block has arrived and no error stopped the transfer.</summary>
    Public ReadOnly Property DownloadSuccessfullyCompleted As Boolean
        Get
            Return m_FirstMissingBlockRead AndAlso Not HasMissingBlocks AndAlso FirmwareUpdateError = FirmwareUpdateErrorEnum.None
        End Get
    End Property

    ''' <summary>The transfer of the blocks is over (none missing).</summary>
    Public ReadOnly Property Finished As Boolean
        Get
            Return m_FirstMissingBlockRead AndAlso Not HasMissingBlocks
        End Get
    End Property

    Public ReadOnly Property VerificationInitiated As Boolean
        Get
            Return Me.ImageTransferStatus >= ImageTransferStatusEnum.VerificationInitiated
        End Get
    End Property

    ''' <summary>Reads aCount bytes at aOffset as unsigned number (big-endian when aBigEndian).</summary>
    Protected Function GetImageByteArrayPartAsUInt(ByVal aOffset As Integer, ByVal aBigEndian As Boolean) As UInteger
        Dim lBytes(3) As Byte
        Array.Copy(Me.ImageByteArray, aOffset, lBytes, 0, 4)
        If aBigEndian = BitConverter.IsLittleEndian Then Array.Reverse(lBytes)
        Return BitConverter.ToUInt32(lBytes, 0)
    End Function
#End Region

End Class
