' Builds the document feature that shows a device's profile buffer, and picks its model and view
' model from the buffer field's shape and the command name. For arrays of structs of simple types
' (or fields with no children), the constructor creates a command-specific profile buffer model
' and initializes it. When the command header holds fewer capture-object factors than grid
' columns, it derives them from each column's object scaler. It then builds an
' E355ProfileBufferViewModel; any other field gets a generic array detail view model.
' CreateMyFeatureControl must run later to create the view and bind it to that view model.
Imports NORLANIA.dMAP.GenericDoc.WPF
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.General.WPF
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110
Imports NORLANIA.dMAP110.Common


Public Class E355ProfileBufferFeature
    Inherits DeviceDocFeature
    Implements IProfileBufferFeature

    ''' <summary>
    ''' Column positions in a ColumnInfos row; LoadCaptureObjectsFactors reads ObjectLogicalName,
    ''' ObjectClassId and DeviceSpecificAttributeReference by these indexes, so the values must
    ''' match the grid's column order.
    ''' </summary>
    Private Enum ColumnInfoNames
        c = 0
        FieldType = 1
        FieldUnit = 2
        FieldMultiplicator = 3
        DataType = 4
        Format = 5
        ObjectLogicalName = 6
        ObjectClassId = 7
        ObjectClassVersion = 8
        ObjectClassSubtypeId = 9
        ObjectClassSubtypeVersion = 10
        ObjectClassIsBase = 11
        DeviceSpecificAttributeReference = 12
        AttributeIndex = 13
        FieldStructDataIndex = 14
        Sorted = 15
        VisibleObjectLogicalName = 16
        ObjectVisibleName = 17
        AttributeLocalName = 18
    End Enum

    Private m_BufferViewModel As ViewModelBase = Nothing
    Private m_View As NORLANIA.dMAP110.WPF.E355DeviceDescriptionProfileBufferView = Nothing
    Private m_Model As DeviceDescriptionArrayModel = Nothing

    ''' <summary>
    ''' For FirmwareUpdateLogVADER and CU_FirmwareUpdateEventLog this holds the same object as the
    ''' command-specific field below it, so code using it works for all three commands.
    ''' </summary>
    Private WithEvents m_ProfileBufferModel As dMAP110ProfileBufferModel = Nothing
    Private WithEvents m_FirmwareUpdateLogVaderModel As dMAP110FirmwareUpdateLogVaderModel = Nothing
    Private WithEvents m_CUFirmwareUpdateEventLogModel As dMAP110CUFirmwareTransferLogModel = Nothing
    Private m_CmdHeader As CmdHeaderReadProfileBufferDataSet = Nothing
    Public m_Client As dMAP110 = Nothing
    Private m_CommandText As String = Nothing
    Private m_IsDescriptionColumnVisible As Boolean = False
    Private m_ProfileBufferDataModel As ProfileBufferDataModel = Nothing
    Private m_Ripple_Driver_Protocol_Type As String = Nothing
    ''' <summary>
    ''' Carries the logical name and description-column flag as string parameters to the view model.
    ''' </summary>
    Public Class ProfileBufferDataModel
        Private m_LogicalName As FieldsRowReference = Nothing
        Private m_IsDescriptionColumnVisible As Boolean = False
        Private m_Parameters As Dictionary(Of String, String) = New Dictionary(Of String, String)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Value2 is the flag as text; the constructor passes Boolean.ToString, so it arrives as
        ''' "True".
        ''' </summary>
        Public Sub New(Value1 As String, Value2 As String)
            m_Parameters.Add("LogicalName", Value1)
            m_Parameters.Add("IsDescriptionColumnVisible", Value2)
        End Sub

        Public ReadOnly Property Parameters() As Dictionary(Of String, String)
            Get
                Return m_Parameters
            End Get
        End Property
    End Class

    Public Sub New(ByVal aTitle As String,
                       ByVal aDeviceInfo As DeviceInfo,
                       ByVal aOwnerForm As System.Windows.Forms.Form,
                       ByVal aModelInfo As Dictionary(Of String, DataRow),
                       ByVal aControlParameters As Dictionary(Of String, String),
                       ByVal aBufferField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow,
                       ByVal aCommandManager As Commands,
                       ByVal aTranslator As Translation,
                       ByVal aGuiCmdHeader As CmdDataSet,
                       ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aClient As dMAP110)

        MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelInfo, aControlParameters)
        ' CBool accepts "True"/"False" or numeric text; other text throws InvalidCastException. A
        ' missing key leaves the column hidden.
        If aControlParameters.ContainsKey("IS_DESCRIPTION_COLUMN_VISIBLE") Then
            m_IsDescriptionColumnVisible = CBool(aControlParameters.Item("IS_DESCRIPTION_COLUMN_VISIBLE"))
        End If

        m_CmdHeader = aGuiCmdHeader
        m_Client = aClient
        m_CommandText = aCommandAndTreeTextManager.GetCommandTreeText(aGuiCmdHeader.Command.CommandName, "")

        ' Only these field shapes get the profile buffer model and E355 view model; any other
        ' field falls through to the generic array detail view.
        If aBufferField.ChildFields.Length = 0 OrElse aBufferField.GetIsArrayOfStructOfSimpleType OrElse GetIsArrayOfStructOfSimpleAndStructType(aBufferField) Then


            ' The command name selects the model class, and the same name is tested again below to
            ' pick the matching array field model type.
            If m_CmdHeader.Command.CommandName = "FirmwareUpdateLogVADER" Then
                m_Model = New FirmwareUpdateLogVaderModelWPF(Nothing)
            ElseIf (m_CmdHeader.Command.CommandName = "CU_FirmwareUpdateEventLog") Then
                m_Model = New CUFirmwareUpdateEventLogModelWPF(Nothing)
            Else
                m_Model = New ProfileBufferModelWPF(Nothing)
            End If
            Dim lDeviceDescriptionArrayOfStructModel As NORLANIA.dMAP.GenericDoc.WPF.DeviceDescriptionArrayOfStructSimpleTypeModel
            lDeviceDescriptionArrayOfStructModel = TryCast(m_Model, DeviceDescriptionArrayOfStructSimpleTypeModel)
            If lDeviceDescriptionArrayOfStructModel IsNot Nothing Then
                If m_CmdHeader.Command.CommandName = "FirmwareUpdateLogVADER" Then
                    m_FirmwareUpdateLogVaderModel = TryCast(lDeviceDescriptionArrayOfStructModel.ArrayFieldModel, dMAP110FirmwareUpdateLogVaderModel)
                    m_ProfileBufferModel = m_FirmwareUpdateLogVaderModel
                ElseIf (m_CmdHeader.Command.CommandName = "CU_FirmwareUpdateEventLog") Then
                    m_CUFirmwareUpdateEventLogModel = TryCast(lDeviceDescriptionArrayOfStructModel.ArrayFieldModel, dMAP110CUFirmwareTransferLogModel)
                    m_ProfileBufferModel = m_CUFirmwareUpdateEventLogModel
                Else
                    m_ProfileBufferModel = TryCast(lDeviceDescriptionArrayOfStructModel.ArrayFieldModel, dMAP110ProfileBufferModel)
                    ' Only the generic profile buffer path turns this flag on; the two log models
                    ' keep their own setting.
                    m_ProfileBufferModel.CompactReadDataRecoveryEnabled = True
                End If

                If m_ProfileBufferModel IsNot Nothing Then
                    m_ProfileBufferModel.Init(aCommandManager, aTranslator, aCommandAndTreeTextManager, aGuiCmdHeader)
                End If

                lDeviceDescriptionArrayOfStructModel.SetArrayFieldRow(aBufferField)
                ' Factors are recomputed only when the header has fewer of them than the grid has
                ' columns.
                If m_CmdHeader.CaptureObjectsFactors.Count < Me.m_ProfileBufferModel.GridData.ColumnInfos.Count Then
                    LoadCaptureObjectsFactors()

                    lDeviceDescriptionArrayOfStructModel.SetArrayFieldRow(aBufferField) 'reset CaptureObjectsFactors after Init  
                End If


                ' Runs after the factors and array field row are final, so the view format
                ' reflects the scaling.
                Me.m_ProfileBufferModel.ReformatView()

                If Ref_LOGICAL_NAME IsNot Nothing AndAlso Ref_LOGICAL_NAME.FieldValue IsNot Nothing Then
                    ' The data model is created only when both a device and a visible description
                    ' column exist; otherwise the view model gets Nothing for device info and
                    ' parameters.
                    If aDeviceInfo IsNot Nothing AndAlso m_IsDescriptionColumnVisible Then
                        m_ProfileBufferDataModel = New ProfileBufferDataModel(Ref_LOGICAL_NAME.FieldValue, m_IsDescriptionColumnVisible.ToString)
                        m_BufferViewModel = New E355ProfileBufferViewModel(Me, lDeviceDescriptionArrayOfStructModel, aOwnerForm, m_CmdHeader, aDeviceInfo, m_ProfileBufferDataModel.Parameters)
                    Else
                        m_BufferViewModel = New E355ProfileBufferViewModel(Me, lDeviceDescriptionArrayOfStructModel, aOwnerForm, m_CmdHeader, Nothing, Nothing)
                    End If
                Else
                    m_BufferViewModel = New E355ProfileBufferViewModel(Me, lDeviceDescriptionArrayOfStructModel, aOwnerForm, m_CmdHeader, Nothing, Nothing)
                End If

                ' Ripple register logic 

                If m_CmdHeader.Command.CommandName = "RippleTelegramEventLogE355" AndAlso aModelInfo.ContainsKey("Ripple_Driver_Configure") Then
                    Dim RippleDriver = New FieldsRowReference(aModelInfo("Ripple_Driver_Configure"))
                    Dim RippleReference = RippleDriver.ChildFields(0).FieldValue
                    m_Ripple_Driver_Protocol_Type = RippleReference
                    ' The cast holds because every branch above assigned an
                    ' E355ProfileBufferViewModel.
                    DirectCast(m_BufferViewModel, E355ProfileBufferViewModel).RippleDriverProtocolType = m_Ripple_Driver_Protocol_Type
                End If

            End If
        Else

            ' Tabs in the title become separators, so "Profile\tLoad" becomes "Profile - Load".
            Dim lTitle As String = Me.Title.Replace(vbTab, " - ")
            m_Model = New DeviceDescriptionArrayModel(aBufferField)
            m_BufferViewModel = New DetailViewArrayViewModel(m_Model, lTitle)

        End If
    End Sub
    ''' <summary>
    ''' The view exists only after this runs; BufferView returns Nothing before then.
    ''' </summary>
    Protected Overrides Sub CreateMyFeatureControl()
        m_View = New NORLANIA.dMAP110.WPF.E355DeviceDescriptionProfileBufferView
        m_View.DataContext = m_BufferViewModel
    End Sub
    ''' <summary>
    ''' True if profile buffer row count is recovered by reading compact data.
    ''' False if it is read in the profile buffer row count field (normal case).
    ''' </summary>
    Public ReadOnly Property CompactReadDataRecoveryEnabled As Boolean Implements IProfileBufferFeature.CompactReadDataRecoveryEnabled
        Get
            ' Answers from the model's null-data state, not from the flag set on the model in the
            ' constructor.
            Return Me.m_ProfileBufferModel.IsNullDataPresent
        End Get
    End Property

    Public ReadOnly Property Param_IS_DESCRIPTION_COLUMN_VISIBLE As Boolean Implements IProfileBufferFeature.Param_IS_DESCRIPTION_COLUMN_VISIBLE
        Get
            Return Me.m_IsDescriptionColumnVisible
        End Get
    End Property

    Public ReadOnly Property Param_COLUMN_INDEX_MAPPING_LIST() As System.Collections.Generic.List(Of String) Implements IProfileBufferFeature.Param_COLUMN_INDEX_MAPPING_LIST
        Get
            ' Always Nothing, so callers receive no column index mapping from this feature.
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Builds one factor per grid column from index 1 upward, skipping column 0, and stores the
    ''' list on the command header; every path through the loop adds exactly one factor, so 4 column
    ''' rows yield 3 factors.
    ''' </summary>
    Private Sub LoadCaptureObjectsFactors()
        Dim lListFactor As New List(Of CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes)
        Dim lLogicalName As String = Nothing
        Dim lClassID As Integer = 0
        Dim lAttributeIndex As Integer = 0
        Dim lScalerResultFromEnergyValues As Integer = 0
        Dim lPhysicalUnit As String = Nothing
        Dim lExpericmentedScaler As Integer = 0
        Dim lObjectFieldsRow As DeviceDescriptionDataSet.ObjectsRow = Nothing
        Dim lAttributeRow As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim lAttributeRowContainingEnergyValues As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim lAttributeScalerUnit As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim lDDDataSet As DeviceDescriptionDataSet = m_ProfileBufferModel.ArrayField.DDDataSet
        Dim lFirstDataRow As ArrayFieldDataSet.ColumnInfosRow = Nothing
        For lColumnIndex As Integer = 1 To CInt(m_ProfileBufferModel.GridData.ColumnInfos.Rows.Count - 1)
            lFirstDataRow = m_ProfileBufferModel.GridData.ColumnInfos.Item(lColumnIndex)
            lLogicalName = CStr(CType(lFirstDataRow, DataRow)(ColumnInfoNames.ObjectLogicalName).ToString())
            ' Columns without a logical name, or whose object or attribute 1 is missing, has
            ' errors or has a different class ID, get FACTOR_ONE.
            If Not String.IsNullOrEmpty(lLogicalName) Then
                lClassID = CInt(CType(lFirstDataRow, DataRow)(ColumnInfoNames.ObjectClassId))
                lObjectFieldsRow = lDDDataSet.Objects.FindByLnAddress(lClassID, lLogicalName, False)
                If Not IsNothing(lObjectFieldsRow) Then
                    lAttributeRow = lObjectFieldsRow.FindAttributeBy(1, False)
                    If Not IsNothing(lAttributeRow) AndAlso Not lAttributeRow.HasOwnOrChildErrors AndAlso lClassID = lObjectFieldsRow.ClassID Then
                        Select Case lClassID
                            ' Only classes 3, 4 and 5 look up a scaler; all other classes get
                            ' FACTOR_ONE.
                            Case 3, 4, 5 'energy values'
                                lAttributeIndex = CInt(CType(lFirstDataRow, DataRow)(ColumnInfoNames.DeviceSpecificAttributeReference))
                                lAttributeRowContainingEnergyValues = lObjectFieldsRow.FindAttributeBy(lAttributeIndex)
                                If Not IsNothing(lAttributeRowContainingEnergyValues) Then
                                    Dim lDone As Boolean = False
                                    ' Class 4 with subtype 20081 and energy attribute index -8
                                    ' gets FACTOR_ONE directly and skips the scaler lookup.
                                    If lClassID = 4 Then
                                        If lObjectFieldsRow.ClassSubtypeID = 20081 Then
                                            If lAttributeRowContainingEnergyValues.AttributeIndex = -8 Then
                                                lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_ONE)
                                                lDone = True
                                            End If
                                        End If
                                    End If
                                    If Not lDone Then
                                        lAttributeScalerUnit = CmdHeaderProfileClassDataSet.GetUnitScalerAttribute(lAttributeRowContainingEnergyValues)
                                        ' The scaler attribute is used only if error-free with
                                        ' three child fields, the first of which has two children;
                                        ' otherwise the factor is FACTOR_ONE.
                                        If Not IsNothing(lAttributeScalerUnit) AndAlso Not lAttributeScalerUnit.HasOwnOrChildErrors AndAlso lAttributeScalerUnit.ChildFields.Length = 3 AndAlso lAttributeScalerUnit.ChildFields(0).ChildFields.Length = 2 Then
                                            Using lConvertor As New CosemUnitScaleStructConversion(lAttributeScalerUnit.ChildFields(0))
                                                ' The device's display scaling for this quantity and
                                                ' scaler, keyed by the model ID, decides the factor.
                                                m_Client.BlCommandManager.GetDisplayScalingByKey(CInt(lConvertor.PhysicalQuantity), lConvertor.Scaler, m_CmdHeader.DeviceInfo.ModelID, lPhysicalUnit, lExpericmentedScaler)
                                                ' A scaler of 3 maps to FACTOR_KILO, 6 to
                                                ' FACTOR_MEGA, and any other value, such as 0, to
                                                ' FACTOR_ONE.
                                                Select Case lExpericmentedScaler
                                                    Case 3
                                                        lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_KILO)
                                                    Case 6
                                                        lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_MEGA)
                                                    Case Else
                                                        lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_ONE)
                                                End Select
                                            End Using
                                        Else
                                            lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_ONE)
                                        End If
                                    End If
                                Else
                                    lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_ONE)
                                End If
                            Case Else
                                lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_ONE)
                        End Select
                    Else
                        lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_ONE)
                    End If
                Else
                    lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_ONE)
                End If
            Else
                lListFactor.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.FACTOR_ONE)
            End If

        Next
        ' Replaces any factors the header held before.
        m_CmdHeader.CaptureObjectsFactors = lListFactor
    End Sub

    <CLSCompliant(False)>
    Public ReadOnly Property BufferView() As NORLANIA.dMAP110.WPF.E355DeviceDescriptionProfileBufferView
        Get
            Return Me.m_View
        End Get
    End Property
    Public ReadOnly Property CommandText() As String Implements NORLANIA.dMAP110.WPF.IProfileBufferFeature.CommandText
        Get
            Return m_CommandText
        End Get
    End Property
    ''' <summary>
    ''' No body, so no model rule checks run for this feature.
    ''' </summary>
    Protected Overrides Sub RunCheckModelRules()
    End Sub
    ''' <summary>
    ''' Returns True only when the field is a collection whose first child is a Structure and every
    ''' member of that structure has a type code in the listed set.
    ''' </summary>
    Public Function GetIsArrayOfStructOfSimpleAndStructType(ByVal aBufferField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow) As Boolean
        'checks if the df array of Struct contains SimpleTypesAndStructType
        Dim lIsConform As Boolean = True
        If NORLANIA.MAP.Common.CosemTypes.IsCollection(aBufferField.FieldTypeValue) Then
            Dim ldfStructType As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
            ' A collection with no children has no struct to inspect, so it fails the check.
            If (0 < aBufferField.ChildFieldsCount) Then
                ldfStructType = aBufferField.ChildFieldsItem(0)
            End If
            If ldfStructType Is Nothing Then
                lIsConform = False
            Else
                If (NORLANIA.MAP.Common.CosemTypes.CosemDataTypes.Structure = ldfStructType.FieldTypeValue) Then
                    ' An empty structure passes, since the loop never runs; a structure with
                    ' member codes 6 and 9 passes, but one code outside the list, such as 1, stops
                    ' the loop and fails it.
                    For index As Integer = 0 To ldfStructType.ChildFieldsCount - 1
                        Select Case CInt(ldfStructType.ChildFieldsItem(index).FieldTypeValue)
                            Case 0, 2 To 6, 9, 10, 12, 13, 15 To 18, 20 To 27,
                                 101 To 103, 110, 120 To 126, 203, 212, 213, 215, 216

                            Case Else
                                lIsConform = False
                                Exit For
                        End Select
                    Next
                Else
                    lIsConform = False
                End If
            End If
        Else
            lIsConform = False
        End If
        Return lIsConform
    End Function
End Class
''' <summary>
''' Profile buffer model for the firmware update log command, used when the command name is
''' FirmwareUpdateLogVADER.
''' </summary>
<CLSCompliant(False)>
Public Class FirmwareUpdateLogVaderModelWPF
    Inherits DeviceDescriptionProfileBufferModel

    Public Sub New(ByVal aFieldRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow)
        MyBase.New(aFieldRow)
    End Sub

    ''' <summary>
    ''' Supplies the array field model that the feature's constructor casts to
    ''' dMAP110FirmwareUpdateLogVaderModel; editing is switched off, so the log grid is read-only.
    ''' </summary>
    Protected Overrides Sub CreateArrayFieldModel()
        Me.m_ArrayFieldModel = New dMAP110FirmwareUpdateLogVaderModel(Nothing)
        Me.m_ArrayFieldModel.EditEnabled = False

    End Sub
End Class
