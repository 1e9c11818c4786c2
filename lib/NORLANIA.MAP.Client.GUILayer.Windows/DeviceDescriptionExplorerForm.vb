Namespace NORLANIA.MAP.Client.GUILayer.Windows.DeviceModel

    ''' <summary>
    ''' Browses a device description: its tables on the left, the rows of the chosen table on the
    ''' right. With TransmissionCommandsAllowed the user may ask for the description again in
    ''' another variant; the dialog then closes with Retry and DialogCommand names the variant.
    ''' Close ends with Cancel.
    ''' </summary>
    Public Class DeviceDescriptionExplorerForm
        Inherits Form

        ''' <summary>The variant of the device description the user asked for.</summary>
        Public Enum DialogCommands
            ''' <summary>
            ''' None is also what DialogCommand reports whenever the dialog closed any way other
            ''' than through CloseWith, because OnShown resets it on every showing.
            ''' </summary>
            None
            Sl2Sign
            NoSecret
            NoSecretSl2Sign
        End Enum

        ''' <summary>
        ''' Declared WithEvents so that tvwTables_AfterSelect is attached. Each child node's Tag
        ''' holds its DataTable, while the root node has no Tag.
        ''' </summary>
        Private WithEvents tvwTables As TreeView
        Private ReadOnly grdRows As DataGridView
        Private ReadOnly lblInfo As Label
        Private ReadOnly pnlCommands As FlowLayoutPanel
        Private WithEvents cmdSl2Sign As Button
        Private WithEvents cmdNoSecret As Button
        Private WithEvents cmdNoSecretSl2Sign As Button
        ''' <summary>
        ''' cmdClose is both the CancelButton and a button whose DialogResult is Cancel, so Esc or a
        ''' click closes the dialog with Cancel and DialogCommand stays None.
        ''' </summary>
        Private ReadOnly cmdClose As Button

        Private m_DataSource As DataSet = Nothing
        ''' <summary>
        ''' Kept apart from the grid because tvwTables_AfterSelect applies it again each time the
        ''' grid is bound to another table.
        ''' </summary>
        Private m_DataReadOnly As Boolean = True
        Private m_DialogCommand As DialogCommands = DialogCommands.None

        Public Sub New()
            MyBase.New()
            Text = "Device description"
            Name = "DeviceDescriptionExplorerForm"
            tvwTables = New TreeView() With {.Dock = DockStyle.Left, .Width = 220, .HideSelection = False}
            grdRows = New DataGridView() With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .ReadOnly = True}
            lblInfo = New Label() With {.Dock = DockStyle.Top, .Height = 20, .TextAlign = ContentAlignment.MiddleLeft}
            pnlCommands = New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 35, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(4)}
            cmdClose = New Button() With {.Text = "Close", .DialogResult = DialogResult.Cancel, .AutoSize = True}
            cmdNoSecretSl2Sign = New Button() With {.Text = "No secret, SL2 signed", .AutoSize = True}
            cmdNoSecret = New Button() With {.Text = "No secret", .AutoSize = True}
            cmdSl2Sign = New Button() With {.Text = "SL2 signed", .AutoSize = True}
            pnlCommands.Controls.AddRange(New Control() {cmdClose, cmdNoSecretSl2Sign, cmdNoSecret, cmdSl2Sign})

            Dim pnlRows As New Panel() With {.Dock = DockStyle.Fill}
            pnlRows.Controls.Add(grdRows)
            pnlRows.Controls.Add(lblInfo)
            ' Docking is laid out from the last added control backwards. pnlCommands therefore
            ' takes the full-width bottom strip first, then tvwTables the left side, then the
            ' splitter beside it, and pnlRows fills the rest. Inside pnlRows, lblInfo docks at the
            ' top before grdRows fills the remainder.
            Controls.Add(pnlRows)
            Controls.Add(New Splitter() With {.Dock = DockStyle.Left})
            Controls.Add(tvwTables)
            Controls.Add(pnlCommands)

            CancelButton = cmdClose
            ClientSize = New Size(760, 480)
            StartPosition = FormStartPosition.CenterParent
            ' Hides the three variant buttons until a caller enables them. They are always set
            ' together, so the getter reads only cmdSl2Sign.
            TransmissionCommandsAllowed = False
        End Sub

#Region "Properties"

        ''' <summary>The device description shown (a DataSet, as the command holds it); Nothing unbinds.</summary>
        Public Property DataSource As Object
            Get
                Return m_DataSource
            End Get
            Set(value As Object)
                ' Any value that is not a DataSet becomes Nothing, so the tree and grid are
                ' emptied rather than failing.
                m_DataSource = TryCast(value, DataSet)
                FillTables()
            End Set
        End Property

        ''' <summary>True: the rows cannot be changed.</summary>
        Public Property DataReadOnly As Boolean
            Get
                Return m_DataReadOnly
            End Get
            Set(value As Boolean)
                m_DataReadOnly = value
                grdRows.ReadOnly = value
            End Set
        End Property

        ''' <summary>True: the buttons that read the description again in another variant are shown.</summary>
        Public Property TransmissionCommandsAllowed As Boolean
            Get
                Return cmdSl2Sign.Visible
            End Get
            Set(value As Boolean)
                cmdSl2Sign.Visible = value
                cmdNoSecret.Visible = value
                cmdNoSecretSl2Sign.Visible = value
            End Set
        End Property

        ''' <summary>The variant chosen when the dialog closed with Retry; None otherwise.</summary>
        Public ReadOnly Property DialogCommand As DialogCommands
            Get
                Return m_DialogCommand
            End Get
        End Property

#End Region

#Region "Behaviour"

        Protected Overrides Sub OnShown(e As EventArgs)
            ' Resetting here keeps a reused form from reporting the variant chosen at an earlier
            ' showing.
            m_DialogCommand = DialogCommands.None
            MyBase.OnShown(e)
        End Sub

        Private Sub FillTables()
            ' The selection is remembered by table name. If a reloaded description still has a
            ' table "Objects" that was selected before, that table is selected again.
            Dim lSelected As String = If(tvwTables.SelectedNode Is Nothing, Nothing, tvwTables.SelectedNode.Text)
            tvwTables.BeginUpdate()
            Try
                tvwTables.Nodes.Clear()
                grdRows.DataSource = Nothing
                lblInfo.Text = String.Empty
                If m_DataSource Is Nothing Then
                    ' This Return still passes through Finally, so EndUpdate balances the
                    ' BeginUpdate above.
                    Return
                End If
                ' The root is named after the DataSet, or "DataSet" when that name is empty.
                ' Selecting the root shows an empty grid because the root has no Tag.
                Dim lRoot As TreeNode = tvwTables.Nodes.Add(If(String.IsNullOrEmpty(m_DataSource.DataSetName), "DataSet", m_DataSource.DataSetName))
                For Each lTable As DataTable In m_DataSource.Tables
                    Dim lNode As TreeNode = lRoot.Nodes.Add(lTable.TableName)
                    lNode.Tag = lTable
                    If lTable.TableName = lSelected Then
                        ' Setting SelectedNode raises AfterSelect, which binds the grid to this
                        ' table.
                        tvwTables.SelectedNode = lNode
                    End If
                Next
                lRoot.Expand()
            Finally
                tvwTables.EndUpdate()
            End Try
            If tvwTables.SelectedNode Is Nothing AndAlso tvwTables.Nodes.Count > 0 Then
                ' Only child nodes are searched, and each of them carries a DataTable Tag, so the
                ' CType holds. With tables A (0 rows) and B (5 rows), B is selected; when every
                ' table is empty, the root is selected.
                Dim lFirstFilled = tvwTables.Nodes(0).Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) CType(n.Tag, DataTable).Rows.Count > 0)
                tvwTables.SelectedNode = If(lFirstFilled, tvwTables.Nodes(0))
            End If
        End Sub

        Private Sub tvwTables_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvwTables.AfterSelect
            ' The root node yields Nothing here, which unbinds the grid and blanks the label.
            Dim lTable As DataTable = If(e.Node Is Nothing, Nothing, TryCast(e.Node.Tag, DataTable))
            grdRows.DataSource = lTable
            grdRows.ReadOnly = m_DataReadOnly
            ' For example, "Objects: 12 rows".
            lblInfo.Text = If(lTable Is Nothing, String.Empty, String.Format("{0}: {1} rows", lTable.TableName, lTable.Rows.Count))
        End Sub

        Private Sub CloseWith(ByVal aCommand As DialogCommands)
            m_DialogCommand = aCommand
            ' Setting DialogResult on a modal form closes it. Retry tells the caller to read the
            ' description again in the variant stored just before.
            DialogResult = DialogResult.Retry
        End Sub

        Private Sub cmdSl2Sign_Click(sender As Object, e As EventArgs) Handles cmdSl2Sign.Click
            CloseWith(DialogCommands.Sl2Sign)
        End Sub

        Private Sub cmdNoSecret_Click(sender As Object, e As EventArgs) Handles cmdNoSecret.Click
            CloseWith(DialogCommands.NoSecret)
        End Sub

        Private Sub cmdNoSecretSl2Sign_Click(sender As Object, e As EventArgs) Handles cmdNoSecretSl2Sign.Click
            CloseWith(DialogCommands.NoSecretSl2Sign)
        End Sub

#End Region

    End Class

End Namespace
