' A WinForms user control that shows one row of sixteen toggle cells (E1–E6, P1–P6, K1–K3, Spec)
' from the EMERGENCY_SETTINGS table of a TOUData set, where a click flips a cell between "x" and a
' blank. The dataSource setter makes sure one row exists and binds the grid to the table's default
' view, so clicks edit the table directly. writeXML packs the first numOfControlSignals cells of
' row 0 into an integer bitmask, and readXML unpacks such a mask into a new row.
' numOfControlSignals only hides columns once a TOUData is bound, so dataSource must be set first.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports NORLANIA.MAP.Common

Public Class EmergencySettingsCtrl
    Inherits System.Windows.Forms.UserControl

#Region " Private members "
    ''' <summary>
    ''' Column labels handed to DayTablesCtrl.s_setSignalColumns when ShowSignals is assigned.
    ''' </summary>
    Private m_ShowSignals() As String
    Private m_TOUData As TOUData

    ''' <summary>
    ''' The bound table and its default view; the view is the grid's data source, so edits made
    ''' through it land in the table at once.
    ''' </summary>
    Private m_EmergancySettingsData As DataTable
    Private m_EmergancySettingsDV As DataView
    ''' <summary>
    ''' Stays False until myInitialize finishes, then guards the MouseDown handler against reentry
    ''' while it edits a cell.
    ''' </summary>
    Private HandlerInvokationAllowed As Boolean
    ''' <summary>
    ''' Reentry guard, because setting CurrentCell inside the CurrentCellChanged handler raises that
    ''' event again.
    ''' </summary>
    Private m_InCurrentCellChanged As Boolean

    Private Const MAX_NUM_OF_CONTROL_SIGNALS As Integer = 16
    ''' <summary>
    ''' Count of leading columns treated as live signals, 16 by default; columns at or past it are
    ''' hidden and blanked by the numOfControlSignals setter and skipped by writeXML.
    ''' </summary>
    Private m_NumOfControlSignals As Integer = MAX_NUM_OF_CONTROL_SIGNALS

#End Region

#Region " Component Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        myInitialize()
    End Sub

#End Region

#Region " ShowSignals "
    Public WriteOnly Property ShowSignals() As String()
        Set(ByVal Value As String())
            m_ShowSignals = Value
            DayTablesCtrl.s_setSignalColumns(m_ShowSignals, EmergencySettingsDG, 0)
        End Set
    End Property

#End Region

#Region " myInitialize() "
    Private Sub myInitialize()
        Dim mytabSt As New DataGridTableStyle

        ' The style applies only while the grid is bound to a table named EMERGENCY_SETTINGS, and
        ' styles are added in table column order because the numOfControlSignals setter indexes
        ' GridColumnStyles by table column index.
        mytabSt.MappingName = "EMERGENCY_SETTINGS"
        EmergencySettingsDG.AllowSorting = False
        mytabSt.BackColor = Color.LightBlue
        Dim mycolSt1 As New DataGridTextBoxBoolColumn
        mycolSt1.MappingName = "E1"
        mycolSt1.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt1)
        Dim mycolSt2 As New DataGridTextBoxBoolColumn
        mycolSt2.MappingName = "E2"
        mycolSt2.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt2)
        Dim mycolSt3 As New DataGridTextBoxBoolColumn
        mycolSt3.MappingName = "E3"
        mycolSt3.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt3)
        Dim mycolSt4 As New DataGridTextBoxBoolColumn
        mycolSt4.MappingName = "E4"
        mycolSt4.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt4)
        Dim mycolSt5 As New DataGridTextBoxBoolColumn
        mycolSt5.MappingName = "E5"
        mycolSt5.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt5)
        Dim mycolSt6 As New DataGridTextBoxBoolColumn
        mycolSt6.MappingName = "E6"
        mycolSt6.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt6)
        '
        Dim mycolSt7 As New DataGridTextBoxBoolColumn
        mycolSt7.MappingName = "P1"
        mycolSt7.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt7)
        Dim mycolSt8 As New DataGridTextBoxBoolColumn
        mycolSt8.MappingName = "P2"
        mycolSt8.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt8)
        Dim mycolSt9 As New DataGridTextBoxBoolColumn
        mycolSt9.MappingName = "P3"
        mycolSt9.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt9)
        Dim mycolSt10 As New DataGridTextBoxBoolColumn
        mycolSt10.MappingName = "P4"
        mycolSt10.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt10)
        Dim mycolSt11 As New DataGridTextBoxBoolColumn
        mycolSt11.MappingName = "P5"
        mycolSt11.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt11)
        Dim mycolSt12 As New DataGridTextBoxBoolColumn
        mycolSt12.MappingName = "P6"
        mycolSt12.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt12)
        '
        Dim mycolSt13 As New DataGridTextBoxBoolColumn
        mycolSt13.MappingName = "K1"
        mycolSt13.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt13)
        Dim mycolSt14 As New DataGridTextBoxBoolColumn
        mycolSt14.MappingName = "K2"
        mycolSt14.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt14)
        Dim mycolSt15 As New DataGridTextBoxBoolColumn
        mycolSt15.MappingName = "K3"
        mycolSt15.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt15)
        Dim mycolSt16 As New DataGridTextBoxBoolColumn
        mycolSt16.MappingName = "Spec"
        mycolSt16.Alignment = HorizontalAlignment.Center
        mytabSt.GridColumnStyles.Add(mycolSt16)
        '
        EmergencySettingsDG.TableStyles.Add(mytabSt)

        ' Click toggling becomes possible only once all column styles are in place.
        HandlerInvokationAllowed = True
    End Sub
#End Region

#Region " hasErrors() "
    ''' <summary>
    ''' Reports HasErrors of the table behind the grid; the cast relies on DataSource being a
    ''' DataView, which the dataSource setter provides, and an unbound grid yields False.
    ''' </summary>
    Public Function hasErrors() As Boolean
        If Not (EmergencySettingsDG.DataSource Is Nothing) Then
            hasErrors = CType(EmergencySettingsDG.DataSource, DataView).Table.HasErrors
        Else
            hasErrors = False
        End If
    End Function
#End Region

#Region " Properties "

    Public Property numOfControlSignals() As Integer

        Get
            Return m_NumOfControlSignals
        End Get

        Set(ByVal Value As Integer)

            ' Hides columns by walking from the last column index down to the new count. With 16
            ' columns and Value 12, indices 15, 14, 13 and 12 (Spec, K3, K2, K1) lose their
            ' mapping and are blanked in row 0. A Value at or above the column count changes
            ' nothing.
            m_NumOfControlSignals = Value

            If Not IsNothing(m_TOUData) Then

                For i As Integer = (m_TOUData.EMERGENCY_SETTINGS.Columns.Count - 1) To m_NumOfControlSignals Step -1
                    EmergencySettingsDG.TableStyles(0).GridColumnStyles(i).MappingName = ""
                Next

                For i As Integer = (m_TOUData.EMERGENCY_SETTINGS.Columns.Count - 1) To m_NumOfControlSignals Step -1
                    ' Needs row 0 to exist, which the dataSource setter guarantees.
                    m_TOUData.EMERGENCY_SETTINGS.Rows(0).Item(i) = " "
                Next
            End If
        End Set

    End Property

    Public Property dataSource() As TOUData

        Get
            Return m_TOUData
        End Get

        Set(ByVal Value As TOUData)

            Try

                ' A Nothing value is ignored and any earlier binding stays in place.
                If Not IsNothing(Value) Then

                    m_TOUData = Value

                    m_EmergancySettingsData = m_TOUData.EMERGENCY_SETTINGS
                    m_EmergancySettingsDV = m_EmergancySettingsData.DefaultView

                    ' With no adding or deleting through the grid, the table keeps the single row
                    ' that writeXML and numOfControlSignals read as Rows(0).
                    m_EmergancySettingsDV.AllowNew = False
                    m_EmergancySettingsDV.AllowDelete = False

                    ' An empty table gets one row whose active signal cells are blank.
                    If m_EmergancySettingsData.Rows.Count = 0 Then
                        Dim myRow As DataRow = m_EmergancySettingsData.NewRow()
                        For i As Integer = 0 To m_NumOfControlSignals - 1
                            myRow.Item(i) = " "
                        Next
                        m_EmergancySettingsData.Rows.Add(myRow)
                    End If

                    ' Blank defaults mean rows created later start with " " rather than DBNull in
                    ' the active columns.
                    For i As Integer = 0 To m_NumOfControlSignals - 1
                        m_EmergancySettingsData.Columns(i).DefaultValue = " "
                    Next

                    EmergencySettingsDG.DataSource = m_EmergancySettingsDV

                End If

            Catch ex As Exception
                ' Errors are logged and swallowed, so the control can be left partly bound.
                Trace.WriteLine("Exception in EmergencySettingsCtrl.dataSource()")
                Trace.WriteLine(ex.Message)
            End Try

        End Set

    End Property

#End Region

#Region " EmergencySettingsDG_MouseDown "
    ''' <summary>
    ''' Toggles the clicked cell: DBNull, " " or "" becomes "x", and any other value becomes " ".
    ''' Only cell hits inside existing rows count. Because it reads m_EmergancySettingsData, a click
    ''' before dataSource is set throws and is only logged.
    ''' </summary>
    Private Sub EmergencySettingsDG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EmergencySettingsDG.MouseDown

        Dim mygrid As DataGrid = CType(sender, DataGrid)
        Dim myhthi As DataGrid.HitTestInfo = mygrid.HitTest(e.X, e.Y)
        Dim ihtRow As Integer = myhthi.Row
        Dim ihtCol As Integer = myhthi.Column

        Try

            If HandlerInvokationAllowed Then
                HandlerInvokationAllowed = False
                If ihtCol > -1 And ihtRow > -1 And ihtRow < m_EmergancySettingsData.Rows.Count Then
                    Select Case myhthi.Type
                        Case DataGrid.HitTestType.Cell
                            Dim inp As Object = m_EmergancySettingsDV(ihtRow).Item(ihtCol)

                            If inp Is DBNull.Value Then
                                m_EmergancySettingsDV(ihtRow).Item(ihtCol) = "x"
                            Else
                                ' CompareTo is called late-bound on an Object, so a non-string
                                ' cell value can throw here and land in the Catch.
                                If inp.CompareTo(" ") = 0 Or inp.CompareTo("") = 0 Then
                                    m_EmergancySettingsDV(ihtRow).Item(ihtCol) = "x"
                                Else
                                    m_EmergancySettingsDV(ihtRow).Item(ihtCol) = " "
                                End If
                            End If

                            ' Repaints so the new mark shows at once.
                            EmergencySettingsDG.Refresh()
                    End Select
                End If

                HandlerInvokationAllowed = True
            End If

        Catch ex As Exception
            ' Reopens the gate so one failed click does not block every later click.
            HandlerInvokationAllowed = True
            Trace.WriteLine("Exception in DayTablesCtrl.DayTableDG_MouseDown()")
            Trace.WriteLine(ex.Message)
        End Try

    End Sub

