Namespace NORLANIA.dMAP110

  ''' <summary>
  ''' A key with its display text, as the items of combo boxes and of the input-rule and
  ''' translation collections (DisplayMember "Value", ValueMember "Key"). Declared in the
  ''' namespace that encloses the program's own, so every program file sees it without an
  ''' import.
  ''' </summary>
  <Serializable()>
  Public Class KeyValueItem

    Private m_Key As String
    Private m_Value As String

    Public Sub New(ByVal aKey As String, ByVal aValue As String)
      m_Key = aKey
      m_Value = aValue
    End Sub

    Public Property Key() As String
      Get
        Return m_Key
      End Get
      Set(ByVal value As String)
        m_Key = value
      End Set
    End Property

    Public Property Value() As String
      Get
        Return m_Value
      End Get
      Set(ByVal value As String)
        m_Value = value
      End Set
    End Property

    Public Overrides Function ToString() As String
      Return m_Value
    End Function

#Region "ComboBox helpers"

    ''' <summary>The key of an item of a combo box (KeyValueItem, KeyValuePair, DataRowView or text).</summary>
    Private Shared Function GetItemKey(ByVal aComboBox As ComboBox, ByVal anItem As Object) As String
      If anItem Is Nothing Then Return Nothing
      If TypeOf anItem Is KeyValueItem Then Return DirectCast(anItem, KeyValueItem).Key
      If TypeOf anItem Is KeyValuePair(Of String, String) Then Return DirectCast(anItem, KeyValuePair(Of String, String)).Key
      If TypeOf anItem Is DataRowView Then
        Dim lView As DataRowView = DirectCast(anItem, DataRowView)
        Dim lMember As String = If(String.IsNullOrEmpty(aComboBox.ValueMember), "Key", aComboBox.ValueMember)
        If lView.Row.Table.Columns.Contains(lMember) Then Return Convert.ToString(lView(lMember))
      End If
      Return anItem.ToString()
    End Function

    ''' <summary>The key of the item at anIndex; Nothing when the index is out of range.</summary>
    Public Shared Function GetKeyValue(ByVal aComboBox As ComboBox, ByVal anIndex As Integer) As String
      If aComboBox Is Nothing OrElse anIndex < 0 OrElse anIndex >= aComboBox.Items.Count Then Return Nothing
      Return GetItemKey(aComboBox, aComboBox.Items(anIndex))
    End Function

    ''' <summary>The index of the item with that key, or -1.</summary>
    Public Shared Function GetKeyIndex(ByVal aComboBox As ComboBox, ByVal aKey As String) As Integer
      If aComboBox Is Nothing Then Return -1
      For lIndex As Integer = 0 To aComboBox.Items.Count - 1
        If String.Equals(GetItemKey(aComboBox, aComboBox.Items(lIndex)), aKey, StringComparison.Ordinal) Then Return lIndex
      Next
      Return -1
    End Function

    Public Shared Function HasKeyItem(ByVal aComboBox As ComboBox, ByVal aKey As String) As Boolean
      Return GetKeyIndex(aComboBox, aKey) >= 0
    End Function

    ''' <summary>Selects the item with that key; returns False (selection unchanged) when there is none.</summary>
    Public Shared Function SetSelectedIndex(ByVal aComboBox As ComboBox, ByVal aKey As String) As Boolean
      Dim lIndex As Integer = GetKeyIndex(aComboBox, aKey)
      If lIndex < 0 Then Return False
      aComboBox.SelectedIndex = lIndex
      Return True
    End Function

    ''' <summary>Selects the item with that key, or the first item when there is none.</summary>
    Public Shared Function SetSelectedIndexOrFirst(ByVal aComboBox As ComboBox, ByVal aKey As String) As Boolean
      If SetSelectedIndex(aComboBox, aKey) Then Return True
      If aComboBox IsNot Nothing AndAlso aComboBox.Items.Count > 0 Then aComboBox.SelectedIndex = 0
      Return False
    End Function

#End Region

    ' Members used by the register resolution controls of the primary values adaption.

    Private m_Specialized As String

    ''' <summary>An item that also carries a qualifier (e.g. the k/M scaler letter of a resolution).</summary>
    Public Sub New(ByVal aKey As String, ByVal aValue As String, ByVal aSpecialized As String)
      Me.New(aKey, aValue)
      m_Specialized = aSpecialized
    End Sub

    ''' <summary>The item's qualifier; Nothing when it was created without one.</summary>
    Public Property Specialized() As String
      Get
        Return m_Specialized
      End Get
      Set(ByVal value As String)
        m_Specialized = value
      End Set
    End Property

  End Class

End Namespace
