Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the time/date write commands. WriteDeviation (a Parameters row, "True"/"False")
  ''' tells the business layer to write the clock's deviation too.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderTimeDateDataSet
    Inherits CmdDataSet

    Public Const PARAMETER_WRITEDEVIATION As String = "WriteDeviation"

    Public Sub New()
      MyBase.New()
    End Sub

    Public Property WriteDeviation() As Boolean
      Get
        Return Me.GetBooleanParameter(PARAMETER_WRITEDEVIATION, False)
      End Get
      Set(ByVal value As Boolean)
        Me.SetParameterValue(PARAMETER_WRITEDEVIATION, value.ToString())
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Header of the time-of-use model command. Version (a Parameters row, "Version2" or "2")
  ''' selects the model the device uses.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderTimeOfUseModelDataSet
    Inherits CmdDataSet

    Public Const PARAMETER_VERSION As String = "Version"

    Public Enum TouVersionTypes As Integer
      Undefined = 0
      Version1 = 1
      Version2 = 2
      Version3 = 3
    End Enum

    Public Sub New()
      MyBase.New()
    End Sub

    Public Property Version() As TouVersionTypes
      Get
        Dim lValue As String = Me.GetParameterValue(PARAMETER_VERSION)
        Dim lResult As TouVersionTypes
        If Not String.IsNullOrEmpty(lValue) AndAlso [Enum].TryParse(lValue.Trim(), True, lResult) AndAlso [Enum].IsDefined(GetType(TouVersionTypes), lResult) Then
          Return lResult
        End If
        Return TouVersionTypes.Undefined
      End Get
      Set(ByVal value As TouVersionTypes)
        Me.SetParameterValue(PARAMETER_VERSION, value.ToString())
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Header of the display-list commands: the header tables plus AllObjects, the objects the
  ''' device can show (filled by the business layer).
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderDisplayListDataSet
    Inherits CmdDataSet

    Public Sub New()
      MyBase.New()
    End Sub

    Protected Overrides Sub InitTables()
      MyBase.InitTables()
      Me.Tables.Add(New CmdDisplayListDataSet.AllObjectsDataTable())
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property AllObjects() As CmdDisplayListDataSet.AllObjectsDataTable
      Get
        Return CType(Me.Tables("AllObjects"), CmdDisplayListDataSet.AllObjectsDataTable)
      End Get
    End Property

  End Class

  ''' <summary>Header of the billing-period reset settings command (same shape as the display list header).</summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderBillingPeriodResetSettingsDataSet
    Inherits CmdHeaderDisplayListDataSet

    Public Sub New()
      MyBase.New()
    End Sub

  End Class

End Namespace
