Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the meter data command. BlCmdAction (a Parameters row) tells the business layer
  ''' which step of the meter data read it runs.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderMeterDataSet
    Inherits CmdDataSet

    Public Const PARAMETER_BLCMDACTION As String = "BlCmdAction"

    ''' <summary>The steps: None reads the object list; the others read or export profiles.</summary>
    Public Enum BlCmdActions
      None
      ReadProfiles
      Export
    End Enum

    Public Sub New()
      MyBase.New()
    End Sub

    Public Property BlCmdAction() As BlCmdActions
      Get
        Dim lValue As BlCmdActions
        Dim lRow As CmdDataSet.ParametersRow = Me.Parameters.FindByLabel(PARAMETER_BLCMDACTION)
        If lRow IsNot Nothing AndAlso [Enum].TryParse(lRow.StringValue, lValue) Then Return lValue
        Return BlCmdActions.None
      End Get
      Set(ByVal value As BlCmdActions)
        Me.SetParameterValue(PARAMETER_BLCMDACTION, value.ToString())
      End Set
    End Property

  End Class

  ''' <summary>
  ''' The profiles of the meter that a meter data read can select (logical ID, description,
  ''' selected).
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class MeterDataSet
    Inherits DataSet

    Private ReadOnly m_SelectableModelData As SelectableModelDataDataTable

    Public Sub New()
      MyBase.New()
      m_SelectableModelData = New SelectableModelDataDataTable()
      Me.Tables.Add(m_SelectableModelData)
    End Sub

    Public ReadOnly Property SelectableModelData As SelectableModelDataDataTable
      Get
        Return m_SelectableModelData
      End Get
    End Property

    Public Class SelectableModelDataDataTable
      Inherits DataTable

      Public Sub New()
        MyBase.New("SelectableModelData")
        Me.Columns.Add("LogicalID", GetType(String))
        Me.Columns.Add("Description", GetType(String))
        Me.Columns.Add("Selected", GetType(Boolean))
      End Sub

      Public Function AddSelectableModelDataRow(ByVal aLogicalID As String, ByVal aDescription As String, ByVal aSelected As Boolean) As DataRow
        Return Me.Rows.Add(aLogicalID, aDescription, aSelected)
      End Function

    End Class

  End Class

  ''' <summary>
  ''' Selection of the device description's attributes for a meter data read or export: the
  ''' model mapping rows whose Value is "Export" name the objects taken.
  ''' </summary>
  Public Module CmdMeterDataExtension

    Public Enum MeterDataSelectionOptions
      SelectAllForExport
    End Enum

    Public Const EXPORT_MARKER As String = "Export"

    <Extension()>
    Public Sub ResetAllMeterDataSelections(ByVal aData As DeviceDescriptionDataSet)
      For Each lAttribute As DeviceDescriptionDataSet.AttributesRow In aData.Attributes
        lAttribute.Selected = False
      Next
    End Sub

    ''' <summary>
    ''' Selects every attribute of the objects ("DD.&lt;model ID&gt;") whose mapping row is
    ''' marked for export.
    ''' </summary>
    <Extension()>
    Public Sub SelectMeterDataAttributes(ByVal aData As DeviceDescriptionDataSet, ByVal aHeader As CmdDataSet, ByVal aOption As MeterDataSelectionOptions)
      For Each lMapping As CmdDataSet.ModelMappingRow In aHeader.ModelMapping
        If lMapping.RowState = DataRowState.Deleted OrElse lMapping.IsNull("Value") OrElse lMapping.Value <> EXPORT_MARKER Then Continue For
        Dim lName As String = "DD." & lMapping.ModelID
        For Each lAttribute As DeviceDescriptionDataSet.AttributesRow In aData.Attributes
          If lAttribute.ObjectName = lName Then lAttribute.Selected = True
        Next
      Next
    End Sub

  End Module

End Namespace
