Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Time-of-use calendar as files of the TOU form hold it: the properties (calendar base,
    ''' calendar names, activation time; one row), the day tables (ACTIVE and PASSIVE entries),
    ''' seasons, weeks and special days.
    ''' </summary>
    <Serializable(), System.ComponentModel.DesignerCategory("code")>
    Public Class TOUDataSet
        Inherits DataSet

        ''' <summary>
        ''' Builds the schema once, in a fixed order: two typed tables, then three plain tables with
        ''' only String columns. Setting the invariant locale keeps sorting, filtering and string
        ''' comparison inside the set the same on every machine. The table names added here must
        ''' match the names the accessor properties below look up.
        ''' </summary>
        Public Sub New()
            MyBase.New("TOUDataSet")
            Locale = CultureInfo.InvariantCulture
            Tables.Add(New TOUPropertiesDataTable())
            Tables.Add(New DayTableDataTable())
            ' The season, week and special-day tables are untyped, so every value, including
            ' SeasonStart and DayTableNumber, stays text; any parsing or range checking is up to
            ' the caller.
            AddTable("SeasonTable", {"ActivePassive", "SeasonName", "SeasonStart", "WeekName"})
            AddTable("WeekTable", {"ActivePassive", "WeekName", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"})
            AddTable("SpecialDayTable", {"Index", "SpecialDate", "DayTableNumber"})
        End Sub

        ''' <summary>
        ''' Creates a table named aName with one String column per entry, in array order. An empty
        ''' array gives a table with no columns. A repeated column name makes Columns.Add throw, and
        ''' adding a second table with the same name makes Tables.Add throw.
        ''' </summary>
        Private Sub AddTable(ByVal aName As String, ByVal aColumns As String())
            Dim lTable As New DataTable(aName)
            For Each lColumn As String In aColumns
                lTable.Columns.Add(lColumn, GetType(String))
            Next
            Tables.Add(lTable)
        End Sub

        Public ReadOnly Property TOUProperties As TOUPropertiesDataTable
            Get
                ' The cast holds because the constructor registered an instance of the typed class
                ' under this name. If that table were removed and replaced by a plain DataTable of
                ' the same name, CType would throw InvalidCastException.
                Return CType(Tables("TOUProperties"), TOUPropertiesDataTable)
            End Get
        End Property
        Public ReadOnly Property DayTable As DayTableDataTable
            Get
                Return CType(Tables("DayTable"), DayTableDataTable)
            End Get
        End Property
        Public ReadOnly Property SeasonTable As DataTable
            Get
                Return Tables("SeasonTable")
            End Get
        End Property
        Public ReadOnly Property WeekTable As DataTable
            Get
                Return Tables("WeekTable")
            End Get
        End Property
        Public ReadOnly Property SpecialDayTable As DataTable
            Get
                Return Tables("SpecialDayTable")
            End Get
        End Property

        ''' <summary>
        ''' Typed table for the single properties row. The row-factory overrides make NewRow return
        ''' a TOUPropertiesRow, which is what lets the Item indexer cast its rows without failing.
        ''' </summary>
        Public Class TOUPropertiesDataTable
            Inherits TypedTableBase(Of TOUPropertiesRow)

            Public Sub New()
                MyBase.New()
                TableName = "TOUProperties"
                Columns.Add("CalendarBase", GetType(String))
                Columns.Add("CalendarNameActive", GetType(String))
                Columns.Add("CalendarNamePassive", GetType(String))
                Columns.Add("ActivationTime", GetType(String))
            End Sub

            ''' <summary>
            ''' An index outside the row collection throws from Rows rather than returning Nothing.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As TOUPropertiesRow
                Get
                    Return CType(Rows(aIndex), TOUPropertiesRow)
                End Get
            End Property

            ''' <summary>
            ''' Called by the DataTable machinery whenever a row is created, so every row in this
            ''' table is a TOUPropertiesRow.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New TOUPropertiesRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(TOUPropertiesRow)
            End Function
            ''' <summary>
            ''' Used when the table is cloned or copied, so the copy keeps the typed class and its
            ''' typed rows.
            ''' </summary>
            Protected Overrides Function CreateInstance() As DataTable
                Return New TOUPropertiesDataTable()
            End Function
        End Class

        ''' <summary>
        ''' The getters turn DBNull into a default value instead of throwing, so reading an unfilled
        ''' row is always possible.
        ''' </summary>
        Public Class TOUPropertiesRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            ''' <summary>Type name of the calendar the dates are in ("GregorianCalendar", "PersianCalendar").</summary>
            Public Property CalendarBase As String
                Get
                    ' A missing value reads as the type name of GregorianCalendar, so a row
                    ' without a base behaves as Gregorian. A stored value is returned unchanged
                    ' and not checked against known calendar types.
                    If IsNull("CalendarBase") Then Return GetType(GregorianCalendar).Name
                    Return CStr(Me("CalendarBase"))
                End Get
                Set(value As String)
                    Me("CalendarBase") = value
                End Set
            End Property
            Public Property CalendarNameActive As String
                Get
                    ' An unset name reads as an empty string, so a caller cannot tell it apart
                    ' from a name set to an empty string.
                    Return If(IsNull("CalendarNameActive"), String.Empty, CStr(Me("CalendarNameActive")))
                End Get
                Set(value As String)
                    Me("CalendarNameActive") = value
                End Set
            End Property
            Public Property CalendarNamePassive As String
                Get
                    Return If(IsNull("CalendarNamePassive"), String.Empty, CStr(Me("CalendarNamePassive")))
                End Get
                Set(value As String)
                    Me("CalendarNamePassive") = value
                End Set
            End Property
            ''' <summary>Activation time of the passive calendar (COSEM date-time as hex).</summary>
            Public Property ActivationTime As String
                Get
                    Return If(IsNull("ActivationTime"), String.Empty, CStr(Me("ActivationTime")))
                End Get
                Set(value As String)
                    Me("ActivationTime") = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Typed day-schedule table. Number and Script are Integer columns, while ActivePassive and
        ''' StartTime stay text. The same row-factory overrides as the properties table keep every
        ''' row a DayTableRow.
        ''' </summary>
        Public Class DayTableDataTable
            Inherits TypedTableBase(Of DayTableRow)

            Public Sub New()
                MyBase.New()
                TableName = "DayTable"
                Columns.Add("ActivePassive", GetType(String))
                ' Because these columns are typed Integer, writing text through the untyped row
                ' indexer must convert to a number or the assignment fails.
                Columns.Add("Number", GetType(Integer))
                Columns.Add("StartTime", GetType(String))
                Columns.Add("Script", GetType(Integer))
            End Sub

            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As DayTableRow
                Get
                    Return CType(Rows(aIndex), DayTableRow)
                End Get
            End Property

            ''' <summary>
            ''' Makes NewRow on this table produce DayTableRow instances, which the Item indexer
            ''' relies on.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New DayTableRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(DayTableRow)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New DayTableDataTable()
            End Function
        End Class

        ''' <summary>
        ''' These accessors follow the same null-to-default pattern as TOUPropertiesRow.
        ''' </summary>
        Public Class DayTableRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public Property ActivePassive As String
                Get
                    ' No check is made that the value is one of the expected entries, so any
                    ' string round-trips as it is.
                    Return If(IsNull("ActivePassive"), String.Empty, CStr(Me("ActivePassive")))
                End Get
                Set(value As String)
                    Me("ActivePassive") = value
                End Set
            End Property
            Public Property Number As Integer
                Get
                    ' DBNull reads as 0. For example, a row added without setting Number reports
                    ' 0, the same as one explicitly numbered 0.
                    Return If(IsNull("Number"), 0, CInt(Me("Number")))
                End Get
                Set(value As Integer)
                    Me("Number") = value
                End Set
            End Property
            Public Property StartTime As String
                Get
                    Return If(IsNull("StartTime"), String.Empty, CStr(Me("StartTime")))
                End Get
                Set(value As String)
                    Me("StartTime") = value
                End Set
            End Property
            Public Property Script As Integer
                Get
                    ' An unset Script likewise reads as 0, so a value of 0 cannot show whether a
                    ' script was actually assigned.
                    Return If(IsNull("Script"), 0, CInt(Me("Script")))
                End Get
                Set(value As Integer)
                    Me("Script") = value
                End Set
            End Property
        End Class
    End Class

End Namespace
