Option Strict On
Option Explicit On

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.GenericDoc.WPF

''' <summary>
''' Created by Devices to create a DeviceDocFeature for a topic (DDL node).
''' </summary>
'*************************************************************************************************************************************
Public Class ProfileBufferFeature
  Inherits DeviceDocFeature
  Implements NORLANIA.dMAP110.WPF.IProfileBufferFeature

#Region " Private Member "
  Private m_BufferViewModel As NORLANIA.General.WPF.ViewModelBase = Nothing
  Private m_View As DeviceDescriptionProfileBufferView = Nothing
  Private m_Model As DeviceDescriptionArrayModel = Nothing
  ''' <summary>
  ''' Always refers to the same object as whichever command-specific model below was set, or to
  ''' the generic buffer model, so its members apply to every grid path.
  ''' </summary>
  Private WithEvents m_ProfileBufferModel As dMAP110ProfileBufferModel = Nothing
  Private WithEvents m_FirmwareUpdateLogVaderModel As dMAP110FirmwareUpdateLogVaderModel = Nothing
  Private WithEvents m_CUFirmwareUpdateEventLogModel As dMAP110CUFirmwareTransferLogModel = Nothing
  Private WithEvents m_VoltageQualityProfileModel As dMAP110VoltageQualityProfileModel = Nothing
  Private WithEvents m_VoltageQualityIndicatorProfileModel As dMAP110VoltageQualityIndicatorProfileModel = Nothing
  Private m_CmdHeader As NORLANIA.dMAP110.Common.CmdHeaderReadProfileBufferDataSet = Nothing
  Private m_Client As dMAP110 = Nothing
  Private m_CommandText As String = Nothing
  ' This value is loaded from the control parameter "IS_DESCRIPTION_COLUMN_VISIBLE".
  Private m_IsDescriptionColumnVisible As Boolean = False
  Private m_ProfileBufferDataModel As ProfileBufferDataModel = Nothing
  ' List where the Column Index is read, used to sort Columns in the Profile Buffer by the Mapping List.
  Private m_ColumnIndexMappingList As List(Of String) = Nothing
#End Region

  ''' <summary>
  ''' Each member's ordinal is used as a column index into ColumnInfosRow, with None taking index
  ''' 0. Reordering or inserting a member shifts every lookup in LoadCaptureObjectsFactors.
  ''' </summary>
  Private Enum ColumnInfoNames
    None
    FieldType
    FieldUnit
    FieldMultiplicator
    DataType
    Format
    ObjectLogicalName
    ObjectClassId
    ObjectClassVersion
    ObjectClassSubtypeId
    ObjectClassSubtypeVersion
    ObjectClassIsBase
    DeviceSpecificAttributeReference
    AttributeIndex
    FieldStructDataIndex
    Sorted
    VisibleObjectLogicalName
    ObjectVisibleName
    AttributeLocalName
  End Enum

#Region " Public Methods and Properties "
  ''' <summary>c'tor</summary>
  Public Sub New(ByVal aTitle As String, _
                 ByVal aDeviceInfo As NORLANIA.dMAP.Common.DeviceInfo, _
                 ByVal aOwnerForm As System.Windows.Forms.Form, _
                 ByVal aModelInfo As System.Collections.Generic.Dictionary(Of String, System.Data.DataRow), _
                 ByVal aControlParameters As System.Collections.Generic.Dictionary(Of String, String), _
                 ByVal aBufferField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow, _
                 ByVal aCommandManager As Commands, _
                 ByVal aTranslator As Translation, _
                 ByVal aGuiCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet, _
                 ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
                 ByVal aClient As dMAP110)

    MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelInfo, aControlParameters)

    ' CBool accepts "True"/"False" or numeric text ("0" is False). Any other text throws
    ' InvalidCastException.
    If aControlParameters.ContainsKey("IS_DESCRIPTION_COLUMN_VISIBLE") Then
      m_IsDescriptionColumnVisible = CBool(aControlParameters("IS_DESCRIPTION_COLUMN_VISIBLE"))
    End If
    ' Entries are kept as raw strings, not trimmed and with empties kept: "2, 1,,3" gives "2", "
    ' 1", "", "3". A missing key or empty value leaves the list Nothing.
    If aControlParameters.ContainsKey("COLUMN_INDEX_MAPPING_LIST") Then
      Dim columnIndexMappingListStr As String = aControlParameters("COLUMN_INDEX_MAPPING_LIST")
      If Not String.IsNullOrEmpty(columnIndexMappingListStr) Then
        Dim mappingListArr As String() = columnIndexMappingListStr.Split(","c)
        If mappingListArr.Count > 0 Then
          ' create the mapping list
          m_ColumnIndexMappingList = New List(Of String)
          For ii As Integer = 0 To mappingListArr.Count - 1
            ' add the entry from the mapping list.
            m_ColumnIndexMappingList.Add(mappingListArr(ii))
          Next
        End If
      End If
    End If


    ' Throws InvalidCastException unless the header is a CmdHeaderReadProfileBufferDataSet.
    m_CmdHeader = DirectCast(aGuiCmdHeader, NORLANIA.dMAP110.Common.CmdHeaderReadProfileBufferDataSet)
    m_Client = aClient

    m_CommandText = aCommandAndTreeTextManager.GetCommandTreeText(aGuiCmdHeader.Command.CommandName, "")

    ' A buffer with no children, an array of simple structs, or an array of structs mixing
    ' simple and struct members goes to the grid view. Anything else gets the generic array
    ' detail view.
    If 0 = aBufferField.ChildFields.Length OrElse True = aBufferField.GetIsArrayOfStructOfSimpleType OrElse Me.GetIsArrayOfStructOfSimpleAndStructType(aBufferField) Then

      ' Array of SimpleType Values (for a received buffer)
      If "FirmwareUpdateLogVADER" = m_CmdHeader.Command.CommandName Then
        ' FirmwareUpdateLogVADER Array
        m_Model = New FirmwareUpdateLogVaderModelWPF(Nothing)
      ElseIf "CU_FirmwareUpdateEventLog" = m_CmdHeader.Command.CommandName Then
        ' CU_FirmwareUpdateEventLog
        m_Model = New CUFirmwareUpdateEventLogModelWPF(Nothing)
      ElseIf "VoltageQualityProfile" = m_CmdHeader.Command.CommandName Then
        ' VoltageQualityProfile
        m_Model = New dMAP110VoltageQualityProfileModelWPF(Nothing)
      ElseIf "VoltageQualityIndicationProfile" = m_CmdHeader.Command.CommandName _
                               AndAlso aControlParameters.ContainsKey("IS_SCALE_MINUS_3") AndAlso aControlParameters.ContainsKey("IS_SCALE_MINUS_3") Then
        ' VoltageQualityIndicationProfile
        m_Model = New dMAP110VoltageQualityIndicatorProfileModelWPF(Nothing)
      Else
        m_Model = New ProfileBufferModelWPF(Nothing)
      End If

      ' If m_Model is not this type, model is Nothing and nothing below runs, so
      ' m_BufferViewModel stays Nothing.
      Dim model As DeviceDescriptionArrayOfStructSimpleTypeModel = TryCast(m_Model, DeviceDescriptionArrayOfStructSimpleTypeModel)

      If Not IsNothing(model) Then
        ' This chain must pick the same branch as the model chain above. Otherwise each TryCast
        ' gets a model of another type and yields Nothing.
        If "FirmwareUpdateLogVADER" = m_CmdHeader.Command.CommandName Then
          ' FirmwareUpdateLogVADER
          m_FirmwareUpdateLogVaderModel = TryCast(model.ArrayFieldModel, dMAP110FirmwareUpdateLogVaderModel)
          m_ProfileBufferModel = m_FirmwareUpdateLogVaderModel
        ElseIf "CU_FirmwareUpdateEventLog" = m_CmdHeader.Command.CommandName Then
          ' CU_FirmwareUpdateEventLog
          m_CUFirmwareUpdateEventLogModel = TryCast(model.ArrayFieldModel, dMAP110CUFirmwareTransferLogModel)
          m_ProfileBufferModel = m_CUFirmwareUpdateEventLogModel
        ElseIf "VoltageQualityProfile" = m_CmdHeader.Command.CommandName Then
          ' VoltageQualityProfile
          m_VoltageQualityProfileModel = TryCast(model.ArrayFieldModel, dMAP110VoltageQualityProfileModel)
          m_ProfileBufferModel = m_VoltageQualityProfileModel
        ElseIf "VoltageQualityIndicationProfile" = m_CmdHeader.Command.CommandName _
                                 AndAlso aControlParameters.ContainsKey("IS_SCALE_MINUS_3") AndAlso aControlParameters.ContainsKey("IS_SCALE_MINUS_3") Then
          ' VoltageQualityIndicationProfile
          m_VoltageQualityIndicatorProfileModel = TryCast(model.ArrayFieldModel, dMAP110VoltageQualityIndicatorProfileModel)
          m_ProfileBufferModel = m_VoltageQualityIndicatorProfileModel
        Else
          m_ProfileBufferModel = TryCast(model.ArrayFieldModel, dMAP110ProfileBufferModel)
          ' Only the generic profile buffer turns on compact-read data recovery. The
          ' command-specific logs keep their own setting.
          m_ProfileBufferModel.CompactReadDataRecoveryEnabled = True
        End If

        If Not IsNothing(m_ProfileBufferModel) Then
          m_ProfileBufferModel.Init(aCommandManager, aTranslator, aCommandAndTreeTextManager, aGuiCmdHeader)
        End If

        ' Sets the buffer field on the model. The factor check below then reads
        ' m_ProfileBufferModel.GridData.ColumnInfos.
        model.SetArrayFieldRow(aBufferField)

        ' check if we have to rebuild the 
        ' whole list of colum factors
        If m_CmdHeader.CaptureObjectsFactors.Count < m_ProfileBufferModel.GridData.ColumnInfos.Count Then

          Me.LoadCaptureObjectsFactors()

          ' Set again so the columns are built with the rebuilt factors.
          model.SetArrayFieldRow(aBufferField)
        End If

        ' Runs after the factors are final, so formatting uses them.
        m_ProfileBufferModel.ReformatView()

        ' check if description only filter option is activated
        If Not IsNothing(Me.Ref_LOGICAL_NAME) _
                           AndAlso Not (Me.Ref_LOGICAL_NAME.FieldValue Is Nothing) _
                           AndAlso Not IsNothing(aDeviceInfo) _
                           AndAlso Me.m_IsDescriptionColumnVisible Then
          ' The flag is passed as text, "True" or "False".
          Me.m_ProfileBufferDataModel = New ProfileBufferDataModel(Me.Ref_LOGICAL_NAME.FieldValue, Me.m_IsDescriptionColumnVisible.ToString)
          m_BufferViewModel = New NORLANIA.dMAP110.WPF.ProfileBufferViewModel(Me, model, aOwnerForm, m_CmdHeader, aDeviceInfo, Me.m_ProfileBufferDataModel.Parameters)
        Else
          m_BufferViewModel = New NORLANIA.dMAP110.WPF.ProfileBufferViewModel(Me, model, aOwnerForm, m_CmdHeader, Nothing, Nothing)
        End If
      End If

    Else
      ' Tabs in the title become " - " for the detail view name.
      Dim ModelName As String = Me.Title.Replace(vbTab, " - ")
      m_Model = New DeviceDescriptionArrayModel(aBufferField)
      m_BufferViewModel = New DetailViewArrayViewModel(m_Model, ModelName)
    End If

  End Sub

  ''' <summary>
  ''' The view exists only after this runs, and BufferView returns Nothing before then.
  ''' DataContext is Nothing when the grid setup did not run.
  ''' </summary>
  Protected Overrides Sub CreateMyFeatureControl()
    m_View = New DeviceDescriptionProfileBufferView()
    m_View.DataContext = m_BufferViewModel
  End Sub
