Option Strict On

Namespace NORLANIA.dMAP.Common

    ''' <summary>
    ''' The document tree of a device (features shown for a device) with the visibility states
    ''' of its items.
    ''' </summary>
    <Serializable()>
    Public Class DeviceDocTreeDataSet
        Inherits DataSet

        ''' <summary>
        ''' Visibility / access state of a feature. Names in use for the same state share a
        ''' value (names differing only in case are one name in VB).
        ''' </summary>
        Public Enum VisibilityStates
            [Default] = 0
            Visible = 1
            Shown = 1
            AlwaysVisible = 2
            visible_enabled = 3
            Enabled = 3
            Enable = 3
            Invisible = 4
            Hidden = 4
            NotVisibleExpanded = 5
            [ReadOnly] = 6
            Read = 6
            ReadCmd = 6
            Write = 7
            [Set] = 7
            Editable = 7
            Disabled = 8
            EXPERTMODE = 9
            PartiallySelected = 10
            NotAvailableOnDevice = 11
            LOADED = 12
        End Enum

        Public Sub New()
            MyBase.New("DeviceDocTreeDataSet")
            Dim lItems As New DataTable("TreeItems")
            Dim lId As DataColumn = lItems.Columns.Add("ID", GetType(Integer))
            lId.AutoIncrement = True : lId.AutoIncrementSeed = 1
            lItems.Columns.Add("ParentID", GetType(Integer))
            lItems.Columns.Add("Name", GetType(String))
            lItems.Columns.Add("Visibility", GetType(String))
            lItems.Constraints.Add(New UniqueConstraint("TreeItemsKey", lId, True))
            Tables.Add(lItems)
            Relations.Add(New DataRelation("TreeItems_TreeItems", lId, lItems.Columns("ParentID"), False))
        End Sub

        Public ReadOnly Property TreeItems As DataTable
            Get
                Return Tables("TreeItems")
            End Get
        End Property

        ''' <summary>Visibility state by name (case-insensitive); Default for an unknown name.</summary>
        Public Shared Function CVisibilityStates(ByVal aName As String) As VisibilityStates
            Dim lValue As VisibilityStates
            If Not String.IsNullOrEmpty(aName) AndAlso [Enum].TryParse(aName, True, lValue) Then Return lValue
            Return VisibilityStates.Default
        End Function
    End Class

End Namespace

Namespace NORLANIA.dMAP.Common.General.Enums

    ''' <summary>State of the main window's progress bar during (continuous) execution.</summary>
    Public Enum ProgressBarStatus
        Stopped = 0
        Started = 1
        Cancelled = 2
    End Enum

End Namespace
