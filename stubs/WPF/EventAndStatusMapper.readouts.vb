' Stand-in for the event and status mappers of the WPF client libraries (dMAPEventAndStatusMapperBase, dMAPEventAndStatusMapperFactory, dMAPEventAndStatusMapperType), which name the bits of a status word (WPF is not available under Mono; see README).
Imports System.Globalization

Namespace NORLANIA.dMAP.Client.WPF

  ''' <summary>The kinds of status words and event codes a mapper explains.</summary>
  Public Enum dMAPEventAndStatusMapperType
    VDEProfileStati
    DlmsProfileStati
  End Enum

End Namespace

Namespace NORLANIA.dMAP.ClientBase.WPF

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
