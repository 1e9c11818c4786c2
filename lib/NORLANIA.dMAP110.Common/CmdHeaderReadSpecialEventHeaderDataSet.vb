Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the special-event buffer read. Besides the profile settings it carries, as
  ''' Parameters rows that the business layer fills for the device model, the layout of the
  ''' buffer's header grid ("HeaderColumn.&lt;n&gt;" = "model id|caption key|format", n from 1)
  ''' and the display settings of the buffer's columns, keyed "LN&lt;logical name&gt;_&lt;n&gt;"
  ''' (the n-th column of that logical name): "&lt;key&gt;.Substitution" (text key),
  ''' "&lt;key&gt;.Format", "&lt;key&gt;.Color" and "&lt;key&gt;.ShowUnit".
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderReadSpecialEventHeaderDataSet
    Inherits CmdHeaderProfileClassDataSet

    Public Const PARAMETER_HEADERCOLUMN_PREFIX As String = "HeaderColumn."

    ''' <summary>One column of the header grid: the attribute it shows, its caption key and format.</summary>
    Public Class ColumnInformation
      Public Property ModelId As String
      Public Property Caption As String
      Public Property Format As String
    End Class

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>The header grid's columns in order (HeaderColumn.1, .2 ... up to the first gap).</summary>
    Public Function GetColumnInfos() As List(Of ColumnInformation)
      Dim lResult As New List(Of ColumnInformation)
      Dim lIndex As Integer = 1
      Do
        Dim lValue As String = Me.GetParameterValue(PARAMETER_HEADERCOLUMN_PREFIX & lIndex.ToString(Globalization.CultureInfo.InvariantCulture))
        If lValue Is Nothing Then Exit Do
        Dim lParts As String() = lValue.Split("|"c)
        lResult.Add(New ColumnInformation With {.ModelId = lParts(0),
                                                .Caption = If(lParts.Length > 1, lParts(1), String.Empty),
                                                .Format = If(lParts.Length > 2, lParts(2), String.Empty)})
        lIndex += 1
      Loop
      Return lResult
    End Function

    ''' <summary>Sets the n-th column (from 1) of the header grid.</summary>
    Public Sub SetColumnInfo(ByVal aIndex As Integer, ByVal aModelId As String, ByVal aCaption As String, ByVal aFormat As String)
      Me.SetParameterValue(PARAMETER_HEADERCOLUMN_PREFIX & aIndex.ToString(Globalization.CultureInfo.InvariantCulture), String.Join("|", aModelId, aCaption, aFormat))
    End Sub

    Public Function GetLogicalNameSubstitution(ByVal aKey As String) As String
      Return Me.GetParameterValue(aKey & ".Substitution")
    End Function

    Public Function GetLogicalNameFormat(ByVal aKey As String) As String
      Return Me.GetParameterValue(aKey & ".Format", String.Empty)
    End Function

    Public Function GetLogicalNameColor(ByVal aKey As String) As String
      Return Me.GetParameterValue(aKey & ".Color", String.Empty)
    End Function

    Public Function GetLogicalNameShowUnit(ByVal aKey As String) As String
      Return Me.GetParameterValue(aKey & ".ShowUnit", String.Empty)
    End Function

  End Class

End Namespace
