Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Command data as key/value pairs (table KeyValueList, Key is the primary key). The business
  ''' layer fills it on a read; the dialogs change values; a write sends the same set back.
  ''' </summary>
  <Serializable(), DesignerCategory("code"), ToolboxItem(True), XmlRoot("CmdKeyValueDataSet")>
  Public Class CmdKeyValueDataSet
    Inherits DataSet

    Public Sub New()
      MyBase.New()
      Me.DataSetName = "CmdKeyValueDataSet"
      Me.BeginInit()
      Me.Tables.Add(New KeyValueListDataTable())
      Me.EndInit()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property KeyValueList() As KeyValueListDataTable
      Get
        Return CType(Me.Tables("KeyValueList"), KeyValueListDataTable)
      End Get
    End Property

    Public Function Contains(ByVal aKey As String) As Boolean
      Return Me.KeyValueList.Contains(aKey)
    End Function

    ''' <summary>The value of the key. A key that is not in the list throws.</summary>
    Public Function GetValue(ByVal aKey As String) As String
      Dim lRow As KeyValueListRow = Me.KeyValueList.FindByKey(aKey)
      If lRow Is Nothing Then Throw New KeyNotFoundException(String.Format("Key '{0}' not found in KeyValueList", aKey))
      Return lRow.Value
    End Function

    ''' <summary>
    ''' Sets the value of the key. A missing key is added when aAddIfMissing is True (the
    ''' default); otherwise nothing changes and the result is False. An unchanged value leaves the
    ''' row unchanged.
    ''' </summary>
    Public Function SetValue(ByVal aKey As String, ByVal aValue As String, Optional ByVal aAddIfMissing As Boolean = True) As Boolean
      Dim lRow As KeyValueListRow = Me.KeyValueList.FindByKey(aKey)
      If lRow Is Nothing Then
        If Not aAddIfMissing Then Return False
        Me.KeyValueList.AddKeyValueListRow(aKey, aValue)
        Return True
      End If
      If lRow.IsNull("Value") OrElse Not String.Equals(lRow.Value, aValue, StringComparison.Ordinal) Then
        lRow.Value = aValue
      End If
      Return True
    End Function

    ''' <summary>Adds the key with its value; a key that is already there gets the value.</summary>
    Public Function AddValue(ByVal aKey As String, ByVal aValue As String) As Boolean
      Return Me.SetValue(aKey, aValue, True)
    End Function

    ''' <summary>Removes the key; False when it was not there.</summary>
    Public Function Remove(ByVal aKey As String) As Boolean
      Dim lRow As KeyValueListRow = Me.KeyValueList.FindByKey(aKey)
      If lRow Is Nothing Then Return False
      Me.KeyValueList.Rows.Remove(lRow)
      Return True
    End Function

    ''' <summary>The keys in list order.</summary>
    Public ReadOnly Property AllKeys() As String()
      Get
        Return (From lRow As KeyValueListRow In Me.KeyValueList Select lRow.Key).ToArray()
      End Get
    End Property

    ''' <summary>The value of the key, or Nothing when it is not there.</summary>
    Default Public ReadOnly Property Item(ByVal aKey As String) As String
      Get
        Dim lRow As KeyValueListRow = Me.KeyValueList.FindByKey(aKey)
        If lRow Is Nothing Then Return Nothing
        Return lRow.Value
      End Get
    End Property

    <Serializable()>
    Public Class KeyValueListDataTable
      Inherits CmdTypedTable(Of KeyValueListRow)

      Public Sub New()
        MyBase.New("KeyValueList")
      End Sub

      Protected Overrides Sub CreateColumns()
        Dim lKey As DataColumn = Me.AddColumn("Key", GetType(String))
        lKey.AllowDBNull = False
        Me.AddColumn("Value", GetType(String))
        Me.PrimaryKey = New DataColumn() {lKey}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As KeyValueListRow
        Return New KeyValueListRow(aBuilder)
      End Function

      Public Function FindByKey(ByVal Key As String) As KeyValueListRow
        If Key Is Nothing Then Return Nothing
        Return Me.FindRowByKey(Key)
      End Function

      Public Function Contains(ByVal aKey As String) As Boolean
        Return Me.FindByKey(aKey) IsNot Nothing
      End Function

      Public Function AddKeyValueListRow(ByVal Key As String, ByVal Value As String) As KeyValueListRow
        Dim lRow As KeyValueListRow = Me.NewTypedRow()
        lRow.Key = Key
        lRow.Value = Value
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    Public Class KeyValueListRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property Key() As String
        Get
          Return Me.GetColumnValue(Of String)("Key")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Key", value)
        End Set
      End Property

      Public Property Value() As String
        Get
          Return Me.GetColumnValue(Of String)("Value")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Value", value)
        End Set
      End Property

      Public Function IsValueNull() As Boolean
        Return Me.IsNull("Value")
      End Function

    End Class

    Partial Public Class KeyValueListDataTable

      ''' <summary>The value of a key; empty when the key is missing or has no value.</summary>
      Public Function GetValue(ByVal aKey As String) As String
        Dim lRow As KeyValueListRow = Me.FindByKey(aKey)
        If lRow Is Nothing OrElse lRow.IsValueNull() Then Return String.Empty
        Return lRow.Value
      End Function

      ''' <summary>
      ''' The parameter text of a key (its display name, column Parameter where the business layer
      ''' sends one); the key itself when there is none.
      ''' </summary>
      Public Function GetParameter(ByVal aKey As String) As String
        Dim lRow As KeyValueListRow = Me.FindByKey(aKey)
        If lRow IsNot Nothing AndAlso Me.Columns.Contains("Parameter") AndAlso Not lRow.IsNull("Parameter") Then
          Return CStr(lRow("Parameter"))
        End If
        Return If(aKey, String.Empty)
      End Function

    End Class

  End Class

End Namespace
