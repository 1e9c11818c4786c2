Option Strict On

Imports System.Globalization
Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows.TimeOfUse

    ''' <summary>
    ''' Grid for one table of a time-of-use calendar.
    ''' </summary>
    Public Class TOUDataGridView
        Inherits DataGridView

        Public Sub New()
            MyBase.New()
            Dock = DockStyle.Fill
            AllowUserToResizeRows = False
            ' Fixed column widths: automatic sizing over all cells fails under Mono while an
            ' editable grid (with its new-row line) is bound before it is shown.
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            SelectionMode = DataGridViewSelectionMode.CellSelect
            RowHeadersWidth = 24
        End Sub
    End Class

    ''' <summary>
    ''' TOU grid of the calendar layout used for the version 2.3 tests.
    ''' </summary>
    Public Class TOUDataGridViewV23Test
        Inherits DataGridView

        Public Sub New()
            MyBase.New()
            Dock = DockStyle.Fill
            AllowUserToResizeRows = False
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            RowHeadersWidth = 24
        End Sub
    End Class

    ''' <summary>
    ''' Shows and edits a time-of-use calendar (<see cref="TOUDataSet"/>): one page per table
    ''' (properties, day tables, seasons, weeks, special days) and the Write and Cancel buttons,
    ''' which close a hosting dialog with OK or Cancel.
    ''' </summary>
    Public Class TOUControl
        Inherits UserControl

        Private ReadOnly m_Tabs As New TabControl()
        Private ReadOnly m_ButtonPanel As New FlowLayoutPanel()
        Private ReadOnly m_InfoLabel As New Label()
        Protected WithEvents cmdWrite As New Button()
        Protected WithEvents cmdCancel As New Button()
        Private ReadOnly m_Grids As New Dictionary(Of String, TOUDataGridView)

        Private m_Data As TOUDataSet = Nothing
        Private m_Calendar As Calendar = New GregorianCalendar()
        Private m_Culture As CultureInfo = CultureInfo.CurrentUICulture
        Private m_NumberOfDayTables As Integer
        Private m_NumberOfControlSignals As Integer
        Private m_ControlSignals As String() = New String() {}
        Private m_NumberOfDayTableItems As Integer
        Private m_NumberOfDayTableItemsOverAll As Integer
        Private m_NumberOfSeasonTableItems As Integer
        Private m_NumberOfSpecialDays As Integer
        Private m_IsReadOnly As Boolean
        Private m_DeviceInfo As IDeviceInformation

        Private Shared ReadOnly s_TableNames As String() = {"TOUProperties", "DayTable", "SeasonTable", "WeekTable", "SpecialDayTable"}

        Public Sub New()
            MyBase.New()
            SuspendLayout()

            m_InfoLabel.Dock = DockStyle.Top
            m_InfoLabel.AutoSize = False
            m_InfoLabel.Height = 20
            m_InfoLabel.TextAlign = ContentAlignment.MiddleLeft

            m_Tabs.Dock = DockStyle.Fill
            For Each lName As String In s_TableNames
                Dim lPage As New TabPage(lName) With {.Name = "tab" & lName}
                Dim lGrid As New TOUDataGridView() With {.Name = "grd" & lName}
                lPage.Controls.Add(lGrid)
                m_Tabs.TabPages.Add(lPage)
                m_Grids.Add(lName, lGrid)
            Next

            cmdWrite.Name = "cmdWrite"
            cmdWrite.Text = "Write"
            cmdWrite.DialogResult = DialogResult.OK
            cmdCancel.Name = "cmdCancel"
            cmdCancel.Text = "Cancel"
            cmdCancel.DialogResult = DialogResult.Cancel
            m_ButtonPanel.Dock = DockStyle.Bottom
            m_ButtonPanel.FlowDirection = FlowDirection.RightToLeft
            m_ButtonPanel.Height = 34
            m_ButtonPanel.Controls.Add(cmdCancel)
            m_ButtonPanel.Controls.Add(cmdWrite)

            Controls.Add(m_Tabs)
            Controls.Add(m_InfoLabel)
            Controls.Add(m_ButtonPanel)
            Size = New Size(640, 420)
            ResumeLayout(False)
        End Sub

        ''' <summary>
        ''' The calendar shown; setting it binds the grids to a copy of it, so that the caller's set
        ''' stays as it was and can be compared with (and refilled from) the edited one.
        ''' </summary>
        Public Property Data As TOUDataSet
            Get
                Return m_Data
            End Get
            Set(ByVal value As TOUDataSet)
                If value IsNot Nothing Then value = CType(value.Copy(), TOUDataSet)
                m_Data = value
                For Each lName As String In s_TableNames
                    Dim lGrid As TOUDataGridView = m_Grids(lName)
                    If value IsNot Nothing AndAlso value.Tables.Contains(lName) Then
                        lGrid.DataSource = value.Tables(lName)
                    Else
                        lGrid.DataSource = Nothing
                    End If
                Next
                ApplyReadOnly()
            End Set
        End Property

        ''' <summary>Shows or hides the Write and Cancel buttons.</summary>
        Public Property WriteCancelButtonVisible As Boolean
            Get
                Return cmdWrite.Visible
            End Get
            Set(ByVal value As Boolean)
                cmdWrite.Visible = value
                cmdCancel.Visible = value
            End Set
        End Property

        ''' <summary>The Write button can no longer be pressed.</summary>
        Public Sub DisableOkButton()
            cmdWrite.Enabled = False
        End Sub

        ''' <summary>
        ''' Reads a calendar file written by <see cref="TOUDataSet.WriteXml(String)"/> into a new
        ''' data set (it does not become <see cref="Data"/>).
        ''' </summary>
        Public Function OpenFile(ByVal aFileName As String) As TOUDataSet
            Dim lData As New TOUDataSet()
            lData.ReadXml(aFileName, XmlReadMode.IgnoreSchema)
            Return lData
        End Function

        ''' <summary>
        ''' Sets the calendar, culture and the device's limits of the calendar, and whether the
        ''' calendar may be edited.
        ''' </summary>
        Public Sub InitializeTOU(ByVal aCalendar As Calendar, ByVal aCulture As CultureInfo,
                                 ByVal aNumberOfDayTables As Integer, ByVal aNumberOfControlSignals As Integer,
                                 ByVal aControlSignalList As String, ByVal aNumberOfDayTableItems As Integer,
                                 ByVal aNumberOfDayTableItemsOverAll As Integer, ByVal aNumberOfSeasonTableItems As Integer,
                                 ByVal aNumberOfSpecialDays As Integer, ByVal aIsAdvantisFirmware As Boolean,
                                 ByVal aReadOnly As Boolean, ByVal aDeviceInfo As IDeviceInformation)
            m_Calendar = If(aCalendar, New GregorianCalendar())
            m_Culture = If(aCulture, CultureInfo.CurrentUICulture)
            m_NumberOfDayTables = aNumberOfDayTables
            m_NumberOfControlSignals = aNumberOfControlSignals
            m_ControlSignals = If(aControlSignalList, String.Empty).Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            m_NumberOfDayTableItems = aNumberOfDayTableItems
            m_NumberOfDayTableItemsOverAll = aNumberOfDayTableItemsOverAll
            m_NumberOfSeasonTableItems = aNumberOfSeasonTableItems
            m_NumberOfSpecialDays = aNumberOfSpecialDays
            m_IsReadOnly = aReadOnly
            m_DeviceInfo = aDeviceInfo

            m_InfoLabel.Text = String.Format(m_Culture, "{0}; day tables: {1}; control signals: {2}",
                                             m_Calendar.GetType().Name, m_NumberOfDayTables,
                                             String.Join(", ", m_ControlSignals.Take(Math.Max(0, m_NumberOfControlSignals))))
            ApplyReadOnly()
        End Sub

        Private Sub ApplyReadOnly()
            For Each lGrid As TOUDataGridView In m_Grids.Values
                lGrid.ReadOnly = m_IsReadOnly
                lGrid.AllowUserToAddRows = Not m_IsReadOnly
                lGrid.AllowUserToDeleteRows = Not m_IsReadOnly
            Next
        End Sub

        Private Sub cmdWrite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdWrite.Click
            CloseParentForm(DialogResult.OK)
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            CloseParentForm(DialogResult.Cancel)
        End Sub

        Private Sub CloseParentForm(ByVal aResult As DialogResult)
            Dim lForm As Form = FindForm()
            If lForm IsNot Nothing AndAlso lForm.Modal Then
                ' Pending cell and row edits go into the data set before the dialog closes.
                For Each lGrid As TOUDataGridView In m_Grids.Values
                    lGrid.EndEdit()
                    If lGrid.DataSource IsNot Nothing Then lGrid.BindingContext(lGrid.DataSource).EndCurrentEdit()
                Next
                lForm.DialogResult = aResult
            End If
        End Sub

    End Class

    ''' <summary>TOU control of calendars with daylight-saving settings.</summary>
    Public Class TOUControlDST
        Inherits TOUControl
    End Class

    ''' <summary>TOU control with daylight-saving settings, version 2.3 test layout.</summary>
    Public Class TOUControlDSTV23Test
        Inherits TOUControl
    End Class

    ''' <summary>
    ''' Window that hosts a <see cref="TOUControl"/>; shown as a child window or as a modal
    ''' dialog ended by the control's Write and Cancel buttons.
    ''' </summary>
    Public Class TOUForm
        Inherits Form

        Private ReadOnly m_TimeOfUseControl As New TOUControl()

        Public Sub New()
            MyBase.New()
            SuspendLayout()
            m_TimeOfUseControl.Name = "TimeOfUseControl"
            m_TimeOfUseControl.Dock = DockStyle.Fill
            Controls.Add(m_TimeOfUseControl)
            ClientSize = New Size(660, 440)
            StartPosition = FormStartPosition.CenterParent
            Text = "Time of use"
            Name = "TOUForm"
            ResumeLayout(False)
        End Sub

        Public ReadOnly Property TimeOfUseControl As TOUControl
            Get
                Return m_TimeOfUseControl
            End Get
        End Property

    End Class

End Namespace
