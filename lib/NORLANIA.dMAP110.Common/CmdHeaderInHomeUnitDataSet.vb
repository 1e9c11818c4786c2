Imports System.ComponentModel
Imports System.Globalization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the in-home-unit command. The currency byte travels as the ModelMapping row
  ''' "Currency": the divisor code in its top three bits and the currency code in its low five.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderInHomeUnitDataSet
    Inherits CmdDataSet

    Public Const LOGICAL_ID_CURRENCY As String = "Currency"

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>The currency byte (0 when the header holds none or no number).</summary>
    Public Property Currency() As Integer
      Get
        Dim lRow As ModelMappingRow = Me.ModelMapping.FindByLogicalID(LOGICAL_ID_CURRENCY)
        Dim lValue As Integer = 0
        If lRow IsNot Nothing AndAlso Not lRow.IsNull("Value") Then
          Integer.TryParse(lRow.Value, NumberStyles.Integer, CultureInfo.InvariantCulture, lValue)
        End If
        Return lValue
      End Get
      Set(ByVal value As Integer)
        Dim lText As String = value.ToString(CultureInfo.InvariantCulture)
        Dim lRow As ModelMappingRow = Me.ModelMapping.FindByLogicalID(LOGICAL_ID_CURRENCY)
        If lRow Is Nothing Then
          Me.ModelMapping.AddModelMappingRow(LOGICAL_ID_CURRENCY, LOGICAL_ID_CURRENCY, "RW", lText)
        Else
          lRow.Value = lText
        End If
      End Set
    End Property

  End Class

End Namespace
