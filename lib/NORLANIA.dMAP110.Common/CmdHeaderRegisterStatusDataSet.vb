Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the register-status command. The model mapping row StatusValue names the
  ''' attribute (ModelID) that holds the status word; the Parameters rows BitDescriptionTableName
  ''' and BitDescriptionAdditionalTableName name the translation tables of the bit texts (keys
  ''' "1".."32", one-based bit numbers).
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderRegisterStatusDataSet
    Inherits CmdDataSet

    Public Const LOGICAL_ID_STATUSVALUE As String = "StatusValue"
    Public Const PARAMETER_BITDESCRIPTIONTABLE As String = "BitDescriptionTableName"
    Public Const PARAMETER_BITDESCRIPTIONADDITIONALTABLE As String = "BitDescriptionAdditionalTableName"
    Public Const DEFAULT_BITDESCRIPTIONTABLE As String = "RegisterStatusBits"
    Public Const DEFAULT_BITDESCRIPTIONADDITIONALTABLE As String = "RegisterStatusBitsAdditional"

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>The model mapping row of the status word, or Nothing when the header has none.</summary>
    Public ReadOnly Property StatusValue() As ModelMappingRow
      Get
        Return Me.ModelMapping.FindByLogicalID(LOGICAL_ID_STATUSVALUE)
      End Get
    End Property

    Public Property BitDescriptionTableName() As String
      Get
        Return Me.GetParameterValue(PARAMETER_BITDESCRIPTIONTABLE, DEFAULT_BITDESCRIPTIONTABLE)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_BITDESCRIPTIONTABLE, value)
      End Set
    End Property

    Public Property BitDescriptionAdditionalTableName() As String
      Get
        Return Me.GetParameterValue(PARAMETER_BITDESCRIPTIONADDITIONALTABLE, DEFAULT_BITDESCRIPTIONADDITIONALTABLE)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_BITDESCRIPTIONADDITIONALTABLE, value)
      End Set
    End Property

  End Class

End Namespace
