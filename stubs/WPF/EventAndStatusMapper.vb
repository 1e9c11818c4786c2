' Stand-in for NORLANIA.dMAP.ClientBase.WPF.dMAPEventAndStatusMapperManager, which explains status and event words in tooltips, and for the event and status mappers of the WPF client libraries (dMAPEventAndStatusMapperBase, dMAPEventAndStatusMapperFactory, dMAPEventAndStatusMapperType), which name the bits of a status word (WPF is not available under Mono; see README).
Imports System.Globalization

Namespace NORLANIA.dMAP.ClientBase.WPF

  ''' <summary>
  ''' Explains a status or event value: the numbers of the bits set in it.
  ''' </summary>
  Public Class dMAPEventAndStatusMapperManager

    ''' <summary>
    ''' aContent is the value as hex digits (the first aLength characters count; spaces are
    ''' ignored) or as a decimal number. The text lists the set bits, bit 0 being the lowest,
    ''' e.g. "0A" gives "Bits set: 1, 3"; a value that is no number gives an empty text.
    ''' </summary>
    Public Function GetAnalyserText(ByVal aContent As String, ByVal aLength As Integer, ByVal aLogicalName As String,
                                    ByVal aAttributeIndex As Integer, ByVal aDeviceInfo As Object, ByVal aOneBased As Boolean) As String
      If String.IsNullOrEmpty(aContent) Then Return String.Empty
      Dim lText As String = aContent.Substring(0, Math.Max(0, Math.Min(aLength, aContent.Length))).Replace(" ", String.Empty)
      Dim lValue As ULong
      If Not ULong.TryParse(lText, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, lValue) AndAlso
         Not ULong.TryParse(lText, NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then
        Return String.Empty
      End If
      Dim lBits As New List(Of String)
      For i As Integer = 0 To 63
        If (lValue And (1UL << i)) <> 0UL Then lBits.Add((If(aOneBased, i + 1, i)).ToString(CultureInfo.InvariantCulture))
      Next
      If lBits.Count = 0 Then Return String.Empty
      Return "Bits set: " & String.Join(", ", lBits)
    End Function

    ''' <summary>
    ''' Explains aContent whose meaning depends on the value of another column (aDependentContent,
    ''' e.g. the event group of an event code): the bits set in aContent as the other overload
    ''' gives them, followed by the dependent value they were read against. Empty when aContent
    ''' gives no text.
    ''' </summary>
    Public Function GetAnalyserText(ByVal aContent As String, ByVal aDependentContent As String, ByVal aLength As Integer,
                                    ByVal aLogicalName As String, ByVal aAttributeIndex As Integer,
                                    ByVal aDeviceInfo As Object, ByVal aOneBased As Boolean) As String
      Dim lText As String = GetAnalyserText(aContent, aLength, aLogicalName, aAttributeIndex, aDeviceInfo, aOneBased)
      If String.IsNullOrEmpty(lText) OrElse String.IsNullOrEmpty(aDependentContent) Then Return lText
      Return String.Format("{0} ({1})", lText, aDependentContent.Trim())
    End Function

  End Class

  ''' <summary>
  ''' Names the bits of one status word: the text of a bit is looked up by its zero-based
  ''' number given as text.
  ''' </summary>
  Public Class dMAPEventAndStatusMapperBase

    Private ReadOnly m_LogicalName As String
    Private ReadOnly m_Texts As Dictionary(Of Integer, String)
    Private ReadOnly m_UnknownText As String

    Public Sub New(ByVal aLogicalName As String, ByVal aTexts As Dictionary(Of Integer, String), ByVal aUnknownText As String)
      m_LogicalName = aLogicalName
      m_Texts = New Dictionary(Of Integer, String)(aTexts)
      m_UnknownText = aUnknownText
    End Sub

    ''' <summary>The logical name (OBIS code) of the status object the mapper explains.</summary>
    Public ReadOnly Property LogicalName As String
      Get
        Return m_LogicalName
      End Get
    End Property

    ''' <summary>
    ''' The text of bit aIndex (zero-based, as decimal text); the mapper's text for bits it does
    ''' not name, and an empty text for an index that is no bit number.
    ''' </summary>
    Public Function GetTextByIndex(ByVal aIndex As String) As String
      Dim lBit As Integer
      If String.IsNullOrEmpty(aIndex) OrElse Not Integer.TryParse(aIndex.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, lBit) OrElse lBit < 0 Then
        Return String.Empty
      End If
      Dim lText As String = Nothing
      If m_Texts.TryGetValue(lBit, lText) Then Return lText
      Return m_UnknownText
    End Function

  End Class

  ''' <summary>
  ''' Gives the mapper of a status object of a device model, or Nothing when there is none.
  ''' </summary>
  Public NotInheritable Class dMAPEventAndStatusMapperFactory

    Private Sub New()
    End Sub

    ''' <summary>Bits of the profile status word (the low byte as in DLMS load profiles).</summary>
    Private Shared ReadOnly s_ProfileStatusBits As New Dictionary(Of Integer, String) From {
      {0, "Critical error"},
      {1, "Clock invalid"},
      {2, "Data not valid"},
      {3, "Daylight saving active"},
      {4, "Billing period reset"},
      {5, "Clock adjusted"},
      {6, "Power returned"},
      {7, "Power down"}}

    ''' <summary>Bits the VDE status word adds to the profile status.</summary>
    Private Shared ReadOnly s_VdeStatusBits As New Dictionary(Of Integer, String) From {
      {8, "Voltage missing L1"},
      {9, "Voltage missing L2"},
      {10, "Voltage missing L3"},
      {11, "Reverse energy flow"},
      {12, "Terminal cover opened"},
      {13, "Magnetic field detected"},
      {14, "Parameters changed"},
      {15, "Log book full"}}

    Public Shared Function GetEventMapper(ByVal aLogicalName As String, ByVal aType As NORLANIA.dMAP.Client.WPF.dMAPEventAndStatusMapperType, ByVal aModelId As String) As dMAPEventAndStatusMapperBase
      ' A mapper needs the device model: the meaning of a status word is model specific.
      If String.IsNullOrEmpty(aModelId) Then Return Nothing
      Dim lTexts As New Dictionary(Of Integer, String)(s_ProfileStatusBits)
      Select Case aType
        Case NORLANIA.dMAP.Client.WPF.dMAPEventAndStatusMapperType.VDEProfileStati
          For Each lPair As KeyValuePair(Of Integer, String) In s_VdeStatusBits
            lTexts.Add(lPair.Key, lPair.Value)
          Next
        Case NORLANIA.dMAP.Client.WPF.dMAPEventAndStatusMapperType.DlmsProfileStati
        Case Else
          Return Nothing
      End Select
      Return New dMAPEventAndStatusMapperBase(aLogicalName, lTexts, "Reserved")
    End Function

  End Class

End Namespace

Namespace NORLANIA.dMAP.Client.WPF

  ''' <summary>The kinds of status words and event codes a mapper explains.</summary>
  Public Enum dMAPEventAndStatusMapperType
    VDEProfileStati
    DlmsProfileStati
  End Enum

End Namespace