#End Region

#Region " writeXML() "
    ''' <summary>
    ''' Sets bit i when cell i of row 0 holds exactly "x". For example, "x" in cells 0 and 3 gives 1
    ''' + 8 = 9, written as the element text "9". Cells past numOfControlSignals are ignored, and
    ''' errors are logged and swallowed.
    ''' </summary>
    Public Sub writeXML(ByRef tw As Xml.XmlTextWriter)

        Try
            With tw
                .WriteStartElement("EMERGENCY_SCRIPT")
                Dim mystring As Integer = 0
                For i As Integer = 0 To m_NumOfControlSignals - 1
                    If m_EmergancySettingsData.Rows(0).Item(i) IsNot DBNull.Value Then
                        If CStr(m_EmergancySettingsData.Rows(0).Item(i)) = "x" Then
                            ' 2 ^ i is a Double, and the sum is converted back to Integer on
                            ' assignment.
                            mystring = mystring + 2 ^ i
                        End If
                    End If
                Next
                .WriteString(CStr(mystring))
                .WriteEndElement()
            End With
        Catch ex As Exception
            Trace.WriteLine("Exception in EmergencySettingsCtrl.writeXML()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the table from the text of the first EMERGENCY_SCRIPT element anywhere in the
    ''' document. For example, 9 sets cells 0 and 3 to "x" and the other 14 to " ". All 16 cells are
    ''' filled whatever numOfControlSignals is. Unlike the other methods, errors are rethrown after
    ''' logging.
    ''' </summary>
    Public Sub readXML(ByVal xmlDoc As Xml.XmlDocument)
        Try
            With m_TOUData
                ' Clearing happens before parsing, so unparsable text leaves the table with no
                ' rows.
                .EMERGENCY_SETTINGS.Clear()
                Dim mystring As Integer = CInt(xmlDoc.SelectSingleNode("//EMERGENCY_SCRIPT").InnerText)
                Dim c As TOUData.EMERGENCY_SETTINGSRow = CType(.EMERGENCY_SETTINGS.NewRow(), TOUData.EMERGENCY_SETTINGSRow)
                Dim i As Integer = 0
                Do
                    ' A nonzero result of the And marks bit i as set.
                    If CInt(2 ^ i) And mystring Then
                        c.Item(i) = "x"
                    Else
                        c.Item(i) = " "
                    End If
                    i += 1
                Loop While i <= 15
                m_TOUData.EMERGENCY_SETTINGS.AddEMERGENCY_SETTINGSRow(c)

            End With
        Catch ex As Exception
            Trace.WriteLine("Exception in EmergencySettingsCtrl.readXML()")
            Trace.WriteLine(ex.Message)
            Throw
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Each time the current cell changes, focus moves one column to the right; the flag stops the
    ''' handler from reacting to its own CurrentCell assignment.
    ''' </summary>
    Private Sub EmergencySettingsDG_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmergencySettingsDG.CurrentCellChanged
        If m_InCurrentCellChanged Then Return
        m_InCurrentCellChanged = True
        Try
            EmergencySettingsDG.CurrentCell = New DataGridCell(EmergencySettingsDG.CurrentCell.RowNumber, EmergencySettingsDG.CurrentCell.ColumnNumber + 1)
        Finally
            m_InCurrentCellChanged = False
        End Try
    End Sub
End Class
