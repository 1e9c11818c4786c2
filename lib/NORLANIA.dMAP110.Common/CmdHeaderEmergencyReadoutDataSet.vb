Imports System.ComponentModel
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the emergency readout commands. BlCmdAction (a Parameters row) tells the business
  ''' layer which step it runs: SelectDDObjects / GetObjectList answer the device description with
  ''' the meter's profiles (one ModelMapping row per profile, ModelID = the object's local name);
  ''' DoUpdate / LoadProfiles read the selected attributes; CloseSession only ends the session.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderEmergencyReadoutDataSet
    Inherits CmdDataSet

    Public Const PARAMETER_BLCMDACTION As String = "BlCmdAction"

    Public Enum BlCmdActions
      None
      SelectDDObjects
      GetObjectList
      DoUpdate
      LoadProfiles
      CloseSession
    End Enum

    Public Sub New()
      MyBase.New()
    End Sub

    Public Property BlCmdAction() As BlCmdActions
      Get
        Dim lValue As BlCmdActions
        If [Enum].TryParse(Me.GetParameterValue(PARAMETER_BLCMDACTION, String.Empty), lValue) Then Return lValue
        Return BlCmdActions.None
      End Get
      Set(ByVal value As BlCmdActions)
        Me.SetParameterValue(PARAMETER_BLCMDACTION, value.ToString())
      End Set
    End Property

  End Class

  ''' <summary>The profiles an emergency readout can select (model ID, label, selected).</summary>
  <Serializable(), DesignerCategory("code")>
  Public Class EmergencyReadoutDataSet
    Inherits DataSet

    Public Sub New()
      MyBase.New()
      Me.Tables.Add(New SelectableModelDataDataTable())
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property SelectableModelData As SelectableModelDataDataTable
      Get
        Return CType(Me.Tables("SelectableModelData"), SelectableModelDataDataTable)
      End Get
    End Property

    <Serializable()>
    Public Class SelectableModelDataDataTable
      Inherits CmdTypedTable(Of SelectableModelDataRow)

      Public Sub New()
        MyBase.New("SelectableModelData")
      End Sub

      Protected Overrides Sub CreateColumns()
        Me.AddColumn("ModelID", GetType(String))
        Me.AddColumn("Label", GetType(String))
        Me.AddColumn("Selected", GetType(Boolean), False)
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As SelectableModelDataRow
        Return New SelectableModelDataRow(aBuilder)
      End Function

      Public Function AddSelectableModelDataRow(ByVal aModelID As String, ByVal aLabel As String, ByVal aSelected As Boolean) As SelectableModelDataRow
        Dim lRow As SelectableModelDataRow = Me.NewTypedRow()
        lRow.ModelID = aModelID
        lRow.Label = aLabel
        lRow.Selected = aSelected
        Me.AddRow(lRow)
        Return lRow
      End Function

    End Class

    Public Class SelectableModelDataRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property ModelID As String
        Get
          Return Me.GetColumnValue(Of String)("ModelID")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("ModelID", value)
        End Set
      End Property

      Public Property Label As String
        Get
          Return Me.GetColumnValue(Of String)("Label")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Label", value)
        End Set
      End Property

      Public Property Selected As Boolean
        Get
          Return Me.GetColumnValue(Of Boolean)("Selected")
        End Get
        Set(ByVal value As Boolean)
          Me.SetColumnValue("Selected", value)
        End Set
      End Property

    End Class

  End Class

  ''' <summary>
  ''' Selection of the device description's attributes for an emergency readout: the ModelMapping
  ''' rows whose Value is "Export" name the profile objects ("DD.&lt;model ID&gt;") taken.
  ''' </summary>
  Public NotInheritable Class CmdEmergencyReadoutExtension

    Public Const EXPORT_MARKER As String = "Export"

    ''' <summary>
    ''' What SelectAttributes adds to the marked profiles: LogicalNameCaptureObject and
    ''' OnlyReadSelections the logical name (attribute 1) to what the read chose (buffer, capture
    ''' objects); BufferStructs and OnlyExportSelections the logical name, buffer and capture
    ''' objects (attributes 1 to 3) that the file holds.
    ''' </summary>
    Public Enum EmergencyReadoutSelectionOptions
      LogicalNameCaptureObject
      BufferStructs
      OnlyReadSelections
      OnlyExportSelections
    End Enum

    Private Sub New()
    End Sub

    ''' <summary>Unselects every attribute of the device description.</summary>
    Public Shared Sub ResetAllSelections(ByVal aData As DeviceDescriptionDataSet)
      If aData Is Nothing Then Return
      For Each lAttribute As DeviceDescriptionDataSet.AttributesRow In aData.Attributes
        If lAttribute.RowState <> DataRowState.Deleted AndAlso lAttribute.Selected Then lAttribute.Selected = False
      Next
    End Sub

    ''' <summary>Selects the attributes that aOption names of every profile marked for export.</summary>
    Public Shared Sub SelectAttributes(ByVal aData As DeviceDescriptionDataSet, ByVal aHeader As CmdDataSet, ByVal aOption As EmergencyReadoutSelectionOptions)
      If aData Is Nothing OrElse aHeader Is Nothing Then Return
      Dim lIndexes As Integer()
      Select Case aOption
        Case EmergencyReadoutSelectionOptions.BufferStructs, EmergencyReadoutSelectionOptions.OnlyExportSelections
          lIndexes = {1, 2, 3}
        Case Else
          lIndexes = {1}
      End Select
      For Each lMapping As CmdDataSet.ModelMappingRow In aHeader.ModelMapping
        If lMapping.RowState = DataRowState.Deleted OrElse lMapping.IsNull("Value") OrElse lMapping.Value <> EXPORT_MARKER Then Continue For
        Dim lObject As DeviceDescriptionDataSet.ObjectsRow = aData.Objects.FindByObjectName("DD." & lMapping.ModelID)
        If lObject Is Nothing Then Continue For
        For Each lIndex As Integer In lIndexes
          Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = lObject.FindAttributeBy(lIndex, False, False)
          If lAttribute IsNot Nothing Then lAttribute.Selected = True
        Next
      Next
    End Sub

  End Class

  ''' <summary>
  ''' Header of the load profile analysis: a profile-buffer read of two buffers. The business
  ''' layer names, in the first step, the commands that read the load profile and the event log
  ''' (Parameters rows LoadProfileBufferConverter / EventLogBufferConverter).
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderLoadProfileAnalysisDataSet
    Inherits CmdHeaderReadProfileBufferDataSet

    Public Const PARAMETER_LOADPROFILEBUFFERCONVERTER As String = "LoadProfileBufferConverter"
    Public Const PARAMETER_EVENTLOGBUFFERCONVERTER As String = "EventLogBufferConverter"

    Public Sub New()
      MyBase.New()
    End Sub

    Public Property LoadProfileBufferConverter() As String
      Get
        Return Me.GetParameterValue(PARAMETER_LOADPROFILEBUFFERCONVERTER, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_LOADPROFILEBUFFERCONVERTER, value)
      End Set
    End Property

    Public Property EventLogBufferConverter() As String
      Get
        Return Me.GetParameterValue(PARAMETER_EVENTLOGBUFFERCONVERTER, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_EVENTLOGBUFFERCONVERTER, value)
      End Set
    End Property

    ''' <summary>Forgets the resolved attributes and the mapping rows of the previous buffer.</summary>
    Public Sub DeinitializeModelObjectMappings()
      For Each lReference As CosemAttributeReferences In [Enum].GetValues(GetType(CosemAttributeReferences))
        Dim lRow As ModelMappingRow = Me.FindModelMappingRow(lReference)
        If lRow IsNot Nothing Then lRow.Delete()
      Next
      Me.ModelMapping.AcceptChanges()
      Me.InitializeModelObjectMappings(Nothing)
    End Sub

  End Class

End Namespace
