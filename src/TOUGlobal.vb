' Shared read-only sizes for season, day and special day tables, plus default control signal names
' given both as an array and as one comma-joined string.
Imports System.ComponentModel

Public Class TOUGlobal
    Public Enum TOUTypes
        ACTIVE = 0
        PASSIVE = 1
    End Enum

    Public Shared ReadOnly DEFAULT_SEASON_TABLE_ITEM_COUNT As Integer = 16
    Public Shared ReadOnly DEFAULT_DAY_TABLE_COUNT As Integer = 16
    Public Shared ReadOnly DEFAULT_DAY_TABLE_ITEM_COUNT As Integer = 1000
    ''' <summary>
    ''' Derived from the two values above: 16 tables of 1000 items gives 16000.
    ''' </summary>
    Public Shared ReadOnly DEFAULT_ALL_DAY_TABLES_ITEM_COUNT As Integer = DEFAULT_DAY_TABLE_COUNT * DEFAULT_DAY_TABLE_ITEM_COUNT
    Public Shared ReadOnly DEFAULT_SPECIAL_DAY_TABLE_ITEM_COUNT As Integer = 1000

    Public Shared ReadOnly DEFAULT_CONTROL_SIGNAL_COUNT As Integer = 16
    Public Shared ReadOnly DEFAULT_CONTROL_SIGNAL_LIST() As String = {"E1", "E2", "E3", "E4", "E5", "E6", "P1", "P2", "P3", "P4", "P5", "P6", "K1", "K2", "K3", "Spec"}
    ''' <summary>
    ''' Same 16 names as the list above, so the two must be edited together.
    ''' </summary>
    Public Shared ReadOnly DEFAULT_CONTROL_SIGNAL_STRING As String = "E1,E2,E3,E4,E5,E6,P1,P2,P3,P4,P5,P6,K1,K2,K3,Spec"
End Class
