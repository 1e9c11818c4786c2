' Lets the user edit the ordered list of capture objects in a profile configuration and pick its
' capture period. Rows move between the ProfileConfigInMeter and ProfileConfigAvailable tables and
' can be reordered, and the period is shown in minutes but stored in seconds. The caller builds
' the dialog with a command, loads limits with SetDlgData and reads the edited tables back with
' GetData. Each edit ends in UpdateGuiState, which enables buttons from the current row's
' ZeroBasedListPosition and the entry limit. The binding source's ListChanged handler renumbers
' positions and name suffixes after rows are added or removed.
Option Explicit On
Option Strict On
Option Infer Off

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.OBIS
Imports NORLANIA.MAP.OBIS.LogicalNamesUtility

Public Class dlgProfileConfig

#Region "Enumerations"

    ''' <summary>
    ''' Each value is added to a row's ZeroBasedListPosition to find the neighbour it swaps with, so
    ''' Up means one place toward the start of the list.
    ''' </summary>
    Private Enum MovingDirections
        Up = -1
        Down = 1
    End Enum
#End Region

#Region "Private Member"
    ''' <summary>
    ''' Taken from the MaxObjectListLength header parameter; the Add button and the
    ''' remaining-entries box are both derived from it.
    ''' </summary>
    Private m_MaxNrOfEntries As Integer = 0
    Private m_IsReadOnly As Boolean = False
    Private m_GUICmd As GuiCmdProfileConfig = Nothing

    ''' <summary>
    ''' Consulted only when the in-meter list has no current row; together with m_IsValid it decides
    ''' whether OK can be pressed.
    ''' </summary>
    Private m_IsEmptylistAllowed As Boolean = True
    Private m_IsValid As Boolean = True

    Private m_last_index As Integer = 0
    Private m_curr_index As Integer = 0
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The command's type decides the mode: a read command makes the dialog read-only, and any
    ''' other type clears the group box caption.
    ''' </summary>
    Public Sub New(ByVal aGUICmd As GuiCmdBase, ByVal aGuiTitle As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_GUICmd = CType(aGUICmd, GuiCmdProfileConfig)

        Me.Text = aGuiTitle
        ' The title is split on '-', and the group box shows the trimmed second part only when
        ' there are exactly two parts; "Meter - Load profile" gives "Load profile", while a title
        ' with no dash or several dashes is shown whole.
        Dim TitleSplit() As String = Text.Split(CType("-", Char()))
        If 2 = TitleSplit.Length Then
            ProfileConfigGroupBox.Text = TitleSplit(1).Trim
        Else
            ProfileConfigGroupBox.Text = Text
        End If

        If Not IsNothing(m_GUICmd) Then
            If m_GUICmd.CommandType = GuiCmdBase.CommandTypes.ReadCmd Then
                m_IsReadOnly = True
            Else
                ProfileConfigGroupBox.Text = ""
            End If
        End If
    End Sub
#End Region

#Region "Properties"
    Private ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_IsReadOnly
        End Get
    End Property

    Private Property MaxNrOfEntries() As Integer
        Get
            Return m_MaxNrOfEntries
        End Get
        Set(ByVal Value As Integer)
            m_MaxNrOfEntries = Value
        End Set
    End Property

    Private Property IsValid() As Boolean
        Get
            Return m_IsValid
        End Get
        Set(ByVal Value As Boolean)
            ' The field is written only when the value differs; nothing else is triggered by the
            ' change.
            If Not Value = m_IsValid Then
                m_IsValid = Value
            End If
        End Set
    End Property
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' MaxObjectListLength must parse as an integer, or CInt throws before any control is filled.
    ''' </summary>
    Public Sub SetDlgData(ByVal ACmdHeader As CmdDataSet)
        MaxNrOfEntries = CInt(ACmdHeader.Parameters.FindByLabel("MaxObjectListLength").StringValue)
        ' With a limit of 10 and 4 bound rows this shows 6; Add and Remove refresh it the same
        ' way.
        RemainingNrOfEntriesTextBox.Text = CStr(MaxNrOfEntries - CmdDataBindingSource.Count)

        With CmdData.CapturePeriodTable.Rows
            If 0 < .Count Then
                ' CapturePeriodRange is a comma-separated list, and each entry becomes one choice
                ' in the combo box.
                CapturePeriodComboBox.Items.AddRange(ACmdHeader.Parameters.FindByLabel("CapturePeriodRange").StringValue.Split(CChar(",")))
                Dim aCapturePeriod As Long = CType(.Item(0), CmdProfileConfigDataSet.CapturePeriodTableRow).CapturePeriod
                ' The stored period is in seconds and "/" gives a Double, so 900 shows as "15" but
                ' 90 shows as "1.5".
                CapturePeriodComboBox.Text = CStr(aCapturePeriod / 60)  ' Minutes on the Gui
            Else
                CapturePeriodComboBox.Visible = False
                CapturePeriodLabel.Visible = False
            End If
        End With
    End Sub

    Public Sub GetData(ByVal ACmdData As CmdDisplayListDataSet, ByVal aCmdHeader As CmdHeaderDisplayListDataSet)
        ' Existing rows in the target are overwritten, and the merge throws if the target schema
        ' lacks a table or column that CmdData has.
        ACmdData.Merge(CmdData, False, MissingSchemaAction.Error)
    End Sub
#End Region

#Region "Private Methods"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub AllObjectsTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        UpdateGuiState()
    End Sub

    Private Sub CmdDataBindingSource_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateGuiState()
    End Sub

    Private Sub UpdateGuiState()
        If IsReadOnly Then Exit Sub

        Dim CaptureObjectRow As CmdProfileConfigDataSet.ProfileConfigInMeterRow = Nothing

        ' Add stays enabled while the list is below the limit, whatever row is selected.
        AddButton.Enabled = (MaxNrOfEntries > CmdDataBindingSource.Count)

        If IsNothing(CmdDataBindingSource.Current) Then
            RemoveButton.Enabled = False
            MoveUpButton.Enabled = False
            MoveDownButton.Enabled = False
            OK_Button.Enabled = (m_IsEmptylistAllowed AndAlso m_IsValid)
        Else
            CaptureObjectRow = CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdProfileConfigDataSet.ProfileConfigInMeterRow)
            ' Positions 0 and 1 are fixed, so only rows from position 2 on can be removed.
            RemoveButton.Enabled = (1 < CInt(CaptureObjectRow("ZeroBasedListPosition")))
            ' Moving up from position 2 would displace position 1, so Up needs position 3 or
            ' higher.
            MoveUpButton.Enabled = (2 < CInt(CaptureObjectRow("ZeroBasedListPosition")))
            ' Down needs a row below and a movable row; with 5 rows, position 3 can move down, but
            ' position 4 (the last) and position 1 cannot.
            MoveDownButton.Enabled = (CmdDataBindingSource.Count - 1 > CInt(CaptureObjectRow("ZeroBasedListPosition"))) And (CInt(CaptureObjectRow("ZeroBasedListPosition")) > 1)
            OK_Button.Enabled = m_IsValid
        End If

        ' Once a write command already holds a dialog result, all list editing is switched off
        ' while OK keeps the state set above.
        If (m_GUICmd.CommandType = GuiCmdBase.CommandTypes.WriteCmd And m_GUICmd.DlgResult <> Nothing) Then
            AddButton.Enabled = False
            RemoveButton.Enabled = False
            MoveUpButton.Enabled = False
            MoveDownButton.Enabled = False
        End If
    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Dim CaptureObjectItem As Object = Nothing
        Dim ZeroBasedListPosition As Integer = 0

        If IsNothing(ObjectSourceDataGridView.CurrentRow) Then Exit Sub
        ' The grid's row index is used directly as a table index, so this relies on the grid
        ' showing ProfileConfigAvailable rows in table order.
        CaptureObjectItem = CmdData.Tables("ProfileConfigAvailable").Rows(ObjectSourceDataGridView.CurrentRow.Index)
        ' The object is moved only when the in-meter list has a current row; otherwise only the
        ' counter below is refreshed.
        If Not IsNothing(CmdDataBindingSource.Current) Then
            ZeroBasedListPosition = CInt(CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdProfileConfigDataSet.ProfileConfigInMeterRow)("ZeroBasedListPosition"))

            ' Binding events are paused so that the per-change renumbering does not run between
            ' the import and the position stamp below.
            CmdDataBindingSource.RaiseListChangedEvents = False
            CmdData.Tables("ProfileConfigInMeter").ImportRow(CType(CaptureObjectItem, DataRow))
            With CmdData.Tables("ProfileConfigInMeter").Rows
                ' The imported row is appended, so it takes the last position; with 4 rows already
                ' present it becomes row 5 with position 4.
                .Item(.Count - 1)("ZeroBasedListPosition") = .Count - 1
            End With
            CmdDataBindingSource.RaiseListChangedEvents = True
            ' One reset after the batch lets the grid and ListChanged see the new row once.
            CmdDataBindingSource.ResetBindings(False)
            ' ImportRow copies the row, so the original is removed here so that no object is
            ' listed in both tables.
            CmdData.Tables("ProfileConfigAvailable").Rows.Remove(CType(CaptureObjectItem, DataRow))
        End If

        RemainingNrOfEntriesTextBox.Text = CStr(MaxNrOfEntries - CmdDataBindingSource.Count)

        UpdateGuiState()
    End Sub

    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        Dim CaptureObjectItem As Object = Nothing
        Dim ZeroBasedListPosition As Integer = 0

        CaptureObjectItem = CType(CmdDataBindingSource.Current, DataRowView).Row
        ZeroBasedListPosition = CInt(CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdProfileConfigDataSet.ProfileConfigInMeterRow)("ZeroBasedListPosition"))
        ' This repeats the rule behind the Remove button's enabled state, in case the click
        ' arrives with a fixed row current.
        If 2 > ZeroBasedListPosition Then
            MsgBox("Cannot remove this Capture Object")
            Exit Sub
        End If

        ' The grid row at the binding source's position is selected before the row goes, so the
        ' selection stays on that slot.
        If 0 < ObjectListDataGridView.Rows.Count Then
            ObjectListDataGridView.Rows(CmdDataBindingSource.Position).Selected = True
        End If

        ' The row is copied back to the available table before it leaves the in-meter table; the
        ' removal then raises ListChanged, which closes the gap in the positions.
        CmdData.Tables("ProfileConfigAvailable").ImportRow(CType(CaptureObjectItem, DataRow))
        CmdData.Tables("ProfileConfigInMeter").Rows.Remove(CType(CaptureObjectItem, DataRow))

        RemainingNrOfEntriesTextBox.Text = CStr(MaxNrOfEntries - CmdDataBindingSource.Count)

        UpdateGuiState()
    End Sub

    Private Sub MoveUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click
        MoveItem(CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdProfileConfigDataSet.ProfileConfigInMeterRow), MovingDirections.Up)
    End Sub

    Private Sub MoveDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click
        MoveItem(CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdProfileConfigDataSet.ProfileConfigInMeterRow), MovingDirections.Down)
    End Sub

    ''' <summary>
    ''' Swaps the given row with its neighbour in the chosen direction. The neighbour is fetched
    ''' from the binding source by index, which assumes the bound order matches
    ''' ZeroBasedListPosition.
    ''' </summary>
    Private Sub MoveItem(ByVal AnObjectItem As CmdProfileConfigDataSet.ProfileConfigInMeterRow, ByVal AMovingDirection As MovingDirections)
        Dim CurrentZeroBasedeListPosition As Integer = 0
        Dim NextItem As CmdProfileConfigDataSet.ProfileConfigInMeterRow = Nothing

        'Backup current position in list
        CurrentZeroBasedeListPosition = CInt(AnObjectItem.Item("ZeroBasedListPosition"))
        'Set next object in appropriate direction
        NextItem = CType(CType(CmdDataBindingSource.Item(CurrentZeroBasedeListPosition + AMovingDirection), DataRowView).Row, CmdProfileConfigDataSet.ProfileConfigInMeterRow)

        'Change current item to next position
        CmdDataBindingSource.RaiseListChangedEvents = False
        ' Column 5 receives the new position. Events are paused during the swap, so the
        ' renumbering in ListChanged never sees two rows sharing a position.
        AnObjectItem(5) = CurrentZeroBasedeListPosition + CInt(AMovingDirection)
        ' The name keeps everything up to and including its last '.', and the new position is
        ' appended: "A.B.3" moved up becomes "A.B.2"; a name without '.' becomes just the number.
        AnObjectItem("CaptureObjectName") = CType(Strings.Left(CStr(AnObjectItem("CaptureObjectName")), InStrRev(CStr(AnObjectItem("CaptureObjectName")), ".")), String) & CStr((CurrentZeroBasedeListPosition + AMovingDirection))

        'Change next item to current position
        NextItem(5) = CurrentZeroBasedeListPosition
        NextItem("CaptureObjectName") = CType(Strings.Left(CStr(NextItem("CaptureObjectName")), InStrRev(CStr(NextItem("CaptureObjectName")), ".")), String) & CStr((CurrentZeroBasedeListPosition))
        CmdDataBindingSource.RaiseListChangedEvents = True

        ' Moving the binding position makes the selection follow the moved row, which also
        ' refreshes the buttons for its new place.
        CmdDataBindingSource.Position = CurrentZeroBasedeListPosition + AMovingDirection

        UpdateGuiState()
    End Sub

    Private Sub txbAutoScrollNbr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Static keeps a single validator for the life of this form, and a key it rejects is
        ' marked handled, so it never reaches the text box.
        Static sKeyValidation As KeyValidation = New KeyValidation(CharValidationTypes.DigitsOnly, CharacterCasing.Upper, False, True, True)
        e.Handled = Not sKeyValidation.Validate(e.KeyChar)
    End Sub

    Private Sub txbAutoScrollNbr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateGuiState()
    End Sub

    Private Sub ObjectListDataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjectListDataGridView.SelectionChanged
        UpdateGuiState()
    End Sub

    Private Sub ObjectListDataGridView_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ObjectListDataGridView.UserAddedRow
        MsgBox("Blurry")
    End Sub

    Private Sub dlgProfileConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fills the first two grid cells with the OBIS code and description derived from column 2 of
    ''' each live available row. Rows are matched by counting, so grid order must follow table
    ''' order, skipping detached and deleted rows.
    ''' </summary>
    Private Sub ObjectSourceDataGridView_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles ObjectSourceDataGridView.DataBindingComplete
        Dim clmVal As String = Nothing
        Dim rowIdx As Integer = 0
        With CType(sender, DataGridView).Rows
            For Each myRow As DataRow In CmdData.Tables("ProfileConfigAvailable").Rows
                If Not (myRow.RowState = DataRowState.Detached) AndAlso Not (myRow.RowState = DataRowState.Deleted) Then   ' ignore invalid rows
                    clmVal = myRow.Item(2).ToString
                    .Item(rowIdx).Cells(0).Value = GetDisplayObisCode(clmVal)
                    .Item(rowIdx).Cells(1).Value = GetDescription(clmVal, , , , , m_GUICmd.DeviceInfos.ModelId)
                    rowIdx = rowIdx + 1
                End If
                ' The loop stops once every grid row has been filled, even if the table holds more
                ' rows.
                If rowIdx >= .Count Then
                    Exit For
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' When a new data source is bound, every in-meter row is numbered 0, 1, 2… in table order, and
    ''' its display OBIS, register text and name suffix are rebuilt from that number.
    ''' </summary>
    Private Sub CmdDataBindingSource_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDataBindingSource.DataSourceChanged
        Dim rowidx As Integer = 0
        For Each CmdRow As CmdProfileConfigDataSet.ProfileConfigInMeterRow In CmdData.Tables("ProfileConfigInMeter").Rows
            CmdRow("ZeroBasedListPosition") = rowidx
            CmdRow("OBIS") = GetDisplayObisCode(CmdData.Tables("ProfileConfigInMeter").Rows(rowidx).Item(2).ToString)
            CmdRow("Register") = GetDescription(CmdData.Tables("ProfileConfigInMeter").Rows(rowidx).Item(2).ToString)
            ' Same suffix rule as in MoveItem: the text after the last '.' is replaced with the
            ' row's position.
            CmdRow("CaptureObjectName") = CType(Strings.Left(CStr(CmdRow("CaptureObjectName")), InStrRev(CStr(CmdRow("CaptureObjectName")), ".")), String) & CStr((rowidx))
            rowidx += 1
        Next
    End Sub

    ''' <summary>
    ''' Renumbers the in-meter rows consecutively from 0 after rows are added, removed or reset.
    ''' Removing position 3 from 0–4 leaves 0, 1, 2, 4, which become 0, 1, 2, 3.
    ''' </summary>
    Private Sub CmdDataBindingSource_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles CmdDataBindingSource.ListChanged
        Dim tableRows As Integer = 0
        Dim dataBindSrc As Integer = 0

        ' Rows are walked in list position order, so the renumbering keeps the order shown.
        CmdData.Tables("ProfileConfigInMeter").DefaultView.Sort = "ZeroBasedListPosition ASC"
        For Each CmdRow As CmdProfileConfigDataSet.ProfileConfigInMeterRow In CmdData.Tables("ProfileConfigInMeter").Select("", "ZeroBasedListPosition ASC")
            ' The writes in this loop themselves raise ItemChanged, and skipping that type keeps
            ' the handler from re-entering its own renumbering.
            If e.ListChangedType <> ComponentModel.ListChangedType.ItemChanged Then
                ' Detached rows are counted but keep their old values and do not use up a
                ' position.
                If CmdRow.RowState = DataRowState.Detached Then
                    tableRows += 1
                Else
                    If tableRows <= CmdData.Tables("ProfileConfigInMeter").Rows.Count Then
                        CmdRow("ZeroBasedListPosition") = dataBindSrc
                        CmdRow("OBIS") = GetDisplayObisCode(CmdRow.Item(2).ToString)
                        CmdRow("Register") = GetDescription(CmdRow.Item(2).ToString)
                        CmdRow("CaptureObjectName") = CType(Strings.Left(CStr(CmdRow("CaptureObjectName")), InStrRev(CStr(CmdRow("CaptureObjectName")), ".")), String) & CStr((dataBindSrc))
                        tableRows += 1
                        dataBindSrc += 1
                    End If
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' The combo box text is in minutes and the table holds seconds, so "15" is stored as 900; text
    ''' that is not a whole non-negative number makes CUInt throw.
    ''' </summary>
    Private Sub CapturePeriodComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CapturePeriodComboBox.SelectedIndexChanged
        CType(CmdData.CapturePeriodTable.Rows(0), CmdProfileConfigDataSet.CapturePeriodTableRow).CapturePeriod = CLng(CUInt(CapturePeriodComboBox.Text) * 60UI)
    End Sub

#End Region


End Class