#End Region

#Region "ProfileBuffer Model Methods"
  ''' <summary>
  ''' Reads m_ProfileBufferModel, which is only set on the grid path of the constructor.
  ''' </summary>
  Public ReadOnly Property CompactReadDataRecoveryEnabled As Boolean _
                                                   Implements NORLANIA.dMAP110.WPF.IProfileBufferFeature.CompactReadDataRecoveryEnabled
    Get
      Return m_ProfileBufferModel.CompactReadDataRecoveryEnabled
    End Get
  End Property
#End Region

  ' This method loads and updates the types of the concering factors
  ' of an command profile buffer. The value is stored in the instance
  ' of the corresponding information class. 
  Private Sub LoadCaptureObjectsFactors()

    ' init the type container which will hold the
    ' information of the types
    Dim types As New List(Of CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes)

    Dim logicalName As String = Nothing
    Dim lnAddress As Integer = 0
    Dim attributeReference As Integer = 0
    Dim displayScaling As Integer = 0
    Dim Unit As String = Nothing

    Dim obisInfo As DeviceDescriptionDataSet.ObjectsRow = Nothing
    Dim scalerAttribute As DeviceDescriptionDataSet.AttributesRow = Nothing
    Dim capturedObjectAttribute As DeviceDescriptionDataSet.AttributesRow = Nothing
    Dim scalerOrUnitAttr As DeviceDescriptionDataSet.AttributesRow = Nothing

    ' get the device description dataset from the setup model
    Dim ddDataSet As DeviceDescriptionDataSet = m_ProfileBufferModel.ArrayField.DDDataSet

    ' get the row of the column info set in order to skip the dummy row
    Dim columnInfo As ArrayFieldDataSet.ColumnInfosRow = Nothing

    ' Starts at 1 to skip dummy row 0. Every branch below adds exactly one entry, so factor i
    ' belongs to column row i + 1. A branch that adds none or two shifts every later column.
    For indiceLoc As Integer = 1 To m_ProfileBufferModel.GridData.ColumnInfos.Rows.Count - 1

      columnInfo = m_ProfileBufferModel.GridData.ColumnInfos(indiceLoc)

      ' get the logical name of current column to decide
      ' which part should be updated or added to the  instance of the information class
      logicalName = columnInfo(ColumnInfoNames.ObjectLogicalName).ToString()

      ' logical name is valid?
      If Not String.IsNullOrEmpty(logicalName) Then

        ' get the lnaddress of current column to decide
        ' which part should be updated or added to the  instance of the information class
        lnAddress = CInt(columnInfo(ColumnInfoNames.ObjectClassId))

        ' get the corresponding OBIS information
        obisInfo = ddDataSet.Objects.FindByLnAddress(lnAddress, logicalName, False)

        ' OBIS info is valid?
        If Not IsNothing(obisInfo) Then

          ' get the attribute information of the captured object attribute (logical name - 1)
          capturedObjectAttribute = obisInfo.FindAttributeBy(1, False, False)

          ' verify if the captured object attribute is valid
          If Not IsNothing(capturedObjectAttribute) AndAlso _
             Not capturedObjectAttribute.HasOwnOrChildErrors AndAlso _
             lnAddress = obisInfo.ClassID Then

            Select Case lnAddress
              ' COSEM classes 3 to 5 (register, extended register, demand register) carry a
              ' scaler_unit attribute. Every other class gets Version.
              Case 3 To 5

                ' get the reference into the right attribute (unit and scaler)
                attributeReference = CInt(columnInfo(ColumnInfoNames.DeviceSpecificAttributeReference))

                ' get the scaler attribute from the general information asked by the LN address
                scalerAttribute = obisInfo.FindAttributeBy(attributeReference)

                If Not IsNothing(scalerAttribute) Then

                  Dim noneUnitFound As Boolean = False

                  ' check if we have to exclude the unit of the captured object
                  ' since the unit from the units table does not describe
                  ' the value shown for this special register child
                  If obisInfo.ClassID = 4 AndAlso _
                     obisInfo.ClassSubtypeID = 20081 AndAlso _
                     scalerAttribute.AttributeIndex = -8 Then

                    types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Version)
                    noneUnitFound = True
                  End If

                  If noneUnitFound = False Then

                    ' get the scaler unit structure of the scaler attribute
                    scalerOrUnitAttr = CmdHeaderProfileClassDataSet.GetUnitScalerAttribute(scalerAttribute)

                    ' Only a scaler/unit attribute with exactly 3 children, whose first child
                    ' has exactly 2, is read. Any other shape gives Version.
                    If Not IsNothing(scalerOrUnitAttr) _
                          AndAlso Not scalerOrUnitAttr.HasOwnOrChildErrors _
                          AndAlso scalerOrUnitAttr.ChildFields.Length = 3 _
                          AndAlso scalerOrUnitAttr.ChildFields(0).ChildFields.Length = 2 Then

                      ' create the cosem unit scale struct to extract the 
                      ' display scaling from it
                      Using cosemUnitScaleStruct As New CosemUnitScaleStructConversion(scalerOrUnitAttr.ChildFields(0))

                        ' get the display scaling by the current physical quantity and the scaler of the
                        ' captured object in order to decide how the formating should look like
                        Me.m_Client.BlCommandManager.GetDisplayScalingByKey(CInt(cosemUnitScaleStruct.PhysicalQuantity), _
                                                                            cosemUnitScaleStruct.Scaler, _
                                                                            m_CmdHeader.DeviceInfo.ModelID, _
                                                                            Unit, _
                                                                            displayScaling)

                        ' 3 maps to CommendableReduced and 6 to Commendable. Every other value
                        ' maps to Version.
                        Select Case displayScaling

                          Case 3
                            types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.CommendableReduced)

                          Case 6
                            types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Commendable)

                          Case Else
                            ' it is the none valid so we are sure that an invalid
                            ' type does not influence wrongly the complete view of the profile buffer
                            types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Version)
                        End Select

                      End Using

                    Else
                      ' set the 1 as version factor
                      ' since this will show the dec values
                      types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Version)

                    End If

                  End If


                Else
                  ' set the 1 as version factor
                  ' since this will show the dec values
                  types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Version)
                End If

              Case Else

                ' set the 1 as version factor
                ' since this will show the dec values
                types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Version)

            End Select

          Else
            ' set the 1 as version factor
            ' since this will show the dec values
            types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Version)

          End If

        Else
          ' set the 1 as version factor
          ' since this will show the dec values
          types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Version)
        End If

      Else

        ' set the 1 as version factor
        ' since this will show the dec values
        types.Add(CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.Version)

      End If
    Next

    ' we store the determined factors back to the cmdheader
    m_CmdHeader.CaptureObjectsFactors = types
  End Sub

#Region " Local Properties "
  <CLSCompliant(False)>
  Public ReadOnly Property BufferView As DeviceDescriptionProfileBufferView
    Get
      Return m_View
    End Get
  End Property

  Public ReadOnly Property CommandText As String Implements NORLANIA.dMAP110.WPF.IProfileBufferFeature.CommandText
    Get
      Return m_CommandText
    End Get
  End Property

  ''' <summary>
  ''' The get param _ is description column visible.
  ''' </summary>
  Public ReadOnly Property Param_IS_DESCRIPTION_COLUMN_VISIBLE As Boolean Implements NORLANIA.dMAP110.WPF.IProfileBufferFeature.Param_IS_DESCRIPTION_COLUMN_VISIBLE
    Get
      Return Me.m_IsDescriptionColumnVisible
    End Get
  End Property

  ''' <summary>
  ''' List where the Column Index is read, used to sort Columns in the Profile Buffer by the Mapping List.
  ''' </summary>
  Public ReadOnly Property Param_COLUMN_INDEX_MAPPING_LIST As List(Of String) Implements NORLANIA.dMAP110.WPF.IProfileBufferFeature.Param_COLUMN_INDEX_MAPPING_LIST
    Get
      ' Returns the stored list itself, or Nothing when COLUMN_INDEX_MAPPING_LIST was absent or
      ' empty.
      Return Me.m_ColumnIndexMappingList
    End Get
  End Property
#End Region

  Protected Overrides Sub RunCheckModelRules()

  End Sub

  ''' <summary>
  ''' Carries the description column settings as text under the keys "LogicalName" and
  ''' "IsDescriptionColumnVisible". The parameterless constructor leaves Parameters empty.
  ''' </summary>
  Public Class ProfileBufferDataModel

#Region "Data Member"

    Private m_LogicalName As NORLANIA.dMAP.Common.FieldsRowReference = Nothing
    Private m_IsDescriptionColumnVisible As Boolean = False
    Private m_Parameters As Dictionary(Of String, String) = New Dictionary(Of String, String)

#End Region

#Region "Constructor"

    Public Sub New()

    End Sub

    Public Sub New(ByVal Value1 As String, ByVal Value2 As String)

      m_Parameters.Add("LogicalName", Value1)
      m_Parameters.Add("IsDescriptionColumnVisible", Value2)

    End Sub

#End Region

#Region "Public Property"

    ''' <summary>
    ''' Returns the stored dictionary itself, so changes made by callers are seen here.
    ''' </summary>
    Public ReadOnly Property Parameters As Dictionary(Of String, String)
      Get
        Return Me.m_Parameters
      End Get
    End Property

