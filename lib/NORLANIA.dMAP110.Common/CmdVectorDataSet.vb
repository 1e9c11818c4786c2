Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Data of the vector diagram: Vectors holds one row per measured quantity (MeasuringUnit
  ''' U1, Angle_U2, I1, Frequency, IN, U_Transformation_Factor ... with CalculatedValue and
  ''' Unit); the single VectorReferences row says whether I2/I3 are drawn relative to U2/U3.
  ''' </summary>
  <Serializable(), DesignerCategory("code"), ToolboxItem(True), XmlRoot("CmdVectorDataSet")>
  Public Class CmdVectorDataSet
    Inherits DataSet

    ''' <summary>
    ''' The two tables are added between BeginInit and EndInit, and each takes its name from its own
    ''' constructor; the Vectors and VectorReferences properties find them again by exactly those
    ''' names.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.DataSetName = "CmdVectorDataSet"
      Me.BeginInit()
      Me.Tables.Add(New VectorsDataTable())
      Me.Tables.Add(New VectorReferencesDataTable())
      Me.EndInit()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Vectors() As VectorsDataTable
      Get
        ' Tables looks the table up by name. If no table has that name, the CType of Nothing
        ' returns Nothing. If a table with that name has another type, the cast throws.
        Return CType(Me.Tables("Vectors"), VectorsDataTable)
      End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property VectorReferences() As VectorReferencesDataTable
      Get
        Return CType(Me.Tables("VectorReferences"), VectorReferencesDataTable)
      End Get
    End Property

    ''' <summary>
    ''' The flag lives in row 0 of VectorReferences. Reading it never adds a row, but setting it
    ''' creates row 0 when the table is empty.
    ''' </summary>
    Public Property I2_References_U2() As Boolean
      Get
        Return Me.GetReference("I2_References_U2")
      End Get
      Set(ByVal value As Boolean)
        Me.SetReference("I2_References_U2", value)
      End Set
    End Property

    Public Property I3_References_U3() As Boolean
      Get
        Return Me.GetReference("I3_References_U3")
      End Get
      Set(ByVal value As Boolean)
        Me.SetReference("I3_References_U3", value)
      End Set
    End Property

    Private Function GetReference(ByVal aColumn As String) As Boolean
      ' A data set with no VectorReferences row, or with a DBNull cell, reads as False. A freshly
      ' built data set therefore reports False for both flags.
      If Me.VectorReferences.Rows.Count = 0 OrElse Me.VectorReferences.Rows(0).IsNull(aColumn) Then Return False
      Return CBool(Me.VectorReferences.Rows(0)(aColumn))
    End Function

    Private Sub SetReference(ByVal aColumn As String, ByVal aValue As Boolean)
      ' Row 0 is added on demand. NewRow fills both columns with their default of False, so
      ' setting I2 to True leaves I3 reading False. Only row 0 is ever read or written.
      If Me.VectorReferences.Rows.Count = 0 Then Me.VectorReferences.Rows.Add(Me.VectorReferences.NewRow())
      Me.VectorReferences.Rows(0)(aColumn) = aValue
    End Sub

    <Serializable()>
    Public Class VectorsDataTable
      Inherits CmdTypedTable(Of VectorsRow)

      Public Sub New()
        MyBase.New("Vectors")
      End Sub

      ''' <summary>
      ''' MeasuringUnit is the primary key and may not be null. A second row with the same
      ''' MeasuringUnit is rejected with a ConstraintException.
      ''' </summary>
      Protected Overrides Sub CreateColumns()
        Dim lKey As DataColumn = Me.AddColumn("MeasuringUnit", GetType(String))
        lKey.AllowDBNull = False
        ' AddColumn sets DefaultValue only for a non-Nothing argument. The boxed 0.0R and
        ' String.Empty both count, so a new row starts with 0 and an empty unit.
        Me.AddColumn("CalculatedValue", GetType(Double), 0.0R)
        Me.AddColumn("Unit", GetType(String), String.Empty)
        Me.PrimaryKey = New DataColumn() {lKey}
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As VectorsRow
        Return New VectorsRow(aBuilder)
      End Function

      Public Function FindByMeasuringUnit(ByVal MeasuringUnit As String) As VectorsRow
        ' FindRowByKey returns Nothing for a Nothing key. Otherwise Rows.Find searches by the
        ' MeasuringUnit key set in CreateColumns.
        Return Me.FindRowByKey(MeasuringUnit)
      End Function

      ''' <summary>
      ''' The values are set on the detached row before Rows.Add. The key and null constraints are
      ''' checked when the row is added; a duplicate MeasuringUnit throws there, and the row is not
      ''' added.
      ''' </summary>
      Public Function AddVectorsRow(ByVal MeasuringUnit As String, ByVal CalculatedValue As Double, ByVal Unit As String) As VectorsRow
        Dim lRow As VectorsRow = Me.NewTypedRow()
        lRow.MeasuringUnit = MeasuringUnit
        lRow.CalculatedValue = CalculatedValue
        lRow.Unit = Unit
        Me.Rows.Add(lRow)
        Return lRow
      End Function

    End Class

    Public Class VectorsRow
      Inherits CmdTypedRow

      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

      Public Property MeasuringUnit() As String
        Get
          ' If a MeasuringUnit cell is DBNull, GetColumnValue returns String.Empty rather than
          ' Nothing.
          Return Me.GetColumnValue(Of String)("MeasuringUnit")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("MeasuringUnit", value)
        End Set
      End Property

      Public Property CalculatedValue() As Double
        Get
          ' A DBNull cell reads as 0 here, because GetColumnValue returns the Double default.
          Return Me.GetColumnValue(Of Double)("CalculatedValue")
        End Get
        Set(ByVal value As Double)
          Me.SetColumnValue("CalculatedValue", value)
        End Set
      End Property

      Public Property Unit() As String
        Get
          Return Me.GetColumnValue(Of String)("Unit")
        End Get
        Set(ByVal value As String)
          Me.SetColumnValue("Unit", value)
        End Set
      End Property

    End Class

    <Serializable()>
    Public Class VectorReferencesDataTable
      Inherits CmdTypedTable(Of VectorReferencesRow)

      Public Sub New()
        MyBase.New("VectorReferences")
      End Sub

      Protected Overrides Sub CreateColumns()
        ' Both flags default to False, which matches what GetReference returns when the table has
        ' no row.
        Me.AddColumn("I2_References_U2", GetType(Boolean), False)
        Me.AddColumn("I3_References_U3", GetType(Boolean), False)
      End Sub

      Protected Overrides Function CreateRow(ByVal aBuilder As DataRowBuilder) As VectorReferencesRow
        Return New VectorReferencesRow(aBuilder)
      End Function

    End Class

    Public Class VectorReferencesRow
      Inherits CmdTypedRow

      ''' <summary>
      ''' This row has no typed accessors. The flags are read and written through the data set's
      ''' I2_References_U2 and I3_References_U3 properties, by column name.
      ''' </summary>
      Friend Sub New(ByVal aBuilder As DataRowBuilder)
        MyBase.New(aBuilder)
      End Sub

    End Class

  End Class

End Namespace
