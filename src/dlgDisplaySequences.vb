' Lets the user edit a meter's display sequence list by moving rows between a table of available
' objects and the ordered in-meter table of the form's CmdData dataset, and edit a timeout period.
' SetDlgData loads the entry limit and the timeout maximum from the command header and shows the
' stored timeout, reading the bound row count and the timeout row, so CmdData must already be
' filled. Add, Remove and the move buttons change the two tables. The binding source's ListChanged
' handler then renumbers ZeroBasedListPosition and the CaptureObjectName suffix, and
' UpdateGuiState recomputes the enabled buttons after each step. GetData merges the edited dataset
' into the caller's dataset.
Imports NORLANIA.General.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.OBIS
Imports NORLANIA.dMAP.WPF

Public Class dlgDisplaySequences

#Region "Definition"

    '----------------------------------------------------------------------------------------
    ' Enums
    '----------------------------------------------------------------------------------------
    Private Enum MovingDirections
        Up = -1
        Down = +1
    End Enum

#End Region

    ''' <summary>
    ''' Upper bound for the in-meter list length, read from the MaxObjectListLength parameter; while
    ''' it is still 0 before SetDlgData runs, UpdateGuiState keeps Add disabled.
    ''' </summary>
    Private m_MaxNrOfEntries As Integer = 0
    ''' <summary>
    ''' Largest timeout accepted by TimeoutPeriodTextBox_Validating; its digit count also sets the
    ''' text box mask.
    ''' </summary>
    Private m_TimeoutPeriodMax As Integer = 0
    ''' <summary>
    ''' Set only in the constructor, for read commands; when True, UpdateGuiState leaves every
    ''' button as it is.
    ''' </summary>
    Private m_IsReadOnly As Boolean = False
    Private m_GUICmd As GuiCmdDisplaySequences = Nothing
    ''' <summary>
    ''' Decides whether OK may be enabled while the in-meter list is empty.
    ''' </summary>
    Private m_IsEmptylistAllowed As Boolean = True
    Private m_IsValid As Boolean = True

    Private m_last_index As Integer = 0
    Private m_curr_index As Integer = 0

#Region "Con/Destructors"

    '----------------------------------------------------------------------------------------
    ' Constructor
    '----------------------------------------------------------------------------------------
    Public Sub New(ByVal aGUICmd As GuiCmdBase, ByVal aGuiTitle As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        m_GUICmd = aGUICmd
        Me.Text = aGuiTitle
        ' A title such as "A - B" splits into two parts and the group box shows "B"; a title with
        ' no dash or with more than one dash is shown whole.
        Dim aStringArray() As String = Text.Split(New Char() {"-"c})
        If aStringArray.Length = 2 Then
            Me.DisplaySequencesGroupBox.Text = aStringArray(1).Trim()
        Else
            Me.DisplaySequencesGroupBox.Text = Text
        End If

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ' Set state
        If Not IsNothing(m_GUICmd) Then
            ' Without a command object no state is set and the form stays editable; for any write
            ' command the caption derived above is discarded.
            If m_GUICmd.CommandType = GuiCmdBase.CommandTypes.ReadCmd Then    ' dlg read command -> set form to readonly
                m_IsReadOnly = True
            Else    ' dlg of one of the write command is opened
                ' clear the group box caption
                Me.DisplaySequencesGroupBox.Text = ""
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
        Set(ByVal value As Integer)
            m_MaxNrOfEntries = value
        End Set
    End Property

    Private Property TimeoutPeriodMax() As Integer
        Get
            Return m_TimeoutPeriodMax
        End Get
        Set(ByVal value As Integer)
            m_TimeoutPeriodMax = value
        End Set
    End Property

    Private Property IsValid() As Boolean
        Get
            Return m_IsValid
        End Get
        Set(ByVal value As Boolean)
            If value <> m_IsValid Then
                m_IsValid = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Typed view of the objects that can still be added; Add and Remove move rows between it and
    ''' DisplaySequencesInMeter, and CType throws if the table is not of the typed class.
    ''' </summary>
    Private ReadOnly Property DisplaySequencesAvailable() As CmdDisplaySequencesDataSet.DisplaySequencesAvailableDataTable
        Get
            Return CType(CmdData.Tables("DisplaySequencesAvailable"), CmdDisplaySequencesDataSet.DisplaySequencesAvailableDataTable)
        End Get
    End Property

    Private ReadOnly Property DisplaySequencesInMeter() As CmdDisplaySequencesDataSet.DisplaySequencesInMeterDataTable
        Get
            Return CType(CmdData.Tables("DisplaySequencesInMeter"), CmdDisplaySequencesDataSet.DisplaySequencesInMeterDataTable)
        End Get
    End Property

#End Region

#Region "Public functions"

    Public Sub SetDlgData(ByVal ACmdHeader As CmdDataSet)
        ' The timeout stays editable only for a write command whose dialog has no result yet; for
        ' a read command, or once a write has a result, it is read-only.
        If m_GUICmd.CommandType = GuiCmdBase.CommandTypes.WriteCmd And m_GUICmd.DlgResult = DialogResult.None Then

            Me.TimeoutPeriodTextBox.ReadOnly = False

        Else

            Me.TimeoutPeriodTextBox.ReadOnly = True

        End If

        ' Both parameters are parsed with CInt, so a non-numeric StringValue makes this throw.
        MaxNrOfEntries = CInt(ACmdHeader.Parameters.FindByLabel("MaxObjectListLength").StringValue)
        TimeoutPeriodMax = CInt(ACmdHeader.Parameters.FindByLabel("TimeoutPeriodMax").StringValue)
        ' One '0' mask character per digit of the maximum, e.g. a maximum of 255 gives the mask
        ' "000", so no more digits than the maximum has can be typed.
        Me.TimeoutPeriodTextBox.Mask = New String("0"c, Me.TimeoutPeriodMax.ToString().Length)

        ' Free slots shown to the user: a limit of 20 with 7 bound rows shows 13; Add and Remove
        ' recompute it the same way.
        RemainingNrOfEntriesTextBox.Text = CStr(Me.MaxNrOfEntries - Me.CmdDataBindingSource.Count)

        'one (and only one) row is expected
        Me.TimeoutPeriodTextBox.Text = CType(Me.CmdData.TimeoutPeriodTable.Rows(0), CmdDisplaySequencesDataSet.TimeoutPeriodTableRow).TimeoutPeriod.ToString

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' returns DataSet from GUI
    ''' </summary>
    ''' <param name="ACmdData">dataset to fill</param>
    ''' <remarks></remarks>
    Public Sub GetData(ByVal ACmdData As CmdDisplayListDataSet, ByVal aCmdHeader As CmdHeaderDisplayListDataSet)
        ' With preserveChanges False, values from the form's dataset overwrite matching rows in
        ' ACmdData, and MissingSchemaAction.Error makes the merge throw if the form's dataset has
        ' tables or columns that ACmdData lacks.
        ACmdData.Merge(Me.CmdData, False, MissingSchemaAction.Error)
    End Sub