#End Region

  End Class

  ''' <summary>
  ''' Returns True only for a collection whose first item is a Struct with only simple or
  ''' container members. Only the first item is checked, and a struct with no members passes.
  ''' </summary>
  Public Function GetIsArrayOfStructOfSimpleAndStructType(ByVal aBufferField As DeviceDescriptionDataSet.FieldsRow) As Boolean

    Dim aIsSimpleType As Boolean = True

    ' Is an array?
    If CosemTypes.IsCollection(aBufferField.FieldTypeValue) Then

      ' Is a struct or compact array ?
      ' Get the current item => Struct

      Dim aChildField As DeviceDescriptionDataSet.FieldsRow = Nothing

      ' An array with no items has no child to inspect and returns False.
      If 0 < aBufferField.ChildFieldsCount Then
        aChildField = aBufferField.ChildFieldsItem(0)
      End If

      If IsNothing(aChildField) Then
        aIsSimpleType = False

      ElseIf CosemTypes.CosemDataTypes.Struct = aChildField.FieldTypeValue Then

        ' loop through all Struct children
        Dim i As Integer
        For i = 0 To aChildField.ChildFieldsCount - 1

          ' if it is not a simple type return False
          Select Case aChildField.ChildFieldsItem(i).FieldTypeValue
            ' Simple types keep the scan going.
            Case CosemTypes.CosemDataTypes.BitString,
               CosemTypes.CosemDataTypes.SByte,
               CosemTypes.CosemDataTypes.Str,
               CosemTypes.CosemDataTypes.STimeSec,
               CosemTypes.CosemDataTypes.UTF8String,
               CosemTypes.CosemDataTypes.Boolean,
               CosemTypes.CosemDataTypes.FullBitString,
               CosemTypes.CosemDataTypes.Byte,
               CosemTypes.CosemDataTypes.Int16,
               CosemTypes.CosemDataTypes.ObjectDescriptor,
               CosemTypes.CosemDataTypes.STimeMin,
               CosemTypes.CosemDataTypes.UInt16,
               CosemTypes.CosemDataTypes.Int32,
               CosemTypes.CosemDataTypes.String,
               CosemTypes.CosemDataTypes.STimeTicks,
               CosemTypes.CosemDataTypes.UInt32,
               CosemTypes.CosemDataTypes.Int64,
               CosemTypes.CosemDataTypes.STimeHour,
               CosemTypes.CosemDataTypes.UInt64
            ' Nested arrays and structs are accepted without checking their own members.
            Case CosemTypes.CosemDataTypes.Array,
               CosemTypes.CosemDataTypes.DArray,
               CosemTypes.CosemDataTypes.DStruct,
               CosemTypes.CosemDataTypes.Struct

            ' Any other type ends the scan with False.
            Case Else
              aIsSimpleType = False
              Exit For
          End Select
        Next

      Else
        aIsSimpleType = False
      End If

    Else
      aIsSimpleType = False
    End If

    Return aIsSimpleType

  End Function

End Class


''' <summary>
''' Generic fallback model. Its array field model is a read-only dMAP110ProfileBufferModel, which
''' is what the generic branch of the feature's TryCast expects.
''' </summary>
<CLSCompliant(False)>
Public Class ProfileBufferModelWPF
  Inherits DeviceDescriptionProfileBufferModel

#Region "Constructors"

  Public Sub New(ByVal aFieldRow As DeviceDescriptionDataSet.FieldsRow)
    MyBase.New(aFieldRow)
  End Sub

#End Region

#Region "Overridables"

  Protected Overrides Sub CreateArrayFieldModel()
    m_ArrayFieldModel = New dMAP110ProfileBufferModel(Nothing)
    m_ArrayFieldModel.EditEnabled = False
  End Sub

#End Region

End Class
