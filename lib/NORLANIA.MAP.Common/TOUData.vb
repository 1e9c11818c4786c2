Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' The time-of-use calendar as the TOU editor edits it: day tables (DAY), seasons (SEASON),
    ''' special days (SPECIAL_DAY), the emergency control signals (EMERGENCY_SETTINGS) and the
    ''' calendar names / activation (AUX_DATA). ACTIVE and PASSIVE rows of DAY and SEASON belong
    ''' to the active and the passive calendar.
    ''' </summary>
    <Serializable(), System.ComponentModel.DesignerCategory("code")>
    Public Class TOUData
        Inherits DataSet

        ''' <summary>
        ''' Builds the whole schema in code. The name passed to the base becomes the DataSetName,
        ''' and the five tables are created and added here, so every new TOUData starts with empty
        ''' DAY, SEASON, SPECIAL_DAY, EMERGENCY_SETTINGS and AUX_DATA tables and no rows.
        ''' </summary>
        Public Sub New()
            MyBase.New("TOUData")
            ' Tables that set no locale of their own use the DataSet's. String comparisons,
            ' sorting and filter expressions on them then behave the same whatever regional
            ' settings the user has, e.g. a date in a filter string is read in the invariant form.
            Me.Locale = CultureInfo.InvariantCulture
            ' Each table gets its name in its own constructor, and that name must equal the string
            ' the typed property below looks it up by. If they differ, Tables(name) finds nothing
            ' and the property returns Nothing. No relation or constraint is added between the
            ' tables, so the day-table numbers in SEASON and SPECIAL_DAY and DAY.Number are
            ' matched only by the code that fills the rows.
            Tables.Add(New DAYDataTable())
            Tables.Add(New SEASONDataTable())
            Tables.Add(New SPECIAL_DAYDataTable())
            Tables.Add(New EMERGENCY_SETTINGSDataTable())
            Tables.Add(New AUX_DATADataTable())
        End Sub

        ''' <summary>
        ''' Returning False keeps the Tables collection out of designer code serialization, since
        ''' the constructor rebuilds all five tables on every new instance.
        ''' </summary>
        Protected Overrides Function ShouldSerializeTables() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Keeps the Relations collection out of designer code serialization in the same way; the
        ''' constructor adds no relations.
        ''' </summary>
        Protected Overrides Function ShouldSerializeRelations() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Looks the table up by name on each call instead of caching it. The CType succeeds
        ''' because the constructor added a DAYDataTable under exactly this name.
        ''' </summary>
        Public ReadOnly Property DAY As DAYDataTable
            Get
                Return CType(Tables("DAY"), DAYDataTable)
            End Get
        End Property

        ''' <summary>
        ''' Same name lookup as DAY; the string must stay equal to the TableName set in the
        ''' SEASONDataTable constructor, or the property returns Nothing.
        ''' </summary>
        Public ReadOnly Property SEASON As SEASONDataTable
            Get
                Return CType(Tables("SEASON"), SEASONDataTable)
            End Get
        End Property

        ''' <summary>
        ''' A missing SPECIAL_DAY table gives Nothing here, not an exception, because Tables(name)
        ''' returns Nothing for an unknown name and CType of Nothing to a class type is Nothing.
        ''' </summary>
        Public ReadOnly Property SPECIAL_DAY As SPECIAL_DAYDataTable
            Get
                Return CType(Tables("SPECIAL_DAY"), SPECIAL_DAYDataTable)
            End Get
        End Property

        ''' <summary>
        ''' The table summary speaks of one row, but nothing in the table limits the row count; a
        ''' reader taking the row at index 0 must check Rows.Count first, because Item throws for an
        ''' index that is not there.
        ''' </summary>
        Public ReadOnly Property EMERGENCY_SETTINGS As EMERGENCY_SETTINGSDataTable
            Get
                Return CType(Tables("EMERGENCY_SETTINGS"), EMERGENCY_SETTINGSDataTable)
            End Get
        End Property

        ''' <summary>
        ''' AUX_DATA is likewise described as one row, and likewise the table itself accepts any
        ''' number of rows.
        ''' </summary>
        Public ReadOnly Property AUX_DATA As AUX_DATADataTable
            Get
                Return CType(Tables("AUX_DATA"), AUX_DATADataTable)
            End Get
        End Property

        ''' <summary>
        ''' Signature of the four typed DAY events; the handler gets the row already cast to DAYRow
        ''' together with the DataRowAction that caused the event.
        ''' </summary>
        Public Delegate Sub DAYRowChangeEventHandler(ByVal sender As Object, ByVal e As DAYRowChangeEvent)

        ''' <summary>One switching time of a day table: the table (ActivePassive, Number), the time it starts (Valid_from) and the control signals C1..C16 ("x" = on, " " = off).</summary>
        Public Class DAYDataTable
            Inherits TypedTableBase(Of DAYRow)

            ''' <summary>
            ''' Raised by OnRowChanging after the base class has run the ordinary RowChanging
            ''' handlers, so for this table the untyped handlers of a change always run before the
            ''' typed ones.
            ''' </summary>
            Public Event DAYRowChanging As DAYRowChangeEventHandler
            ''' <summary>
            ''' Raised after a row was added, changed, committed or rolled back. Setting a typed
            ''' property on a row that is already in the table, outside BeginEdit and EndEdit,
            ''' raises it once for each assignment.
            ''' </summary>
            Public Event DAYRowChanged As DAYRowChangeEventHandler
            ''' <summary>
            ''' Raised before a row is deleted, while its field values can still be read through the
            ''' typed properties.
            ''' </summary>
            Public Event DAYRowDeleting As DAYRowChangeEventHandler
            ''' <summary>
            ''' Raised after the deletion, when the row's current values are gone; typed getters on
            ''' e.Row then throw, so a handler that needs the values should take them in
            ''' DAYRowDeleting.
            ''' </summary>
            Public Event DAYRowDeleted As DAYRowChangeEventHandler

            ''' <summary>
            ''' Columns are added in a fixed order: ActivePassive, Number, Valid_from, then C1 to
            ''' C16, so C1 is at column index 3 and C16 at index 18. No column gets a default value
            ''' or has AllowDBNull turned off, so every field of a new row is DBNull until it is
            ''' set.
            ''' </summary>
            Public Sub New()
                MyBase.New()
                ' Must stay equal to the name TOUData.DAY looks the table up by.
                TableName = "DAY"
                ' Free text. The summary names ACTIVE and PASSIVE, but the column accepts any
                ' string. Filters compare it without regard to case unless the table's
                ' CaseSensitive is set, so a Select on 'active' also matches 'ACTIVE'.
                Columns.Add("ActivePassive", GetType(System.String))
                ' Day-table number. The table has no key: a day table with several switching times
                ' is several rows sharing ActivePassive and Number, e.g. table 1 of the ACTIVE
                ' calendar switching at 06:00 and 22:00 is two rows, and exact duplicate rows are
                ' not rejected either.
                Columns.Add("Number", GetType(System.Int32))
                ' The start of the switching time, kept as a full DateTime; the column itself puts
                ' no rule on its date part.
                Columns.Add("Valid_from", GetType(System.DateTime))
                ' C1 to C16 are one string column per control signal; the marks the summary names
                ' are not enforced, so any string or DBNull is accepted.
                Columns.Add("C1", GetType(System.String))
                Columns.Add("C2", GetType(System.String))
                Columns.Add("C3", GetType(System.String))
                Columns.Add("C4", GetType(System.String))
                Columns.Add("C5", GetType(System.String))
                Columns.Add("C6", GetType(System.String))
                Columns.Add("C7", GetType(System.String))
                Columns.Add("C8", GetType(System.String))
                Columns.Add("C9", GetType(System.String))
                Columns.Add("C10", GetType(System.String))
                Columns.Add("C11", GetType(System.String))
                Columns.Add("C12", GetType(System.String))
                Columns.Add("C13", GetType(System.String))
                Columns.Add("C14", GetType(System.String))
                Columns.Add("C15", GetType(System.String))
                Columns.Add("C16", GetType(System.String))
            End Sub

            ''' <summary>
            ''' Column accessors look the column up by name on each call and return Nothing if no
            ''' column of that name exists.
            ''' </summary>
            Public ReadOnly Property ActivePassiveColumn As DataColumn
                Get
                    Return Columns("ActivePassive")
                End Get
            End Property

            Public ReadOnly Property NumberColumn As DataColumn
                Get
                    Return Columns("Number")
                End Get
            End Property

            Public ReadOnly Property Valid_fromColumn As DataColumn
                Get
                    Return Columns("Valid_from")
                End Get
            End Property

            ''' <summary>
            ''' C1Column to C16Column follow the same pattern, one accessor per control-signal
            ''' column added in the constructor.
            ''' </summary>
            Public ReadOnly Property C1Column As DataColumn
                Get
                    Return Columns("C1")
                End Get
            End Property

            Public ReadOnly Property C2Column As DataColumn
                Get
                    Return Columns("C2")
                End Get
            End Property

            Public ReadOnly Property C3Column As DataColumn
                Get
                    Return Columns("C3")
                End Get
            End Property

            Public ReadOnly Property C4Column As DataColumn
                Get
                    Return Columns("C4")
                End Get
            End Property

            Public ReadOnly Property C5Column As DataColumn
                Get
                    Return Columns("C5")
                End Get
            End Property

            Public ReadOnly Property C6Column As DataColumn
                Get
                    Return Columns("C6")
                End Get
            End Property

            Public ReadOnly Property C7Column As DataColumn
                Get
                    Return Columns("C7")
                End Get
            End Property

            Public ReadOnly Property C8Column As DataColumn
                Get
                    Return Columns("C8")
                End Get
            End Property

            Public ReadOnly Property C9Column As DataColumn
                Get
                    Return Columns("C9")
                End Get
            End Property

            Public ReadOnly Property C10Column As DataColumn
                Get
                    Return Columns("C10")
                End Get
            End Property

            Public ReadOnly Property C11Column As DataColumn
                Get
                    Return Columns("C11")
                End Get
            End Property

            Public ReadOnly Property C12Column As DataColumn
                Get
                    Return Columns("C12")
                End Get
            End Property

            Public ReadOnly Property C13Column As DataColumn
                Get
                    Return Columns("C13")
                End Get
            End Property

            Public ReadOnly Property C14Column As DataColumn
                Get
                    Return Columns("C14")
                End Get
            End Property

            Public ReadOnly Property C15Column As DataColumn
                Get
                    Return Columns("C15")
                End Get
            End Property

            ''' <summary>
            ''' Last of the sixteen signal accessors; the constructor adds exactly C1 to C16, so a
            ''' lookup of C17 would return Nothing.
            ''' </summary>
            Public ReadOnly Property C16Column As DataColumn
                Get
                    Return Columns("C16")
                End Get
            End Property

            ''' <summary>
            ''' Casts the row at aIndex; an index outside 0 to Rows.Count - 1 throws from the Rows
            ''' collection. The cast cannot fail, because NewRowFromBuilder makes every row of this
            ''' table a DAYRow.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As DAYRow
                Get
                    Return CType(Rows(aIndex), DAYRow)
                End Get
            End Property

            ''' <summary>
            ''' Returns a detached DAYRow with this table's columns, all DBNull. It is not in the
            ''' table until AddDAYRow is called, and its typed getters throw until each field has
            ''' been set.
            ''' </summary>
            Public Function NewDAYRow() As DAYRow
                Return CType(NewRow(), DAYRow)
            End Function

            ''' <summary>
            ''' Adds the row and raises DAYRowChanging and DAYRowChanged with DataRowAction.Add. The
            ''' row must come from this table's NewDAYRow and must not already belong to a table, or
            ''' Rows.Add throws.
            ''' </summary>
            Public Sub AddDAYRow(ByVal aRow As DAYRow)
                Rows.Add(aRow)
            End Sub

            ''' <summary>
            ''' Rows.Remove takes the row out of the collection entirely instead of leaving it
            ''' marked Deleted, so the removal does not appear among pending changes afterwards;
            ''' DAYRowDeleting and DAYRowDeleted are raised on the way.
            ''' </summary>
            Public Sub RemoveDAYRow(ByVal aRow As DAYRow)
                Rows.Remove(aRow)
            End Sub

            ''' <summary>
            ''' The base table calls this for every row it creates, both through NewRow and when it
            ''' loads data. This is what makes each row a DAYRow and lets the casts in Item and in
            ''' the event overrides succeed.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New DAYRow(aBuilder)
            End Function
            ''' <summary>
            ''' Tells the base table the row class, so the row arrays it creates are DAYRow arrays.
            ''' </summary>
            Protected Overrides Function GetRowType() As Type
                Return GetType(DAYRow)
            End Function
            ''' <summary>
            ''' Clone and Copy create the new table through this method, so they return a
            ''' DAYDataTable rather than a plain DataTable.
            ''' </summary>
            Protected Overrides Function CreateInstance() As DataTable
                Return New DAYDataTable()
            End Function

            ''' <summary>
            ''' The base call comes first so that the untyped RowChanging handlers run before the
            ''' typed event. The row is passed on with the same Action in a new DAYRowChangeEvent
            ''' for each raise.
            ''' </summary>
            Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanging(e)
                RaiseEvent DAYRowChanging(Me, New DAYRowChangeEvent(CType(e.Row, DAYRow), e.Action))
            End Sub
            ''' <summary>
            ''' Also fires with DataRowAction.Commit when AcceptChanges runs and with Rollback on
            ''' RejectChanges, so a handler that reacts only to edits should check e.Action for
            ''' Change.
            ''' </summary>
            Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanged(e)
                RaiseEvent DAYRowChanged(Me, New DAYRowChangeEvent(CType(e.Row, DAYRow), e.Action))
            End Sub
            ''' <summary>
            ''' Raised before the row's values are removed, which makes this the last point where
            ''' the typed getters on the row still work.
            ''' </summary>
            Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleting(e)
                RaiseEvent DAYRowDeleting(Me, New DAYRowChangeEvent(CType(e.Row, DAYRow), e.Action))
            End Sub
            ''' <summary>
            ''' Raised once the deletion is done; the typed properties of e.Row can no longer be
            ''' read here.
            ''' </summary>
            Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleted(e)
                RaiseEvent DAYRowDeleted(Me, New DAYRowChangeEvent(CType(e.Row, DAYRow), e.Action))
            End Sub
        End Class

        ''' <summary>
        ''' Typed row of DAYDataTable. Each field has a getter that throws on DBNull, a setter that
        ''' writes through the row indexer, and an IsXNull and SetXNull pair.
        ''' </summary>
        Public Class DAYRow
            Inherits DataRow

            ''' <summary>
            ''' Friend, so code outside this assembly cannot build a row; rows come from the table's
            ''' NewRowFromBuilder, reached through NewDAYRow.
            ''' </summary>
            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            ''' <summary>
            ''' Getters throw StrongTypingException on DBNull instead of returning Nothing, so on a
            ''' row whose field may be unset call IsActivePassiveNull first. The setter writes
            ''' through the row indexer, which raises the table's change events when the row is
            ''' already in the table.
            ''' </summary>
            Public Property ActivePassive As String
                Get
                    ' The exception text names both the column and the table, which tells which
                    ' field was read while unset.
                    If IsNull("ActivePassive") Then Throw New StrongTypingException("The value for column 'ActivePassive' in table 'DAY' is DBNull.")
                    Return CType(Me("ActivePassive"), String)
                End Get
                Set(value As String)
                    Me("ActivePassive") = value
                End Set
            End Property
            ''' <summary>
            ''' True while the field is DBNull, as it is on every new row until the setter runs.
            ''' </summary>
            Public Function IsActivePassiveNull() As Boolean
                Return IsNull("ActivePassive")
            End Function
            ''' <summary>
            ''' Puts the field back to DBNull; the getter throws afterwards until a value is set
            ''' again.
            ''' </summary>
            Public Sub SetActivePassiveNull()
                Me("ActivePassive") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Setting Number checks nothing against SEASON or SPECIAL_DAY, so changing it on an
            ''' existing row can leave weekday or special-day entries naming a day table that has no
            ''' rows any more.
            ''' </summary>
            Public Property Number As Integer
                Get
                    If IsNull("Number") Then Throw New StrongTypingException("The value for column 'Number' in table 'DAY' is DBNull.")
                    Return CType(Me("Number"), Integer)
                End Get
                Set(value As Integer)
                    Me("Number") = value
                End Set
            End Property
            Public Function IsNumberNull() As Boolean
                Return IsNull("Number")
            End Function
            Public Sub SetNumberNull()
                Me("Number") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Rows stay in insertion order, not in Valid_from order, so code that needs the
            ''' switching times of one day table sorted by time must sort them itself, e.g. through
            ''' a DataView on Valid_from.
            ''' </summary>
            Public Property Valid_from As DateTime
                Get
                    If IsNull("Valid_from") Then Throw New StrongTypingException("The value for column 'Valid_from' in table 'DAY' is DBNull.")
                    Return CType(Me("Valid_from"), DateTime)
                End Get
                Set(value As DateTime)
                    Me("Valid_from") = value
                End Set
            End Property
            Public Function IsValid_fromNull() As Boolean
                Return IsNull("Valid_from")
            End Function
            Public Sub SetValid_fromNull()
                Me("Valid_from") = DBNull.Value
            End Sub

            ''' <summary>
            ''' C1 to C16 share this getter and setter pattern. A signal left DBNull throws when
            ''' read, so code reading all sixteen must test each IsCnNull or set every signal, e.g.
            ''' to a blank, when the row is created.
            ''' </summary>
            Public Property C1 As String
                Get
                    If IsNull("C1") Then Throw New StrongTypingException("The value for column 'C1' in table 'DAY' is DBNull.")
                    Return CType(Me("C1"), String)
                End Get
                Set(value As String)
                    Me("C1") = value
                End Set
            End Property
            Public Function IsC1Null() As Boolean
                Return IsNull("C1")
            End Function
            Public Sub SetC1Null()
                Me("C1") = DBNull.Value
            End Sub

            Public Property C2 As String
                Get
                    If IsNull("C2") Then Throw New StrongTypingException("The value for column 'C2' in table 'DAY' is DBNull.")
                    Return CType(Me("C2"), String)
                End Get
                Set(value As String)
                    Me("C2") = value
                End Set
            End Property
            Public Function IsC2Null() As Boolean
                Return IsNull("C2")
            End Function
            Public Sub SetC2Null()
                Me("C2") = DBNull.Value
            End Sub

            Public Property C3 As String
                Get
                    If IsNull("C3") Then Throw New StrongTypingException("The value for column 'C3' in table 'DAY' is DBNull.")
                    Return CType(Me("C3"), String)
                End Get
                Set(value As String)
                    Me("C3") = value
                End Set
            End Property
            Public Function IsC3Null() As Boolean
                Return IsNull("C3")
            End Function
            Public Sub SetC3Null()
                Me("C3") = DBNull.Value
            End Sub

            Public Property C4 As String
                Get
                    If IsNull("C4") Then Throw New StrongTypingException("The value for column 'C4' in table 'DAY' is DBNull.")
                    Return CType(Me("C4"), String)
                End Get
                Set(value As String)
                    Me("C4") = value
                End Set
            End Property
            Public Function IsC4Null() As Boolean
                Return IsNull("C4")
            End Function
            Public Sub SetC4Null()
                Me("C4") = DBNull.Value
            End Sub

            Public Property C5 As String
                Get
                    If IsNull("C5") Then Throw New StrongTypingException("The value for column 'C5' in table 'DAY' is DBNull.")
                    Return CType(Me("C5"), String)
                End Get
                Set(value As String)
                    Me("C5") = value
                End Set
            End Property
            Public Function IsC5Null() As Boolean
                Return IsNull("C5")
            End Function
            Public Sub SetC5Null()
                Me("C5") = DBNull.Value
            End Sub

            Public Property C6 As String
                Get
                    If IsNull("C6") Then Throw New StrongTypingException("The value for column 'C6' in table 'DAY' is DBNull.")
                    Return CType(Me("C6"), String)
                End Get
                Set(value As String)
                    Me("C6") = value
                End Set
            End Property
            Public Function IsC6Null() As Boolean
                Return IsNull("C6")
            End Function
            Public Sub SetC6Null()
                Me("C6") = DBNull.Value
            End Sub

            Public Property C7 As String
                Get
                    If IsNull("C7") Then Throw New StrongTypingException("The value for column 'C7' in table 'DAY' is DBNull.")
                    Return CType(Me("C7"), String)
                End Get
                Set(value As String)
                    Me("C7") = value
                End Set
            End Property
            Public Function IsC7Null() As Boolean
                Return IsNull("C7")
            End Function
            Public Sub SetC7Null()
                Me("C7") = DBNull.Value
            End Sub

            Public Property C8 As String
                Get
                    If IsNull("C8") Then Throw New StrongTypingException("The value for column 'C8' in table 'DAY' is DBNull.")
                    Return CType(Me("C8"), String)
                End Get
                Set(value As String)
                    Me("C8") = value
                End Set
            End Property
            Public Function IsC8Null() As Boolean
                Return IsNull("C8")
            End Function
            Public Sub SetC8Null()
                Me("C8") = DBNull.Value
            End Sub

            Public Property C9 As String
                Get
                    If IsNull("C9") Then Throw New StrongTypingException("The value for column 'C9' in table 'DAY' is DBNull.")
                    Return CType(Me("C9"), String)
                End Get
                Set(value As String)
                    Me("C9") = value
                End Set
            End Property
            Public Function IsC9Null() As Boolean
                Return IsNull("C9")
            End Function
            Public Sub SetC9Null()
                Me("C9") = DBNull.Value
            End Sub

            Public Property C10 As String
                Get
                    If IsNull("C10") Then Throw New StrongTypingException("The value for column 'C10' in table 'DAY' is DBNull.")
                    Return CType(Me("C10"), String)
                End Get
                Set(value As String)
                    Me("C10") = value
                End Set
            End Property
            Public Function IsC10Null() As Boolean
                Return IsNull("C10")
            End Function
            Public Sub SetC10Null()
                Me("C10") = DBNull.Value
            End Sub

            Public Property C11 As String
                Get
                    If IsNull("C11") Then Throw New StrongTypingException("The value for column 'C11' in table 'DAY' is DBNull.")
                    Return CType(Me("C11"), String)
                End Get
                Set(value As String)
                    Me("C11") = value
                End Set
            End Property
            Public Function IsC11Null() As Boolean
                Return IsNull("C11")
            End Function
            Public Sub SetC11Null()
                Me("C11") = DBNull.Value
            End Sub

            Public Property C12 As String
                Get
                    If IsNull("C12") Then Throw New StrongTypingException("The value for column 'C12' in table 'DAY' is DBNull.")
                    Return CType(Me("C12"), String)
                End Get
                Set(value As String)
                    Me("C12") = value
                End Set
            End Property
            Public Function IsC12Null() As Boolean
                Return IsNull("C12")
            End Function
            Public Sub SetC12Null()
                Me("C12") = DBNull.Value
            End Sub

            Public Property C13 As String
                Get
                    If IsNull("C13") Then Throw New StrongTypingException("The value for column 'C13' in table 'DAY' is DBNull.")
                    Return CType(Me("C13"), String)
                End Get
                Set(value As String)
                    Me("C13") = value
                End Set
            End Property
            Public Function IsC13Null() As Boolean
                Return IsNull("C13")
            End Function
            Public Sub SetC13Null()
                Me("C13") = DBNull.Value
            End Sub

            Public Property C14 As String
                Get
                    If IsNull("C14") Then Throw New StrongTypingException("The value for column 'C14' in table 'DAY' is DBNull.")
                    Return CType(Me("C14"), String)
                End Get
                Set(value As String)
                    Me("C14") = value
                End Set
            End Property
            Public Function IsC14Null() As Boolean
                Return IsNull("C14")
            End Function
            Public Sub SetC14Null()
                Me("C14") = DBNull.Value
            End Sub

            Public Property C15 As String
                Get
                    If IsNull("C15") Then Throw New StrongTypingException("The value for column 'C15' in table 'DAY' is DBNull.")
                    Return CType(Me("C15"), String)
                End Get
                Set(value As String)
                    Me("C15") = value
                End Set
            End Property
            Public Function IsC15Null() As Boolean
                Return IsNull("C15")
            End Function
            Public Sub SetC15Null()
                Me("C15") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Last of the sixteen signal properties; reading the row by the name "C" &amp; n for n
            ''' from 1 to 16 reaches the same fields as C1 to C16.
            ''' </summary>
            Public Property C16 As String
                Get
                    If IsNull("C16") Then Throw New StrongTypingException("The value for column 'C16' in table 'DAY' is DBNull.")
                    Return CType(Me("C16"), String)
                End Get
                Set(value As String)
                    Me("C16") = value
                End Set
            End Property
            Public Function IsC16Null() As Boolean
                Return IsNull("C16")
            End Function
            Public Sub SetC16Null()
                Me("C16") = DBNull.Value
            End Sub
        End Class

        ''' <summary>
        ''' Immutable argument of the typed DAY events: row and action are fixed at construction, so
        ''' all handlers of one raise see the same pair.
        ''' </summary>
        Public Class DAYRowChangeEvent
            Inherits EventArgs

            ''' <summary>
            ''' The row the event concerns; in DAYRowDeleted its field values can no longer be read.
            ''' </summary>
            Private ReadOnly m_Row As DAYRow
            ''' <summary>
            ''' The DataRowAction copied from the base event, such as Add, Change, Delete or Commit.
            ''' </summary>
            Private ReadOnly m_Action As DataRowAction

            ''' <summary>
            ''' Built by the table's overrides, one new instance for each raised event.
            ''' </summary>
            Public Sub New(ByVal aRow As DAYRow, ByVal aAction As DataRowAction)
                m_Row = aRow
                m_Action = aAction
            End Sub

            Public ReadOnly Property Row As DAYRow
                Get
                    Return m_Row
                End Get
            End Property

            Public ReadOnly Property Action As DataRowAction
                Get
                    Return m_Action
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Handler signature of the four typed SEASON events, carrying the row already cast to
        ''' SEASONRow.
        ''' </summary>
        Public Delegate Sub SEASONRowChangeEventHandler(ByVal sender As Object, ByVal e As SEASONRowChangeEvent)

        ''' <summary>A season: its first and last day and the day table of each weekday.</summary>
        Public Class SEASONDataTable
            Inherits TypedTableBase(Of SEASONRow)

            ''' <summary>
            ''' Raised after the base RowChanging handlers, in the same order as the DAY events.
            ''' </summary>
            Public Event SEASONRowChanging As SEASONRowChangeEventHandler
            Public Event SEASONRowChanged As SEASONRowChangeEventHandler
            Public Event SEASONRowDeleting As SEASONRowChangeEventHandler
            Public Event SEASONRowDeleted As SEASONRowChangeEventHandler

            ''' <summary>
            ''' Columns in the order ActivePassive, Begin, EndTime, then Mon to Sun, so Mon is at
            ''' index 3 and Sun at index 9. All allow DBNull and have no default, and there is no
            ''' key, so overlapping or duplicate seasons are not rejected.
            ''' </summary>
            Public Sub New()
                MyBase.New()
                TableName = "SEASON"
                ' Same free-text calendar marker as DAY.ActivePassive. Nothing links the two
                ' columns, so a season and the day tables it names can carry different markers
                ' unless the code that fills them matches them.
                Columns.Add("ActivePassive", GetType(System.String))
                ' Begin and EndTime are whole DateTime values; the table does not check that Begin
                ' comes before EndTime.
                Columns.Add("Begin", GetType(System.DateTime))
                Columns.Add("EndTime", GetType(System.DateTime))
                ' Mon to Sun each hold a day-table number, which the code reading them compares
                ' with DAY.Number. These are plain Int32 columns, so a number with no DAY rows is
                ' still accepted.
                Columns.Add("Mon", GetType(System.Int32))
                Columns.Add("Tue", GetType(System.Int32))
                Columns.Add("Wed", GetType(System.Int32))
                Columns.Add("Thu", GetType(System.Int32))
                Columns.Add("Fri", GetType(System.Int32))
                Columns.Add("Sat", GetType(System.Int32))
                Columns.Add("Sun", GetType(System.Int32))
            End Sub

            Public ReadOnly Property ActivePassiveColumn As DataColumn
                Get
                    Return Columns("ActivePassive")
                End Get
            End Property

            Public ReadOnly Property BeginColumn As DataColumn
                Get
                    Return Columns("Begin")
                End Get
            End Property

            Public ReadOnly Property EndTimeColumn As DataColumn
                Get
                    Return Columns("EndTime")
                End Get
            End Property

            ''' <summary>
            ''' The weekday accessors run from Mon to Sun, the column order of the constructor,
            ''' which differs from the .NET DayOfWeek order in which Sunday is 0 and Monday is 1.
            ''' </summary>
            Public ReadOnly Property MonColumn As DataColumn
                Get
                    Return Columns("Mon")
                End Get
            End Property

            Public ReadOnly Property TueColumn As DataColumn
                Get
                    Return Columns("Tue")
                End Get
            End Property

            Public ReadOnly Property WedColumn As DataColumn
                Get
                    Return Columns("Wed")
                End Get
            End Property

            Public ReadOnly Property ThuColumn As DataColumn
                Get
                    Return Columns("Thu")
                End Get
            End Property

            Public ReadOnly Property FriColumn As DataColumn
                Get
                    Return Columns("Fri")
                End Get
            End Property

            Public ReadOnly Property SatColumn As DataColumn
                Get
                    Return Columns("Sat")
                End Get
            End Property

            Public ReadOnly Property SunColumn As DataColumn
                Get
                    Return Columns("Sun")
                End Get
            End Property

            ''' <summary>
            ''' Same bounds as DAY's Item; the cast holds because every row of this table is built
            ''' as a SEASONRow.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As SEASONRow
                Get
                    Return CType(Rows(aIndex), SEASONRow)
                End Get
            End Property

            ''' <summary>
            ''' A detached new season with every field DBNull, the seven weekday numbers included.
            ''' </summary>
            Public Function NewSEASONRow() As SEASONRow
                Return CType(NewRow(), SEASONRow)
            End Function

            ''' <summary>
            ''' Adding raises SEASONRowChanging and SEASONRowChanged with DataRowAction.Add; a row
            ''' from another table or one already added makes Rows.Add throw.
            ''' </summary>
            Public Sub AddSEASONRow(ByVal aRow As SEASONRow)
                Rows.Add(aRow)
            End Sub

            ''' <summary>
            ''' Removes the row completely, raising the two deleting events; it does not appear as a
            ''' pending deletion afterwards.
            ''' </summary>
            Public Sub RemoveSEASONRow(ByVal aRow As SEASONRow)
                Rows.Remove(aRow)
            End Sub

            ''' <summary>
            ''' The row factory the base table calls for every SEASON row, which lets the casts in
            ''' Item and in the event overrides succeed.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New SEASONRow(aBuilder)
            End Function
            ''' <summary>
            ''' Row class for the arrays the base table creates.
            ''' </summary>
            Protected Overrides Function GetRowType() As Type
                Return GetType(SEASONRow)
            End Function
            ''' <summary>
            ''' Clone and Copy go through here, so the copy stays a SEASONDataTable.
            ''' </summary>
            Protected Overrides Function CreateInstance() As DataTable
                Return New SEASONDataTable()
            End Function

            ''' <summary>
            ''' Base handlers first, then the typed event with the same row and Action.
            ''' </summary>
            Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanging(e)
                RaiseEvent SEASONRowChanging(Me, New SEASONRowChangeEvent(CType(e.Row, SEASONRow), e.Action))
            End Sub
            ''' <summary>
            ''' Also fires with Commit when AcceptChanges runs, not only after edits.
            ''' </summary>
            Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanged(e)
                RaiseEvent SEASONRowChanged(Me, New SEASONRowChangeEvent(CType(e.Row, SEASONRow), e.Action))
            End Sub
            ''' <summary>
            ''' Last point where the season's fields can be read through the typed getters.
            ''' </summary>
            Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleting(e)
                RaiseEvent SEASONRowDeleting(Me, New SEASONRowChangeEvent(CType(e.Row, SEASONRow), e.Action))
            End Sub
            ''' <summary>
            ''' After the deletion; values a handler needs must be read in SEASONRowDeleting.
            ''' </summary>
            Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleted(e)
                RaiseEvent SEASONRowDeleted(Me, New SEASONRowChangeEvent(CType(e.Row, SEASONRow), e.Action))
            End Sub
        End Class

        ''' <summary>
        ''' Typed season row; each field getter throws on DBNull, so the IsXNull pair should be
        ''' checked first on rows that may be incomplete.
        ''' </summary>
        Public Class SEASONRow
            Inherits DataRow

            ''' <summary>
            ''' Friend, so only code in this assembly, in practice the table's row factory, builds
            ''' season rows.
            ''' </summary>
            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            ''' <summary>
            ''' Reading ActivePassive on a new season throws until it has been set.
            ''' </summary>
            Public Property ActivePassive As String
                Get
                    If IsNull("ActivePassive") Then Throw New StrongTypingException("The value for column 'ActivePassive' in table 'SEASON' is DBNull.")
                    Return CType(Me("ActivePassive"), String)
                End Get
                Set(value As String)
                    Me("ActivePassive") = value
                End Set
            End Property
            Public Function IsActivePassiveNull() As Boolean
                Return IsNull("ActivePassive")
            End Function
            Public Sub SetActivePassiveNull()
                Me("ActivePassive") = DBNull.Value
            End Sub

            ''' <summary>
            ''' The getter returns the stored DateTime without any conversion of its own.
            ''' </summary>
            Public Property Begin As DateTime
                Get
                    If IsNull("Begin") Then Throw New StrongTypingException("The value for column 'Begin' in table 'SEASON' is DBNull.")
                    Return CType(Me("Begin"), DateTime)
                End Get
                Set(value As DateTime)
                    Me("Begin") = value
                End Set
            End Property
            Public Function IsBeginNull() As Boolean
                Return IsNull("Begin")
            End Function
            Public Sub SetBeginNull()
                Me("Begin") = DBNull.Value
            End Sub

            ''' <summary>
            ''' EndTime is not checked against Begin; a season with EndTime before Begin is stored
            ''' as given.
            ''' </summary>
            Public Property EndTime As DateTime
                Get
                    If IsNull("EndTime") Then Throw New StrongTypingException("The value for column 'EndTime' in table 'SEASON' is DBNull.")
                    Return CType(Me("EndTime"), DateTime)
                End Get
                Set(value As DateTime)
                    Me("EndTime") = value
                End Set
            End Property
            Public Function IsEndTimeNull() As Boolean
                Return IsNull("EndTime")
            End Function
            Public Sub SetEndTimeNull()
                Me("EndTime") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Mon to Sun return the day-table number or throw when the weekday was never set. Code
            ''' mapping a date must convert DayOfWeek first, e.g. DayOfWeek.Monday (1) reads Mon and
            ''' DayOfWeek.Sunday (0) reads Sun.
            ''' </summary>
            Public Property Mon As Integer
                Get
                    If IsNull("Mon") Then Throw New StrongTypingException("The value for column 'Mon' in table 'SEASON' is DBNull.")
                    Return CType(Me("Mon"), Integer)
                End Get
                Set(value As Integer)
                    Me("Mon") = value
                End Set
            End Property
            Public Function IsMonNull() As Boolean
                Return IsNull("Mon")
            End Function
            Public Sub SetMonNull()
                Me("Mon") = DBNull.Value
            End Sub

            Public Property Tue As Integer
                Get
                    If IsNull("Tue") Then Throw New StrongTypingException("The value for column 'Tue' in table 'SEASON' is DBNull.")
                    Return CType(Me("Tue"), Integer)
                End Get
                Set(value As Integer)
                    Me("Tue") = value
                End Set
            End Property
            Public Function IsTueNull() As Boolean
                Return IsNull("Tue")
            End Function
            Public Sub SetTueNull()
                Me("Tue") = DBNull.Value
            End Sub

            Public Property Wed As Integer
                Get
                    If IsNull("Wed") Then Throw New StrongTypingException("The value for column 'Wed' in table 'SEASON' is DBNull.")
                    Return CType(Me("Wed"), Integer)
                End Get
                Set(value As Integer)
                    Me("Wed") = value
                End Set
            End Property
            Public Function IsWedNull() As Boolean
                Return IsNull("Wed")
            End Function
            Public Sub SetWedNull()
                Me("Wed") = DBNull.Value
            End Sub

            Public Property Thu As Integer
                Get
                    If IsNull("Thu") Then Throw New StrongTypingException("The value for column 'Thu' in table 'SEASON' is DBNull.")
                    Return CType(Me("Thu"), Integer)
                End Get
                Set(value As Integer)
                    Me("Thu") = value
                End Set
            End Property
            Public Function IsThuNull() As Boolean
                Return IsNull("Thu")
            End Function
            Public Sub SetThuNull()
                Me("Thu") = DBNull.Value
            End Sub

            Public Property Fri As Integer
                Get
                    If IsNull("Fri") Then Throw New StrongTypingException("The value for column 'Fri' in table 'SEASON' is DBNull.")
                    Return CType(Me("Fri"), Integer)
                End Get
                Set(value As Integer)
                    Me("Fri") = value
                End Set
            End Property
            Public Function IsFriNull() As Boolean
                Return IsNull("Fri")
            End Function
            Public Sub SetFriNull()
                Me("Fri") = DBNull.Value
            End Sub

            Public Property Sat As Integer
                Get
                    If IsNull("Sat") Then Throw New StrongTypingException("The value for column 'Sat' in table 'SEASON' is DBNull.")
                    Return CType(Me("Sat"), Integer)
                End Get
                Set(value As Integer)
                    Me("Sat") = value
                End Set
            End Property
            Public Function IsSatNull() As Boolean
                Return IsNull("Sat")
            End Function
            Public Sub SetSatNull()
                Me("Sat") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Sun is the last weekday column: Sunday is DayOfWeek 0 but sits at column index 9 of
            ''' this table.
            ''' </summary>
            Public Property Sun As Integer
                Get
                    If IsNull("Sun") Then Throw New StrongTypingException("The value for column 'Sun' in table 'SEASON' is DBNull.")
                    Return CType(Me("Sun"), Integer)
                End Get
                Set(value As Integer)
                    Me("Sun") = value
                End Set
            End Property
            Public Function IsSunNull() As Boolean
                Return IsNull("Sun")
            End Function
            Public Sub SetSunNull()
                Me("Sun") = DBNull.Value
            End Sub
        End Class

        ''' <summary>
        ''' Immutable argument of the typed SEASON events, holding the row and its DataRowAction.
        ''' </summary>
        Public Class SEASONRowChangeEvent
            Inherits EventArgs

            Private ReadOnly m_Row As SEASONRow
            Private ReadOnly m_Action As DataRowAction

            ''' <summary>
            ''' One instance for each raised event, made by the table's overrides.
            ''' </summary>
            Public Sub New(ByVal aRow As SEASONRow, ByVal aAction As DataRowAction)
                m_Row = aRow
                m_Action = aAction
            End Sub

            Public ReadOnly Property Row As SEASONRow
                Get
                    Return m_Row
                End Get
            End Property

            Public ReadOnly Property Action As DataRowAction
                Get
                    Return m_Action
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Handler signature of the four typed SPECIAL_DAY events.
        ''' </summary>
        Public Delegate Sub SPECIAL_DAYRowChangeEventHandler(ByVal sender As Object, ByVal e As SPECIAL_DAYRowChangeEvent)

        ''' <summary>A special day: day and month (in the reference leap year), an optional year and the day table used on it.</summary>
        Public Class SPECIAL_DAYDataTable
            Inherits TypedTableBase(Of SPECIAL_DAYRow)

            ''' <summary>
            ''' Typed events raised after the base handlers, in the same order as for DAY and
            ''' SEASON.
            ''' </summary>
            Public Event SPECIAL_DAYRowChanging As SPECIAL_DAYRowChangeEventHandler
            Public Event SPECIAL_DAYRowChanged As SPECIAL_DAYRowChangeEventHandler
            Public Event SPECIAL_DAYRowDeleting As SPECIAL_DAYRowChangeEventHandler
            Public Event SPECIAL_DAYRowDeleted As SPECIAL_DAYRowChangeEventHandler

            ''' <summary>
            ''' Three columns in the order DayMonth, Year, DayTable. All allow DBNull and none has a
            ''' default, so a new row has no date, year or day table until each one is set.
            ''' </summary>
            Public Sub New()
                MyBase.New()
                TableName = "SPECIAL_DAY"
                ' A full DateTime of which only day and month carry meaning. To store 29 February
                ' the DateTime itself must be in a leap year, which is why the reference year has
                ' to be a leap year.
                Columns.Add("DayMonth", GetType(System.DateTime))
                ' A plain Int32; nothing ties it to the year part of DayMonth.
                Columns.Add("Year", GetType(System.Int32))
                ' Day-table number used on the special day; it is not checked against DAY.Number.
                Columns.Add("DayTable", GetType(System.Int32))
            End Sub

            Public ReadOnly Property DayMonthColumn As DataColumn
                Get
                    Return Columns("DayMonth")
                End Get
            End Property

            Public ReadOnly Property YearColumn As DataColumn
                Get
                    Return Columns("Year")
                End Get
            End Property

            Public ReadOnly Property DayTableColumn As DataColumn
                Get
                    Return Columns("DayTable")
                End Get
            End Property

            ''' <summary>
            ''' Access by index; rows keep their insertion order, not date order.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As SPECIAL_DAYRow
                Get
                    Return CType(Rows(aIndex), SPECIAL_DAYRow)
                End Get
            End Property

            ''' <summary>
            ''' A detached special day with every field DBNull.
            ''' </summary>
            Public Function NewSPECIAL_DAYRow() As SPECIAL_DAYRow
                Return CType(NewRow(), SPECIAL_DAYRow)
            End Function

            ''' <summary>
            ''' DayMonth is no key, so two rows for the same date are both accepted.
            ''' </summary>
            Public Sub AddSPECIAL_DAYRow(ByVal aRow As SPECIAL_DAYRow)
                Rows.Add(aRow)
            End Sub

            ''' <summary>
            ''' Full removal; the row is not kept as a pending deletion.
            ''' </summary>
            Public Sub RemoveSPECIAL_DAYRow(ByVal aRow As SPECIAL_DAYRow)
                Rows.Remove(aRow)
            End Sub

            ''' <summary>
            ''' Factory the base table calls for every SPECIAL_DAY row.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New SPECIAL_DAYRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(SPECIAL_DAYRow)
            End Function
            ''' <summary>
            ''' Keeps clones and copies typed.
            ''' </summary>
            Protected Overrides Function CreateInstance() As DataTable
                Return New SPECIAL_DAYDataTable()
            End Function

            ''' <summary>
            ''' Untyped handlers first, then the typed event.
            ''' </summary>
            Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanging(e)
                RaiseEvent SPECIAL_DAYRowChanging(Me, New SPECIAL_DAYRowChangeEvent(CType(e.Row, SPECIAL_DAYRow), e.Action))
            End Sub
            ''' <summary>
            ''' e.Action tells whether the row was added, changed or committed.
            ''' </summary>
            Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanged(e)
                RaiseEvent SPECIAL_DAYRowChanged(Me, New SPECIAL_DAYRowChangeEvent(CType(e.Row, SPECIAL_DAYRow), e.Action))
            End Sub
            ''' <summary>
            ''' The fields can still be read here.
            ''' </summary>
            Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleting(e)
                RaiseEvent SPECIAL_DAYRowDeleting(Me, New SPECIAL_DAYRowChangeEvent(CType(e.Row, SPECIAL_DAYRow), e.Action))
            End Sub
            ''' <summary>
            ''' The fields can no longer be read through the typed getters here.
            ''' </summary>
            Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleted(e)
                RaiseEvent SPECIAL_DAYRowDeleted(Me, New SPECIAL_DAYRowChangeEvent(CType(e.Row, SPECIAL_DAYRow), e.Action))
            End Sub
        End Class

        ''' <summary>
        ''' Typed special-day row; its getters throw on DBNull.
        ''' </summary>
        Public Class SPECIAL_DAYRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            ''' <summary>
            ''' Code matching a real date must compare Month and Day only, since the year part is
            ''' the reference year: a stored 29 February then matches only dates in leap years.
            ''' </summary>
            Public Property DayMonth As DateTime
                Get
                    If IsNull("DayMonth") Then Throw New StrongTypingException("The value for column 'DayMonth' in table 'SPECIAL_DAY' is DBNull.")
                    Return CType(Me("DayMonth"), DateTime)
                End Get
                Set(value As DateTime)
                    Me("DayMonth") = value
                End Set
            End Property
            Public Function IsDayMonthNull() As Boolean
                Return IsNull("DayMonth")
            End Function
            Public Sub SetDayMonthNull()
                Me("DayMonth") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Throws on DBNull like the other getters; test IsYearNull before reading it whenever
            ''' the year may be absent.
            ''' </summary>
            Public Property Year As Integer
                Get
                    If IsNull("Year") Then Throw New StrongTypingException("The value for column 'Year' in table 'SPECIAL_DAY' is DBNull.")
                    Return CType(Me("Year"), Integer)
                End Get
                Set(value As Integer)
                    Me("Year") = value
                End Set
            End Property
            Public Function IsYearNull() As Boolean
                Return IsNull("Year")
            End Function
            Public Sub SetYearNull()
                Me("Year") = DBNull.Value
            End Sub

            ''' <summary>
            ''' The getter returns the day-table number without checking that DAY has such a table.
            ''' </summary>
            Public Property DayTable As Integer
                Get
                    If IsNull("DayTable") Then Throw New StrongTypingException("The value for column 'DayTable' in table 'SPECIAL_DAY' is DBNull.")
                    Return CType(Me("DayTable"), Integer)
                End Get
                Set(value As Integer)
                    Me("DayTable") = value
                End Set
            End Property
            Public Function IsDayTableNull() As Boolean
                Return IsNull("DayTable")
            End Function
            Public Sub SetDayTableNull()
                Me("DayTable") = DBNull.Value
            End Sub
        End Class

        ''' <summary>
        ''' Immutable argument of the typed SPECIAL_DAY events.
        ''' </summary>
        Public Class SPECIAL_DAYRowChangeEvent
            Inherits EventArgs

            Private ReadOnly m_Row As SPECIAL_DAYRow
            Private ReadOnly m_Action As DataRowAction

            Public Sub New(ByVal aRow As SPECIAL_DAYRow, ByVal aAction As DataRowAction)
                m_Row = aRow
                m_Action = aAction
            End Sub

            Public ReadOnly Property Row As SPECIAL_DAYRow
                Get
                    Return m_Row
                End Get
            End Property

            Public ReadOnly Property Action As DataRowAction
                Get
                    Return m_Action
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Handler signature of the typed EMERGENCY_SETTINGS events.
        ''' </summary>
        Public Delegate Sub EMERGENCY_SETTINGSRowChangeEventHandler(ByVal sender As Object, ByVal e As EMERGENCY_SETTINGSRowChangeEvent)

        ''' <summary>The control signals of the emergency script (one row; "x" = on).</summary>
        Public Class EMERGENCY_SETTINGSDataTable
            Inherits TypedTableBase(Of EMERGENCY_SETTINGSRow)

            ''' <summary>
            ''' Raised after the base RowChanging handlers of this table.
            ''' </summary>
            Public Event EMERGENCY_SETTINGSRowChanging As EMERGENCY_SETTINGSRowChangeEventHandler
            Public Event EMERGENCY_SETTINGSRowChanged As EMERGENCY_SETTINGSRowChangeEventHandler
            Public Event EMERGENCY_SETTINGSRowDeleting As EMERGENCY_SETTINGSRowChangeEventHandler
            Public Event EMERGENCY_SETTINGSRowDeleted As EMERGENCY_SETTINGSRowChangeEventHandler

            ''' <summary>
            ''' Sixteen string columns in the order E1 to E6, P1 to P6, K1 to K3, then Spec, so Spec
            ''' is at index 15. None has a default, so a new row's signals are DBNull until they are
            ''' set, not off.
            ''' </summary>
            Public Sub New()
                MyBase.New()
                TableName = "EMERGENCY_SETTINGS"
                ' Each signal column holds a mark as the summary describes, but any string is
                ' accepted.
                Columns.Add("E1", GetType(System.String))
                Columns.Add("E2", GetType(System.String))
                Columns.Add("E3", GetType(System.String))
                Columns.Add("E4", GetType(System.String))
                Columns.Add("E5", GetType(System.String))
                Columns.Add("E6", GetType(System.String))
                Columns.Add("P1", GetType(System.String))
                Columns.Add("P2", GetType(System.String))
                Columns.Add("P3", GetType(System.String))
                Columns.Add("P4", GetType(System.String))
                Columns.Add("P5", GetType(System.String))
                Columns.Add("P6", GetType(System.String))
                Columns.Add("K1", GetType(System.String))
                Columns.Add("K2", GetType(System.String))
                Columns.Add("K3", GetType(System.String))
                ' Spec is a string like the signal columns before it and follows the same rules.
                Columns.Add("Spec", GetType(System.String))
            End Sub

            ''' <summary>
            ''' Accessors by name; each returns Nothing if its column is missing.
            ''' </summary>
            Public ReadOnly Property E1Column As DataColumn
                Get
                    Return Columns("E1")
                End Get
            End Property

            Public ReadOnly Property E2Column As DataColumn
                Get
                    Return Columns("E2")
                End Get
            End Property

            Public ReadOnly Property E3Column As DataColumn
                Get
                    Return Columns("E3")
                End Get
            End Property

            Public ReadOnly Property E4Column As DataColumn
                Get
                    Return Columns("E4")
                End Get
            End Property

            Public ReadOnly Property E5Column As DataColumn
                Get
                    Return Columns("E5")
                End Get
            End Property

            Public ReadOnly Property E6Column As DataColumn
                Get
                    Return Columns("E6")
                End Get
            End Property

            Public ReadOnly Property P1Column As DataColumn
                Get
                    Return Columns("P1")
                End Get
            End Property

            Public ReadOnly Property P2Column As DataColumn
                Get
                    Return Columns("P2")
                End Get
            End Property

            Public ReadOnly Property P3Column As DataColumn
                Get
                    Return Columns("P3")
                End Get
            End Property

            Public ReadOnly Property P4Column As DataColumn
                Get
                    Return Columns("P4")
                End Get
            End Property

            Public ReadOnly Property P5Column As DataColumn
                Get
                    Return Columns("P5")
                End Get
            End Property

            Public ReadOnly Property P6Column As DataColumn
                Get
                    Return Columns("P6")
                End Get
            End Property

            Public ReadOnly Property K1Column As DataColumn
                Get
                    Return Columns("K1")
                End Get
            End Property

            Public ReadOnly Property K2Column As DataColumn
                Get
                    Return Columns("K2")
                End Get
            End Property

            Public ReadOnly Property K3Column As DataColumn
                Get
                    Return Columns("K3")
                End Get
            End Property

            ''' <summary>
            ''' Last of the sixteen column accessors.
            ''' </summary>
            Public ReadOnly Property SpecColumn As DataColumn
                Get
                    Return Columns("Spec")
                End Get
            End Property

            ''' <summary>
            ''' The settings row, when present, is at index 0; with no row Item(0) throws, so check
            ''' Rows.Count first.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As EMERGENCY_SETTINGSRow
                Get
                    Return CType(Rows(aIndex), EMERGENCY_SETTINGSRow)
                End Get
            End Property

            ''' <summary>
            ''' The new row is detached; the settings exist in the table only after
            ''' AddEMERGENCY_SETTINGSRow.
            ''' </summary>
            Public Function NewEMERGENCY_SETTINGSRow() As EMERGENCY_SETTINGSRow
                Return CType(NewRow(), EMERGENCY_SETTINGSRow)
            End Function

            ''' <summary>
            ''' Nothing stops a second row from being added; code that reads index 0 would then
            ''' ignore the later row.
            ''' </summary>
            Public Sub AddEMERGENCY_SETTINGSRow(ByVal aRow As EMERGENCY_SETTINGSRow)
                Rows.Add(aRow)
            End Sub

            ''' <summary>
            ''' Removes the row entirely; if it was the only one, the table is empty again.
            ''' </summary>
            Public Sub RemoveEMERGENCY_SETTINGSRow(ByVal aRow As EMERGENCY_SETTINGSRow)
                Rows.Remove(aRow)
            End Sub

            ''' <summary>
            ''' Every row of this table is built here as an EMERGENCY_SETTINGSRow.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New EMERGENCY_SETTINGSRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(EMERGENCY_SETTINGSRow)
            End Function
            ''' <summary>
            ''' Clones and copies stay typed.
            ''' </summary>
            Protected Overrides Function CreateInstance() As DataTable
                Return New EMERGENCY_SETTINGSDataTable()
            End Function

            ''' <summary>
            ''' Base handlers first, then the typed event.
            ''' </summary>
            Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanging(e)
                RaiseEvent EMERGENCY_SETTINGSRowChanging(Me, New EMERGENCY_SETTINGSRowChangeEvent(CType(e.Row, EMERGENCY_SETTINGSRow), e.Action))
            End Sub
            ''' <summary>
            ''' Fires for each assignment on a row in the table outside BeginEdit and EndEdit, so
            ''' setting all sixteen columns one by one raises it sixteen times.
            ''' </summary>
            Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanged(e)
                RaiseEvent EMERGENCY_SETTINGSRowChanged(Me, New EMERGENCY_SETTINGSRowChangeEvent(CType(e.Row, EMERGENCY_SETTINGSRow), e.Action))
            End Sub
            ''' <summary>
            ''' Fields are still readable here.
            ''' </summary>
            Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleting(e)
                RaiseEvent EMERGENCY_SETTINGSRowDeleting(Me, New EMERGENCY_SETTINGSRowChangeEvent(CType(e.Row, EMERGENCY_SETTINGSRow), e.Action))
            End Sub
            ''' <summary>
            ''' Fields can no longer be read through the typed getters here.
            ''' </summary>
            Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleted(e)
                RaiseEvent EMERGENCY_SETTINGSRowDeleted(Me, New EMERGENCY_SETTINGSRowChangeEvent(CType(e.Row, EMERGENCY_SETTINGSRow), e.Action))
            End Sub
        End Class

        ''' <summary>
        ''' Typed emergency-settings row; each getter throws on DBNull.
        ''' </summary>
        Public Class EMERGENCY_SETTINGSRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            ''' <summary>
            ''' E1 to Spec share this pattern: check IsXNull before reading, as an unset signal
            ''' throws instead of reading as off.
            ''' </summary>
            Public Property E1 As String
                Get
                    If IsNull("E1") Then Throw New StrongTypingException("The value for column 'E1' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("E1"), String)
                End Get
                Set(value As String)
                    Me("E1") = value
                End Set
            End Property
            Public Function IsE1Null() As Boolean
                Return IsNull("E1")
            End Function
            Public Sub SetE1Null()
                Me("E1") = DBNull.Value
            End Sub

            Public Property E2 As String
                Get
                    If IsNull("E2") Then Throw New StrongTypingException("The value for column 'E2' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("E2"), String)
                End Get
                Set(value As String)
                    Me("E2") = value
                End Set
            End Property
            Public Function IsE2Null() As Boolean
                Return IsNull("E2")
            End Function
            Public Sub SetE2Null()
                Me("E2") = DBNull.Value
            End Sub

            Public Property E3 As String
                Get
                    If IsNull("E3") Then Throw New StrongTypingException("The value for column 'E3' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("E3"), String)
                End Get
                Set(value As String)
                    Me("E3") = value
                End Set
            End Property
            Public Function IsE3Null() As Boolean
                Return IsNull("E3")
            End Function
            Public Sub SetE3Null()
                Me("E3") = DBNull.Value
            End Sub

            Public Property E4 As String
                Get
                    If IsNull("E4") Then Throw New StrongTypingException("The value for column 'E4' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("E4"), String)
                End Get
                Set(value As String)
                    Me("E4") = value
                End Set
            End Property
            Public Function IsE4Null() As Boolean
                Return IsNull("E4")
            End Function
            Public Sub SetE4Null()
                Me("E4") = DBNull.Value
            End Sub

            Public Property E5 As String
                Get
                    If IsNull("E5") Then Throw New StrongTypingException("The value for column 'E5' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("E5"), String)
                End Get
                Set(value As String)
                    Me("E5") = value
                End Set
            End Property
            Public Function IsE5Null() As Boolean
                Return IsNull("E5")
            End Function
            Public Sub SetE5Null()
                Me("E5") = DBNull.Value
            End Sub

            Public Property E6 As String
                Get
                    If IsNull("E6") Then Throw New StrongTypingException("The value for column 'E6' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("E6"), String)
                End Get
                Set(value As String)
                    Me("E6") = value
                End Set
            End Property
            Public Function IsE6Null() As Boolean
                Return IsNull("E6")
            End Function
            Public Sub SetE6Null()
                Me("E6") = DBNull.Value
            End Sub

            Public Property P1 As String
                Get
                    If IsNull("P1") Then Throw New StrongTypingException("The value for column 'P1' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("P1"), String)
                End Get
                Set(value As String)
                    Me("P1") = value
                End Set
            End Property
            Public Function IsP1Null() As Boolean
                Return IsNull("P1")
            End Function
            Public Sub SetP1Null()
                Me("P1") = DBNull.Value
            End Sub

            Public Property P2 As String
                Get
                    If IsNull("P2") Then Throw New StrongTypingException("The value for column 'P2' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("P2"), String)
                End Get
                Set(value As String)
                    Me("P2") = value
                End Set
            End Property
            Public Function IsP2Null() As Boolean
                Return IsNull("P2")
            End Function
            Public Sub SetP2Null()
                Me("P2") = DBNull.Value
            End Sub

            Public Property P3 As String
                Get
                    If IsNull("P3") Then Throw New StrongTypingException("The value for column 'P3' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("P3"), String)
                End Get
                Set(value As String)
                    Me("P3") = value
                End Set
            End Property
            Public Function IsP3Null() As Boolean
                Return IsNull("P3")
            End Function
            Public Sub SetP3Null()
                Me("P3") = DBNull.Value
            End Sub

            Public Property P4 As String
                Get
                    If IsNull("P4") Then Throw New StrongTypingException("The value for column 'P4' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("P4"), String)
                End Get
                Set(value As String)
                    Me("P4") = value
                End Set
            End Property
            Public Function IsP4Null() As Boolean
                Return IsNull("P4")
            End Function
            Public Sub SetP4Null()
                Me("P4") = DBNull.Value
            End Sub

            Public Property P5 As String
                Get
                    If IsNull("P5") Then Throw New StrongTypingException("The value for column 'P5' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("P5"), String)
                End Get
                Set(value As String)
                    Me("P5") = value
                End Set
            End Property
            Public Function IsP5Null() As Boolean
                Return IsNull("P5")
            End Function
            Public Sub SetP5Null()
                Me("P5") = DBNull.Value
            End Sub

            Public Property P6 As String
                Get
                    If IsNull("P6") Then Throw New StrongTypingException("The value for column 'P6' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("P6"), String)
                End Get
                Set(value As String)
                    Me("P6") = value
                End Set
            End Property
            Public Function IsP6Null() As Boolean
                Return IsNull("P6")
            End Function
            Public Sub SetP6Null()
                Me("P6") = DBNull.Value
            End Sub

            Public Property K1 As String
                Get
                    If IsNull("K1") Then Throw New StrongTypingException("The value for column 'K1' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("K1"), String)
                End Get
                Set(value As String)
                    Me("K1") = value
                End Set
            End Property
            Public Function IsK1Null() As Boolean
                Return IsNull("K1")
            End Function
            Public Sub SetK1Null()
                Me("K1") = DBNull.Value
            End Sub

            Public Property K2 As String
                Get
                    If IsNull("K2") Then Throw New StrongTypingException("The value for column 'K2' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("K2"), String)
                End Get
                Set(value As String)
                    Me("K2") = value
                End Set
            End Property
            Public Function IsK2Null() As Boolean
                Return IsNull("K2")
            End Function
            Public Sub SetK2Null()
                Me("K2") = DBNull.Value
            End Sub

            Public Property K3 As String
                Get
                    If IsNull("K3") Then Throw New StrongTypingException("The value for column 'K3' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("K3"), String)
                End Get
                Set(value As String)
                    Me("K3") = value
                End Set
            End Property
            Public Function IsK3Null() As Boolean
                Return IsNull("K3")
            End Function
            Public Sub SetK3Null()
                Me("K3") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Spec follows the same DBNull rule as the signal properties above it.
            ''' </summary>
            Public Property Spec As String
                Get
                    If IsNull("Spec") Then Throw New StrongTypingException("The value for column 'Spec' in table 'EMERGENCY_SETTINGS' is DBNull.")
                    Return CType(Me("Spec"), String)
                End Get
                Set(value As String)
                    Me("Spec") = value
                End Set
            End Property
            Public Function IsSpecNull() As Boolean
                Return IsNull("Spec")
            End Function
            Public Sub SetSpecNull()
                Me("Spec") = DBNull.Value
            End Sub
        End Class

        ''' <summary>
        ''' Immutable argument of the typed EMERGENCY_SETTINGS events.
        ''' </summary>
        Public Class EMERGENCY_SETTINGSRowChangeEvent
            Inherits EventArgs

            Private ReadOnly m_Row As EMERGENCY_SETTINGSRow
            Private ReadOnly m_Action As DataRowAction

            Public Sub New(ByVal aRow As EMERGENCY_SETTINGSRow, ByVal aAction As DataRowAction)
                m_Row = aRow
                m_Action = aAction
            End Sub

            Public ReadOnly Property Row As EMERGENCY_SETTINGSRow
                Get
                    Return m_Row
                End Get
            End Property

            Public ReadOnly Property Action As DataRowAction
                Get
                    Return m_Action
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Handler signature of the typed AUX_DATA events.
        ''' </summary>
        Public Delegate Sub AUX_DATARowChangeEventHandler(ByVal sender As Object, ByVal e As AUX_DATARowChangeEvent)

        ''' <summary>Calendar names of the active and passive calendar, the activation date of the passive one and whether it is used ("True"/"False"); one row.</summary>
        Public Class AUX_DATADataTable
            Inherits TypedTableBase(Of AUX_DATARow)

            ''' <summary>
            ''' Raised after the base RowChanging handlers.
            ''' </summary>
            Public Event AUX_DATARowChanging As AUX_DATARowChangeEventHandler
            Public Event AUX_DATARowChanged As AUX_DATARowChangeEventHandler
            Public Event AUX_DATARowDeleting As AUX_DATARowChangeEventHandler
            Public Event AUX_DATARowDeleted As AUX_DATARowChangeEventHandler

            ''' <summary>
            ''' Four columns in the order IdActive, IdPassive, ActivationDate, PassiveUsed; all
            ''' allow DBNull and none has a default.
            ''' </summary>
            Public Sub New()
                MyBase.New()
                TableName = "AUX_DATA"
                ' Calendar names are free text, with no length or format check here.
                Columns.Add("IdActive", GetType(System.String))
                Columns.Add("IdPassive", GetType(System.String))
                ' ActivationDate is a plain DateTime with no link to the passive calendar's SEASON
                ' or DAY rows.
                Columns.Add("ActivationDate", GetType(System.DateTime))
                ' PassiveUsed is a string, not a Boolean, so readers must parse it; Boolean.Parse
                ' accepts "True" or "False" in either case and throws on any other text.
                Columns.Add("PassiveUsed", GetType(System.String))
            End Sub

            Public ReadOnly Property IdActiveColumn As DataColumn
                Get
                    Return Columns("IdActive")
                End Get
            End Property

            Public ReadOnly Property IdPassiveColumn As DataColumn
                Get
                    Return Columns("IdPassive")
                End Get
            End Property

            Public ReadOnly Property ActivationDateColumn As DataColumn
                Get
                    Return Columns("ActivationDate")
                End Get
            End Property

            Public ReadOnly Property PassiveUsedColumn As DataColumn
                Get
                    Return Columns("PassiveUsed")
                End Get
            End Property

            ''' <summary>
            ''' The single row is at index 0 when present; check Rows.Count first.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As AUX_DATARow
                Get
                    Return CType(Rows(aIndex), AUX_DATARow)
                End Get
            End Property

            ''' <summary>
            ''' A detached new row; nothing is stored until it is added.
            ''' </summary>
            Public Function NewAUX_DATARow() As AUX_DATARow
                Return CType(NewRow(), AUX_DATARow)
            End Function

            ''' <summary>
            ''' There is no row limit, so a second row is accepted.
            ''' </summary>
            Public Sub AddAUX_DATARow(ByVal aRow As AUX_DATARow)
                Rows.Add(aRow)
            End Sub

            ''' <summary>
            ''' Full removal, raising the two deleting events.
            ''' </summary>
            Public Sub RemoveAUX_DATARow(ByVal aRow As AUX_DATARow)
                Rows.Remove(aRow)
            End Sub

            ''' <summary>
            ''' Factory for every AUX_DATA row.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New AUX_DATARow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(AUX_DATARow)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New AUX_DATADataTable()
            End Function

            ''' <summary>
            ''' Base handlers first, then the typed event.
            ''' </summary>
            Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanging(e)
                RaiseEvent AUX_DATARowChanging(Me, New AUX_DATARowChangeEvent(CType(e.Row, AUX_DATARow), e.Action))
            End Sub
            ''' <summary>
            ''' e.Action tells Add, Change and Commit apart.
            ''' </summary>
            Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanged(e)
                RaiseEvent AUX_DATARowChanged(Me, New AUX_DATARowChangeEvent(CType(e.Row, AUX_DATARow), e.Action))
            End Sub
            ''' <summary>
            ''' Fields are still readable here.
            ''' </summary>
            Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleting(e)
                RaiseEvent AUX_DATARowDeleting(Me, New AUX_DATARowChangeEvent(CType(e.Row, AUX_DATARow), e.Action))
            End Sub
            ''' <summary>
            ''' Fields can no longer be read through the typed getters here.
            ''' </summary>
            Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleted(e)
                RaiseEvent AUX_DATARowDeleted(Me, New AUX_DATARowChangeEvent(CType(e.Row, AUX_DATARow), e.Action))
            End Sub
        End Class

        ''' <summary>
        ''' Typed row of calendar names and activation data.
        ''' </summary>
        Public Class AUX_DATARow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            ''' <summary>
            ''' Throws on DBNull like every typed getter in this dataset.
            ''' </summary>
            Public Property IdActive As String
                Get
                    If IsNull("IdActive") Then Throw New StrongTypingException("The value for column 'IdActive' in table 'AUX_DATA' is DBNull.")
                    Return CType(Me("IdActive"), String)
                End Get
                Set(value As String)
                    Me("IdActive") = value
                End Set
            End Property
            Public Function IsIdActiveNull() As Boolean
                Return IsNull("IdActive")
            End Function
            Public Sub SetIdActiveNull()
                Me("IdActive") = DBNull.Value
            End Sub

            Public Property IdPassive As String
                Get
                    If IsNull("IdPassive") Then Throw New StrongTypingException("The value for column 'IdPassive' in table 'AUX_DATA' is DBNull.")
                    Return CType(Me("IdPassive"), String)
                End Get
                Set(value As String)
                    Me("IdPassive") = value
                End Set
            End Property
            Public Function IsIdPassiveNull() As Boolean
                Return IsNull("IdPassive")
            End Function
            Public Sub SetIdPassiveNull()
                Me("IdPassive") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Check IsActivationDateNull first on a row where no activation date was set.
            ''' </summary>
            Public Property ActivationDate As DateTime
                Get
                    If IsNull("ActivationDate") Then Throw New StrongTypingException("The value for column 'ActivationDate' in table 'AUX_DATA' is DBNull.")
                    Return CType(Me("ActivationDate"), DateTime)
                End Get
                Set(value As DateTime)
                    Me("ActivationDate") = value
                End Set
            End Property
            Public Function IsActivationDateNull() As Boolean
                Return IsNull("ActivationDate")
            End Function
            Public Sub SetActivationDateNull()
                Me("ActivationDate") = DBNull.Value
            End Sub

            ''' <summary>
            ''' Returns the stored text as it is; a value other than "True" or "False" comes back
            ''' unchanged.
            ''' </summary>
            Public Property PassiveUsed As String
                Get
                    If IsNull("PassiveUsed") Then Throw New StrongTypingException("The value for column 'PassiveUsed' in table 'AUX_DATA' is DBNull.")
                    Return CType(Me("PassiveUsed"), String)
                End Get
                Set(value As String)
                    Me("PassiveUsed") = value
                End Set
            End Property
            Public Function IsPassiveUsedNull() As Boolean
                Return IsNull("PassiveUsed")
            End Function
            Public Sub SetPassiveUsedNull()
                Me("PassiveUsed") = DBNull.Value
            End Sub
        End Class

        ''' <summary>
        ''' Immutable argument of the typed AUX_DATA events, built like the other four
        ''' event-argument classes.
        ''' </summary>
        Public Class AUX_DATARowChangeEvent
            Inherits EventArgs

            Private ReadOnly m_Row As AUX_DATARow
            Private ReadOnly m_Action As DataRowAction

            Public Sub New(ByVal aRow As AUX_DATARow, ByVal aAction As DataRowAction)
                m_Row = aRow
                m_Action = aAction
            End Sub

            Public ReadOnly Property Row As AUX_DATARow
                Get
                    Return m_Row
                End Get
            End Property

            Public ReadOnly Property Action As DataRowAction
                Get
                    Return m_Action
                End Get
            End Property
        End Class

    End Class

End Namespace
