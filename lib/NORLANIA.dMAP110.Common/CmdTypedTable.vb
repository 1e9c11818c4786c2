Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Base of the typed tables of the command data sets. A table creates its columns in its
  ''' constructor and hands out typed rows; columns and tables are always looked up by name, so
  ''' a table stays usable after Clone, Copy, Merge, Reset or ReadXml of its data set.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public MustInherit Class CmdTypedTable(Of TRow As DataRow)
    Inherits TypedTableBase(Of TRow)

    Protected Sub New(ByVal aTableName As String)
      MyBase.New()
      Me.TableName = aTableName
      Me.BeginInit()
      Me.CreateColumns()
      Me.EndInit()
    End Sub

    ''' <summary>Adds the table's columns (and its primary key).</summary>
    Protected MustOverride Sub CreateColumns()

    ''' <summary>Creates the typed row for a row builder.</summary>
    Protected MustOverride Function CreateRow(ByVal aBuilder As DataRowBuilder) As TRow

    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      Return Me.CreateRow(builder)
    End Function

    Protected Overrides Function GetRowType() As Type
      Return GetType(TRow)
    End Function

    Protected Function AddColumn(ByVal aName As String, ByVal aType As Type, Optional ByVal aDefaultValue As Object = Nothing) As DataColumn
      Dim lColumn As New DataColumn(aName, aType)
      If aDefaultValue IsNot Nothing Then lColumn.DefaultValue = aDefaultValue
      Me.Columns.Add(lColumn)
      Return lColumn
    End Function

    ''' <summary>Adds the hidden auto-increment key column that links nested child rows.</summary>
    Protected Function AddIdColumn(ByVal aName As String) As DataColumn
      Dim lColumn As DataColumn = Me.AddColumn(aName, GetType(Integer))
      lColumn.AutoIncrement = True
      lColumn.AutoIncrementSeed = 0
      lColumn.AutoIncrementStep = 1
      lColumn.AllowDBNull = False
      lColumn.ColumnMapping = MappingType.Hidden
      Return lColumn
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As TRow
      Get
        Return CType(Me.Rows(index), TRow)
      End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    Public Function NewTypedRow() As TRow
      Return CType(Me.NewRow(), TRow)
    End Function

    Public Sub AddRow(ByVal aRow As TRow)
      Me.Rows.Add(aRow)
    End Sub

    Public Sub RemoveRow(ByVal aRow As TRow)
      Me.Rows.Remove(aRow)
    End Sub

    ''' <summary>The row whose primary key is the given value, or Nothing.</summary>
    Protected Function FindRowByKey(ByVal aKey As Object) As TRow
      If aKey Is Nothing OrElse Me.PrimaryKey Is Nothing OrElse Me.PrimaryKey.Length = 0 Then Return Nothing
      Return CType(Me.Rows.Find(aKey), TRow)
    End Function

  End Class

  ''' <summary>
  ''' Base of the typed rows of the command data sets. A missing (DBNull) value reads as the
  ''' type's default, a String as String.Empty.
  ''' </summary>
  Public MustInherit Class CmdTypedRow
    Inherits DataRow

    Protected Sub New(ByVal aBuilder As DataRowBuilder)
      MyBase.New(aBuilder)
    End Sub

    Protected Function GetColumnValue(Of T)(ByVal aColumnName As String) As T
      Dim lValue As Object = Me(aColumnName)
      If lValue Is Nothing OrElse Convert.IsDBNull(lValue) Then
        If GetType(T) Is GetType(String) Then Return CType(CObj(String.Empty), T)
        Return Nothing
      End If
      If TypeOf lValue Is T Then Return CType(lValue, T)
      Return CType(System.Convert.ChangeType(lValue, GetType(T), System.Globalization.CultureInfo.InvariantCulture), T)
    End Function

    Protected Sub SetColumnValue(ByVal aColumnName As String, ByVal aValue As Object)
      If aValue Is Nothing Then
        Me(aColumnName) = DBNull.Value
      Else
        Me(aColumnName) = aValue
      End If
    End Sub

    Public Function IsColumnNull(ByVal aColumnName As String) As Boolean
      Return Me.IsNull(aColumnName)
    End Function

  End Class

End Namespace