#End Region

#Region "Private functions"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' DialogResult is set before Close so the caller can read which button ended the dialog.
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

    Private Sub CmdDataBindingSource_CurrentChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateGuiState()
    End Sub

    ''' <summary>
    ''' Recomputes the enabled state of Add, Remove, Move Up, Move Down and OK from the selections,
    ''' the list size and the command state; each edit handler calls it last so the buttons match
    ''' the tables.
    ''' </summary>
    Private Sub UpdateGuiState()
        If Not IsReadOnly Then
            Dim currObjectItem As CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow = Nothing

            ' Add needs a selected available row and room left: with a limit of 10 and 10 bound
            ' rows it is disabled.
            If ObjectSourceDataGridView.CurrentRow Is Nothing Then
                AddButton.Enabled = False
            Else
                ' Add button is enabled if the list is not full
                AddButton.Enabled = Me.MaxNrOfEntries > CmdDataBindingSource.Count
            End If

            If IsNothing(CmdDataBindingSource.Current) Then
                ' empty list
                RemoveButton.Enabled = False
                MoveUpButton.Enabled = False
                MoveDownButton.Enabled = False

                ' With no current row the list is empty, so OK depends on the empty-list flag as
                ' well as on validity.
                OK_Button.Enabled = m_IsEmptylistAllowed AndAlso m_IsValid
            Else
                ' For move up & down, cast the CmdDataBindingSource.Current to DisplaySequencesInMeterRow 
                currObjectItem = CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow)

                ' Remove stays off while the table holds a single row, so the last entry cannot be
                ' removed.
                RemoveButton.Enabled = Me.DisplaySequencesInMeter.Rows.Count() > 1 ' MBO_65-1390 crash defect fix

                ' Move up enabled if not the first position
                MoveUpButton.Enabled = 0 < CInt(currObjectItem("ZeroBasedListPosition"))

                ' Move down Enabled if Not the Last Position
                MoveDownButton.Enabled = CmdDataBindingSource.Count - 1 > CInt(currObjectItem("ZeroBasedListPosition"))

                ' Move Up and Move Down above follow the current position: with 4 rows, position 0
                ' allows only Down and position 3 only Up.
                OK_Button.Enabled = m_IsValid
            End If

            ' Disable boutons if Write Command in Progress
            If m_GUICmd.CommandType = GuiCmdBase.CommandTypes.WriteCmd And Not m_GUICmd.DlgResult = DialogResult.None Then
                ' A write command that already has a dialog result locks every list edit, while OK
                ' keeps the value computed above.
                AddButton.Enabled = False
                RemoveButton.Enabled = False
                MoveUpButton.Enabled = False
                MoveDownButton.Enabled = False
            End If

        End If
    End Sub ' UpdateGuiState

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Dim newObjectItem As Object = Nothing
        Dim nextPos As Integer

        ' Get the selected DisplaySequencesAvailableRow.
        If ObjectSourceDataGridView.CurrentRow IsNot Nothing Then
            ' The grid row index is used directly as an index into the available table, so the
            ' grid must list rows in table order.
            newObjectItem = Me.DisplaySequencesAvailable.Rows.Item(ObjectSourceDataGridView.CurrentRow.Index)
            ' Set the next list Position 
            If Not IsNothing(CmdDataBindingSource.Current) Then
                nextPos = CInt(CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow)("ZeroBasedListPosition"))
            Else 'else, nothing to do
            End If
            ' Copy selected item from DisplaySequencesAvailableRow into the CmdDataBindingSource.
            Me.DisplaySequencesInMeter.ImportRow(newObjectItem)
            ' ImportRow copies the row into the in-meter table, and the bound list's ListChanged
            ' (ItemAdded) places it at the end; the original is then taken out of the available
            ' table.
            Me.DisplaySequencesAvailable.Rows.Remove(newObjectItem)

            ' Computed after the import so the new row is counted.
            Me.RemainingNrOfEntriesTextBox.Text = CStr(Me.MaxNrOfEntries - Me.CmdDataBindingSource.Count)

            UpdateGuiState()
        Else 'else, no item selected
            '' nothing to do
        End If

    End Sub

    ''' <summary>
    ''' Reached only while Remove is enabled, which needs a current row, so Current is set here.
    ''' </summary>
    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        Dim removeObjectItem As Object = Nothing
        Dim nextPos As Integer

        ' Get the selected DisplaySequencesInMeterRow.
        removeObjectItem = CType(CmdDataBindingSource.Current, DataRowView).Row

        ' Set the next list Position 
        nextPos = CInt(CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow)("ZeroBasedListPosition"))

        'focus not set to last row after delete
        If 0 < Me.ObjectListDataGridView.Rows.Count Then
            ' Selects the grid row at the binding source's position before that row is removed.
            Me.ObjectListDataGridView.Rows(Me.CmdDataBindingSource.Position).Selected = True
        End If

        ' Copy selected item from CmdDataBindingSource into the DisplaySequencesAvailableRow.
        Me.DisplaySequencesAvailable.ImportRow(removeObjectItem)
        ' The row goes back to the end of the available table; removing it from the in-meter table
        ' raises ListChanged, which closes the gap in the positions.
        Me.DisplaySequencesInMeter.Rows.Remove(removeObjectItem)

        Me.RemainingNrOfEntriesTextBox.Text = CStr(Me.MaxNrOfEntries - Me.CmdDataBindingSource.Count)

        UpdateGuiState()
    End Sub

    ''' <summary>
    ''' Reached only while Move Up is enabled, so the current row is not at position 0 and a row
    ''' above it exists.
    ''' </summary>
    Private Sub MoveUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click
        MoveItem(CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow), _
                    MovingDirections.Up)
    End Sub

    ''' <summary>
    ''' Reached only while Move Down is enabled, so a row below the current one exists.
    ''' </summary>
    Private Sub MoveDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click
        MoveItem(CType(CType(CmdDataBindingSource.Current, DataRowView).Row, CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow), _
                    MovingDirections.Down)
    End Sub

    Private Sub MoveItem(ByVal AnObjectItem As CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow, _
                            ByVal AMovingDirection As MovingDirections)
        Dim objectPosition As Integer = 0
        Dim otherObjectItem As CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow = Nothing

        objectPosition = CInt(AnObjectItem("ZeroBasedListPosition"))
        ' The neighbour is fetched by binding source index, which equals its list position while
        ' the bound rows are sorted by ZeroBasedListPosition and numbered without gaps.
        otherObjectItem = CType(CType(CmdDataBindingSource(objectPosition + AMovingDirection), DataRowView).Row, CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow)

        ' Change notifications are held back during the swap, so the bound grid and the
        ' ListChanged handler never see the moment when both rows share a position.
        Me.CmdDataBindingSource.RaiseListChangedEvents = False

        AnObjectItem("ZeroBasedListPosition") = objectPosition + AMovingDirection
        ' Moving "A.B.2" up from position 2 gives position 1 and the name "A.B.1"; text up to and
        ' including the last '.' is kept, so a name without '.' becomes just the number.
        AnObjectItem("CaptureObjectName") = Strings.Left(CStr(AnObjectItem("CaptureObjectName")), InStrRev(CStr(AnObjectItem("CaptureObjectName")), ".")) + CStr(objectPosition + AMovingDirection)

        otherObjectItem("ZeroBasedListPosition") = objectPosition
        ' The neighbour takes the old position and suffix, e.g. position 1 and "A.B.1" become
        ' position 2 and "A.B.2".
        otherObjectItem("CaptureObjectName") = Strings.Left(CStr(otherObjectItem("CaptureObjectName")), InStrRev(CStr(otherObjectItem("CaptureObjectName")), ".")) + CStr(objectPosition)

        Me.CmdDataBindingSource.RaiseListChangedEvents = True
        ' Setting the position to the new index keeps the moved row current, so repeated clicks
        ' keep moving the same row.
        Me.CmdDataBindingSource.Position = objectPosition + AMovingDirection

        ' Update GUI
        UpdateGuiState()
    End Sub

#Region "AutoScroll"

    ''' <summary>
    ''' Static keeps one KeyValidation per form instance across key presses, and a rejected
    ''' character is swallowed by setting Handled.
    ''' </summary>
    Private Sub txbAutoScrollNbr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' create a validation object with specified rules
        Static validation As New KeyValidation(CharValidationTypes.DezZeichen, CharacterCasing.Upper, False, True, True)
        e.Handled = Not validation.Validate(e.KeyChar)
    End Sub

    Private Sub txbAutoScrollNbr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Display GUI
        UpdateGuiState()
    End Sub

    ''' <summary>
    ''' Each selection change in the in-meter grid re-evaluates the buttons for the newly current
    ''' row.
    ''' </summary>
    Private Sub ObjectListDataGridView_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObjectListDataGridView.SelectionChanged
        ' Update GUI
        UpdateGuiState()
    End Sub

    Private Sub ObjectSourceDataGridView_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles ObjectSourceDataGridView.DataBindingComplete

        Dim obisCode As String = Nothing
        Dim rowIndex As Integer = 0
        Dim rows As DataGridViewRowCollection = DirectCast(sender, DataGridView).Rows

        For Each rowr As DataRow In DisplaySequencesAvailable.Rows

            ' Detached and Deleted rows have no grid row, so they are skipped without advancing
            ' rowIndex; table rows (deleted, B, C) fill grid rows 0 and 1 with B and C.
            If rowr.RowState <> DataRowState.Detached AndAlso rowr.RowState <> DataRowState.Deleted Then

                ' Column 1 holds the OBIS code text, turned here into the displayed code and a
                ' description for the device's model.
                obisCode = rowr.Item(1).ToString

                rows(rowIndex).Cells(0).Value = LogicalNamesUtility.GetDisplayObisCode(obisCode, 0, Nothing)
                rows(rowIndex).Cells(1).Value = LogicalNamesUtility.GetDescription(obisCode, 0, 0, Nothing, 0, m_GUICmd.DeviceInfos.ModelId)
                rowIndex = rowIndex + 1

            End If

            ' Stops once every grid row is filled, so extra table rows never index past the grid.
            If rowIndex >= rows.Count Then
                Exit For
            End If

        Next


    End Sub

    Private Sub CmdDataBindingSource_DataSourceChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDataBindingSource.DataSourceChanged

        Dim obisCode As String = Nothing
        Dim counter As Integer = 0

        For Each row As CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow In Me.DisplaySequencesInMeter.Rows

            ' Numbers rows 0, 1, 2 in table order and rebuilds the CaptureObjectName suffix to
            ' match, e.g. a third row named "X.7" becomes "X.2"; OBIS and Register come from
            ' column 1, and no model id is passed.
            row("ZeroBasedListPosition") = counter
            row("OBIS") = LogicalNamesUtility.GetDisplayObisCode(Me.DisplaySequencesInMeter.Rows(counter).Item(1).ToString, 0, Nothing)
            row("Register") = LogicalNamesUtility.GetDescription(Me.DisplaySequencesInMeter.Rows(counter).Item(1).ToString, 0, 0, Nothing, 0, Nothing)

            row("CaptureObjectName") = Strings.Left(CStr(row("CaptureObjectName")), InStrRev(CStr(row("CaptureObjectName")), ".")) + CStr(counter)
            counter += 1
        Next

    End Sub

    Private Sub CmdDataBindingSource_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles CmdDataBindingSource.ListChanged
        Dim counter As Integer = 0
        Dim zeroBasedListPosition As Integer = 0

        Dim obisCode As String = Nothing

        ' Sorts the table's default view by position, the same order the renumbering loop below
        ' walks.
        Me.DisplaySequencesInMeter.DefaultView.Sort = "ZeroBasedListPosition ASC"
        If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Then
            ' An added row is the last table row and still has the default position; it goes to the end of the list.
            Me.DisplaySequencesInMeter.Rows(Me.DisplaySequencesInMeter.Rows.Count - 1)("ZeroBasedListPosition") = Me.DisplaySequencesInMeter.Rows.Count
        End If
        For Each row As CmdDisplaySequencesDataSet.DisplaySequencesInMeterRow In Me.DisplaySequencesInMeter.Select("", "ZeroBasedListPosition ASC")
            ' ItemChanged is skipped, so the assignments below, which change items, start no
            ' further renumbering pass; adds, deletes and other list changes renumber the whole
            ' list.
            If Not e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then
                If row.RowState = DataRowState.Detached Then ' row deleted
                    counter += 1
                Else
                    ' Positions are handed out in the order of the current positions, as in the
                    ' sorted view.
                    If counter <= Me.DisplaySequencesInMeter.Rows.Count Then
                        ' Gaps are closed: positions 0, 1, 4 become 0, 1, 2, with OBIS, Register
                        ' and the CaptureObjectName suffix rewritten to match.
                        row("ZeroBasedListPosition") = zeroBasedListPosition
                        row("OBIS") = LogicalNamesUtility.GetDisplayObisCode(row.Item(1).ToString, 0, Nothing)
                        row("Register") = LogicalNamesUtility.GetDescription(row.Item(1).ToString, 0, 0, Nothing, 0, Nothing)

                        row("CaptureObjectName") = Strings.Left(CStr(row("CaptureObjectName")), InStrRev(CStr(row("CaptureObjectName")), ".")) + CStr(zeroBasedListPosition)

                        counter += 1
                        zeroBasedListPosition += 1
                    End If
                End If
            End If
        Next
    End Sub
#End Region


    ''' <summary>
    ''' Cancel keeps focus in the box until the value is fixed; with a maximum of 60, "0" breaks the
    ''' minimum rule, "75" breaks the maximum rule and "30" clears the error.
    ''' </summary>
    Private Sub TimeoutPeriodTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TimeoutPeriodTextBox.Validating
        Dim value As Integer

        If Not Integer.TryParse(TimeoutPeriodTextBox.Text, value) Then
            erpAutoScrollNbr.SetError(DirectCast(sender, Control), NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            e.Cancel = True
        ElseIf value < 1 Then
            erpAutoScrollNbr.SetError(DirectCast(sender, Control), NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_RULE_MinValue") + " 1")
            e.Cancel = True
        ElseIf value > Me.TimeoutPeriodMax Then
            erpAutoScrollNbr.SetError(DirectCast(sender, Control), NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_RULE_MaxValue") + " " + CStr(Me.TimeoutPeriodMax))
            e.Cancel = True
        Else
            erpAutoScrollNbr.SetError(DirectCast(sender, Control), Nothing)
        End If
    End Sub

    Private Sub TimeoutPeriodTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeoutPeriodTextBox.Validated
        ' Runs only after Validating passed, so the text holds a value from 1 to TimeoutPeriodMax;
        ' it is stored in the same single TimeoutPeriodTable row that SetDlgData displayed.
        CType(Me.CmdData.TimeoutPeriodTable.Rows(0), CmdDisplaySequencesDataSet.TimeoutPeriodTableRow).TimeoutPeriod = CUShort(TimeoutPeriodTextBox.Text)
    End Sub


#End Region


End Class
