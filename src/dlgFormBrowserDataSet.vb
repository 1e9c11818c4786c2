''' <summary>
''' Data of the form browser: the forms that could be created (with the created instance) and
''' those that could not (with the reason).
''' </summary>
<System.ComponentModel.DesignerCategory("code"), Serializable()>
Partial Public Class dlgFormBrowserDataSet
    Inherits DataSet

    ''' <summary>
    ''' Both constructors must set these typed references, because the ValidForms and InvalidForms
    ''' properties return the fields and never look in Tables.
    ''' </summary>
    Private m_ValidForms As ValidFormsDataTable
    Private m_InvalidForms As InvalidFormsDataTable

    ''' <summary>
    ''' Builds both tables and adds them to Tables, so the grids in dlgFormBrowser can find them by
    ''' the data members "ValidForms" and "InvalidForms". Those member names come from the TableName
    ''' each table constructor sets.
    ''' </summary>
    Public Sub New()
        MyBase.New("dlgFormBrowserDataSet")
        m_ValidForms = New ValidFormsDataTable()
        m_InvalidForms = New InvalidFormsDataTable()
        Me.Tables.Add(m_ValidForms)
        Me.Tables.Add(m_InvalidForms)
    End Sub

    ''' <summary>
    ''' Runs on deserialization, after the base constructor has restored Tables. TryCast leaves a
    ''' field Nothing when no table of that name and typed class is there, so either property can
    ''' then return Nothing.
    ''' </summary>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
        m_ValidForms = TryCast(Me.Tables("ValidForms"), ValidFormsDataTable)
        m_InvalidForms = TryCast(Me.Tables("InvalidForms"), InvalidFormsDataTable)
    End Sub

    ''' <summary>
    ''' Browsable(False) hides the table from the property grid. Content makes the designer
    ''' serialize the table's contents rather than a reference to it.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>
    Public ReadOnly Property ValidForms As ValidFormsDataTable
        Get
            Return m_ValidForms
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>
    Public ReadOnly Property InvalidForms As InvalidFormsDataTable
        Get
            Return m_InvalidForms
        End Get
    End Property

    ''' <summary>
    ''' DataSet.Clone normally copies only the structure. This override also imports every row of
    ''' both tables into a freshly built dlgFormBrowserDataSet. The clone's schema is whatever the
    ''' two table constructors create, so any column added to this instance later is not carried
    ''' over.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim lClone As New dlgFormBrowserDataSet()
        ' The typed loop variable works because every row of these tables comes from
        ' NewRowFromBuilder and is therefore a ValidFormsRow.
        For Each lRow As ValidFormsRow In m_ValidForms.Rows
            lClone.ValidForms.ImportRow(lRow)
        Next
        For Each lRow As InvalidFormsRow In m_InvalidForms.Rows
            lClone.InvalidForms.ImportRow(lRow)
        Next
        Return lClone
    End Function

    ''' <summary>Forms created through their parameterless constructor.</summary>
    <Serializable()>
    Public Class ValidFormsDataTable
        Inherits TypedTableBase(Of ValidFormsRow)

        ''' <summary>
        ''' The XxxColumn properties and the row properties look columns up by these exact names, so
        ''' a rename must be made in both places.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "ValidForms"
            Me.Columns.Add("Name", GetType(String))
            Me.Columns.Add("Title", GetType(String))
            Me.Columns.Add("AssemblyName", GetType(String))
            Me.Columns.Add("Width", GetType(Integer))
            Me.Columns.Add("Height", GetType(Integer))
            Me.Columns.Add("FormObject", GetType(Form))
        End Sub

        ''' <summary>
        ''' Used when the table is deserialized on its own. The base constructor restores the
        ''' columns, so none are added here.
        ''' </summary>
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Each column property looks the column up by name on every call. The lookup returns
        ''' Nothing if the column is missing, and the row accessors then fail.
        ''' </summary>
        Public ReadOnly Property NameColumn As DataColumn
            Get
                Return Me.Columns("Name")
            End Get
        End Property

        Public ReadOnly Property TitleColumn As DataColumn
            Get
                Return Me.Columns("Title")
            End Get
        End Property

        Public ReadOnly Property AssemblyNameColumn As DataColumn
            Get
                Return Me.Columns("AssemblyName")
            End Get
        End Property

        Public ReadOnly Property WidthColumn As DataColumn
            Get
                Return Me.Columns("Width")
            End Get
        End Property

        Public ReadOnly Property HeightColumn As DataColumn
            Get
                Return Me.Columns("Height")
            End Get
        End Property

        Public ReadOnly Property FormObjectColumn As DataColumn
            Get
                Return Me.Columns("FormObject")
            End Get
        End Property

        ''' <summary>
        ''' Casts the untyped row. An index outside 0..Rows.Count-1 throws from Rows.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As ValidFormsRow
            Get
                Return CType(Me.Rows(index), ValidFormsRow)
            End Get
        End Property

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast holds. The row stays detached until
        ''' AddValidFormsRow adds it.
        ''' </summary>
        Public Function NewValidFormsRow() As ValidFormsRow
            Return CType(Me.NewRow(), ValidFormsRow)
        End Function

        Public Sub AddValidFormsRow(ByVal row As ValidFormsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' DataTable uses this when it clones or copies the table, so the copy keeps the typed
        ''' class and its columns.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New ValidFormsDataTable()
        End Function

        ''' <summary>
        ''' Every row the table creates passes through here, which keeps the casts in Item,
        ''' NewValidFormsRow and Clone valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ValidFormsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ValidFormsRow)
        End Function

    End Class

    Public Class ValidFormsRow
        Inherits DataRow

        ''' <summary>
        ''' The typed table is cached once, so the accessors can reach its column properties without
        ''' casting on each access.
        ''' </summary>
        Private ReadOnly m_Table As ValidFormsDataTable

        ''' <summary>
        ''' Only NewRowFromBuilder creates rows, through the DataRowBuilder the table supplies.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
            m_Table = CType(Me.Table, ValidFormsDataTable)
        End Sub

        Public Property Name As String
            Get
                ' A DBNull cell reads as String.Empty, so callers never have to test for DBNull.
                Return If(IsDBNull(Me(m_Table.NameColumn)), String.Empty, CStr(Me(m_Table.NameColumn)))
            End Get
            Set(value As String)
                Me(m_Table.NameColumn) = value
            End Set
        End Property

        Public Property Title As String
            Get
                Return If(IsDBNull(Me(m_Table.TitleColumn)), String.Empty, CStr(Me(m_Table.TitleColumn)))
            End Get
            Set(value As String)
                Me(m_Table.TitleColumn) = value
            End Set
        End Property

        Public Property AssemblyName As String
            Get
                Return If(IsDBNull(Me(m_Table.AssemblyNameColumn)), String.Empty, CStr(Me(m_Table.AssemblyNameColumn)))
            End Get
            Set(value As String)
                Me(m_Table.AssemblyNameColumn) = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                ' A missing width reads as 0, and the same holds for Height.
                Return If(IsDBNull(Me(m_Table.WidthColumn)), 0, CInt(Me(m_Table.WidthColumn)))
            End Get
            Set(value As Integer)
                Me(m_Table.WidthColumn) = value
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return If(IsDBNull(Me(m_Table.HeightColumn)), 0, CInt(Me(m_Table.HeightColumn)))
            End Get
            Set(value As Integer)
                Me(m_Table.HeightColumn) = value
            End Set
        End Property

        Public Property FormObject As Form
            Get
                ' A DBNull cell reads as Nothing.
                Return If(IsDBNull(Me(m_Table.FormObjectColumn)), Nothing, CType(Me(m_Table.FormObjectColumn), Form))
            End Get
            Set(value As Form)
                ' CObj gives If a common type Object for DBNull and Form, and Nothing is stored as
                ' DBNull.Value so the getter can map it back.
                Me(m_Table.FormObjectColumn) = If(IsNothing(value), CObj(DBNull.Value), value)
            End Set
        End Property

    End Class

    ''' <summary>Forms that could not be created, with the exception texts.</summary>
    <Serializable()>
    Public Class InvalidFormsDataTable
        Inherits TypedTableBase(Of InvalidFormsRow)

        ''' <summary>
        ''' Both exception texts are stored as plain strings, so a row keeps no exception object.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "InvalidForms"
            Me.Columns.Add("Name", GetType(String))
            Me.Columns.Add("AssemblyName", GetType(String))
            Me.Columns.Add("InnerException", GetType(String))
            Me.Columns.Add("Exception", GetType(String))
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public ReadOnly Property NameColumn As DataColumn
            Get
                Return Me.Columns("Name")
            End Get
        End Property

        Public ReadOnly Property AssemblyNameColumn As DataColumn
            Get
                Return Me.Columns("AssemblyName")
            End Get
        End Property

        Public ReadOnly Property InnerExceptionColumn As DataColumn
            Get
                Return Me.Columns("InnerException")
            End Get
        End Property

        Public ReadOnly Property ExceptionColumn As DataColumn
            Get
                Return Me.Columns("Exception")
            End Get
        End Property

        ''' <summary>
        ''' Casts the untyped row. An index outside the row range throws from Rows.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As InvalidFormsRow
            Get
                Return CType(Me.Rows(index), InvalidFormsRow)
            End Get
        End Property

        ''' <summary>
        ''' The row is detached until AddInvalidFormsRow adds it.
        ''' </summary>
        Public Function NewInvalidFormsRow() As InvalidFormsRow
            Return CType(Me.NewRow(), InvalidFormsRow)
        End Function

        Public Sub AddInvalidFormsRow(ByVal row As InvalidFormsRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function CreateInstance() As DataTable
            Return New InvalidFormsDataTable()
        End Function

        ''' <summary>
        ''' Every row the table creates passes through here, so each InvalidFormsRow cast holds.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New InvalidFormsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(InvalidFormsRow)
        End Function

    End Class

    Public Class InvalidFormsRow
        Inherits DataRow

        Private ReadOnly m_Table As InvalidFormsDataTable

        ''' <summary>
        ''' m_Table caches the typed table so the accessors can use its column properties.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
            m_Table = CType(Me.Table, InvalidFormsDataTable)
        End Sub

        Public Property Name As String
            Get
                Return If(IsDBNull(Me(m_Table.NameColumn)), String.Empty, CStr(Me(m_Table.NameColumn)))
            End Get
            Set(value As String)
                Me(m_Table.NameColumn) = value
            End Set
        End Property

        Public Property AssemblyName As String
            Get
                Return If(IsDBNull(Me(m_Table.AssemblyNameColumn)), String.Empty, CStr(Me(m_Table.AssemblyNameColumn)))
            End Get
            Set(value As String)
                Me(m_Table.AssemblyNameColumn) = value
            End Set
        End Property

        Public Property InnerException As String
            Get
                ' A DBNull cell reads as String.Empty, as the other text columns do.
                Return If(IsDBNull(Me(m_Table.InnerExceptionColumn)), String.Empty, CStr(Me(m_Table.InnerExceptionColumn)))
            End Get
            Set(value As String)
                Me(m_Table.InnerExceptionColumn) = value
            End Set
        End Property

        Public Property Exception As String
            Get
                Return If(IsDBNull(Me(m_Table.ExceptionColumn)), String.Empty, CStr(Me(m_Table.ExceptionColumn)))
            End Get
            Set(value As String)
                Me(m_Table.ExceptionColumn) = value
            End Set
        End Property

    End Class

End Class
