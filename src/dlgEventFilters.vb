' Lists the events that can be filtered and shows whether each one is enabled. The filter is a hex
' string in which each bit stands for one event. SetDlgData visits every bit and adds a row only
' for event numbers that have an "EventName<n>" parameter in the header. Each row holds the
' number, the translated name and the state of the bit. Translations come from the "EventFilters"
' key-value collection, which is loaded on the first lookup and cached in a field.
Imports System.ComponentModel
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

Public Class dlgEventFilters

#Region "Declarations"

  Private m_CmdEventFilters As GuiCmdEventFilters = Nothing
  Private m_EventNameCollection As Collection = Nothing
#End Region 'Declarations

#Region "Constructor"
  Public Sub New(ByRef rGuiCmd As GuiCmdBase, Optional aTitle As String = "")

    ' This method is required by the Windows Form Designer.
    InitializeComponent()

    m_CmdEventFilters = CType(rGuiCmd, GuiCmdEventFilters)
    MAPDialogTitle.UpdateTitle(Me, aTitle)
  End Sub 'New
#End Region

#Region "Overrides"

#End Region 'Overrides

#Region "Methods"

  Public Sub SetDlgData(ByVal cmdHeader As CmdDataSet)
    If Not IsNothing(m_CmdEventFilters) Then

      ' There are two hex characters per byte and eight events per byte, so a 4-character filter
      ' covers events 1 to 16.
      For i As Integer = 1 To (m_CmdEventFilters.Filter.Length / 2) * 8 'each bit of the filter represents one event
        If GetEventName(cmdHeader, i) IsNot Nothing Then
          Dim RowNumber As Integer = dgvFilters.Rows.Add()
          dgvFilters.Rows(RowNumber).Cells(0).Value = i
          dgvFilters.Rows(RowNumber).Cells(1).Value = GetEventName(cmdHeader, i)
          dgvFilters.Rows(RowNumber).Cells(2).Value = GetFilterEnabled(m_CmdEventFilters.Filter, i)
        End If
      Next

    End If
  End Sub

  Public Sub GetDlgData()
    If Not IsNothing(m_CmdEventFilters) Then

    End If

  End Sub


  Private Function GetEventName(ByVal cmdHeader As CmdDataSet, ByVal eventNumber As Integer) As String
    ' The collection is fetched once and reused for every later event.
    If m_EventNameCollection Is Nothing Then m_EventNameCollection = m_CmdEventFilters.MAP110Client.objTranslation.GetKeyValuesCollection("EventFilters")

    If cmdHeader.Parameters.FindByLabel("EventName" & eventNumber) Is Nothing Then
      Return Nothing
    ElseIf Not m_EventNameCollection.Contains(cmdHeader.Parameters.FindByLabel("EventName" & eventNumber).StringValue) Then
      ' A name missing from the translation collection is shown as the EVENT_UNKNOWN entry.
      Return CType(m_EventNameCollection("EVENT_UNKNOWN"), KeyValueItem).Value
    Else
      Return CType(m_EventNameCollection(cmdHeader.Parameters.FindByLabel("EventName" & eventNumber).StringValue), KeyValueItem).Value
    End If
  End Function
  'Get Value for selected filter from the filter bits
  Private Function GetFilterEnabled(ByVal filter As String, ByVal eventNumber As Integer) As Boolean
    ' Event numbers start at 1. Event 1 maps to byte 0 with mask 1, and event 10 maps to byte 1,
    ' bit 1, mask 2.
    Dim ByteIndex As Integer = (eventNumber - 1) \ 8
    Dim BitIndex As Integer = (eventNumber - 1) Mod 8
    Dim BitMask As Integer = 1 << BitIndex
    Return (StringNumberConversionUtility.GetIntFromHEXString(filter, ByteIndex, 1) And BitMask) <> 0
  End Function

#End Region 'Methods
End Class
