<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgGsmInstallation
    Inherits dlgBackgroundBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents gbLoggedInCell As GroupBox
    Friend WithEvents gbNeighbourCells As GroupBox
    Friend WithEvents lblCell0 As Label
    Friend WithEvents lblPlmn0 As Label
    Friend WithEvents ProgressBar1 As ColoredProgressBar
    Friend WithEvents ProgressBar2 As ColoredProgressBar
    Friend WithEvents ProgressBar3 As ColoredProgressBar
    Friend WithEvents ProgressBar4 As ColoredProgressBar
    Friend WithEvents ProgressBar5 As ColoredProgressBar
    Friend WithEvents ProgressBar6 As ColoredProgressBar
    Friend WithEvents lblCell6 As Label
    Friend WithEvents lblPlmn6 As Label
    Friend WithEvents lblCell5 As Label
    Friend WithEvents lblPlmn5 As Label
    Friend WithEvents lblCell4 As Label
    Friend WithEvents lblPlmn4 As Label
    Friend WithEvents lblCell3 As Label
    Friend WithEvents lblPlmn3 As Label
    Friend WithEvents lblCell2 As Label
    Friend WithEvents lblPlmn2 As Label
    Friend WithEvents lblCell1 As Label
    Friend WithEvents lblPlmn1 As Label
    Friend WithEvents ProgressBar0 As ColoredProgressBar
    Friend WithEvents lblCell9 As Label
    Friend WithEvents ProgressBar9 As ColoredProgressBar
    Friend WithEvents lblCell8 As Label
    Friend WithEvents ProgressBar8 As ColoredProgressBar
    Friend WithEvents lblPlmn7 As Label
    Friend WithEvents lblCell7 As Label
    Friend WithEvents ProgressBar7 As ColoredProgressBar
    Friend WithEvents ProgressBar10 As ColoredProgressBar
    Friend WithEvents lblCell10 As Label
    Friend WithEvents lblPlmn9 As Label
    Friend WithEvents lblPlmn8 As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents lblPlmn10 As Label
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgGsmInstallation))
        Me.gbLoggedInCell = New System.Windows.Forms.GroupBox()
        Me.lblCell0 = New System.Windows.Forms.Label()
        Me.ProgressBar0 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn0 = New System.Windows.Forms.Label()
        Me.gbNeighbourCells = New System.Windows.Forms.GroupBox()
        Me.lblCell6 = New System.Windows.Forms.Label()
        Me.ProgressBar6 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn6 = New System.Windows.Forms.Label()
        Me.lblCell5 = New System.Windows.Forms.Label()
        Me.ProgressBar5 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn5 = New System.Windows.Forms.Label()
        Me.lblCell4 = New System.Windows.Forms.Label()
        Me.ProgressBar4 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn4 = New System.Windows.Forms.Label()
        Me.lblCell3 = New System.Windows.Forms.Label()
        Me.ProgressBar3 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn3 = New System.Windows.Forms.Label()
        Me.lblCell2 = New System.Windows.Forms.Label()
        Me.ProgressBar2 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn2 = New System.Windows.Forms.Label()
        Me.lblCell1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn1 = New System.Windows.Forms.Label()
        Me.lblCell9 = New System.Windows.Forms.Label()
        Me.ProgressBar9 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn9 = New System.Windows.Forms.Label()
        Me.lblCell8 = New System.Windows.Forms.Label()
        Me.ProgressBar8 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn8 = New System.Windows.Forms.Label()
        Me.lblPlmn7 = New System.Windows.Forms.Label()
        Me.lblCell7 = New System.Windows.Forms.Label()
        Me.ProgressBar7 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.ProgressBar10 = New NORLANIA.dMAP110.Client.Forms.ColoredProgressBar()
        Me.lblPlmn10 = New System.Windows.Forms.Label()
        Me.lblCell10 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.gbLoggedInCell.SuspendLayout()
        Me.gbNeighbourCells.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbLoggedInCell
        '
        Me.gbLoggedInCell.Controls.Add(Me.lblCell0)
        Me.gbLoggedInCell.Controls.Add(Me.ProgressBar0)
        Me.gbLoggedInCell.Controls.Add(Me.lblPlmn0)
        resources.ApplyResources(Me.gbLoggedInCell, "gbLoggedInCell")
        Me.gbLoggedInCell.Name = "gbLoggedInCell"
        Me.gbLoggedInCell.TabStop = False
        '
        'lblCell0
        '
        resources.ApplyResources(Me.lblCell0, "lblCell0")
        Me.lblCell0.Name = "lblCell0"
        '
        'ProgressBar0
        '
        resources.ApplyResources(Me.ProgressBar0, "ProgressBar0")
        Me.ProgressBar0.Maximum = 100
        Me.ProgressBar0.Minimum = 0
        Me.ProgressBar0.Name = "ProgressBar0"
        Me.ProgressBar0.Value = 0
        '
        'lblPlmn0
        '
        resources.ApplyResources(Me.lblPlmn0, "lblPlmn0")
        Me.lblPlmn0.Name = "lblPlmn0"
        '
        'gbNeighbourCells
        '
        Me.gbNeighbourCells.Controls.Add(Me.lblCell6)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar6)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn6)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell5)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar5)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn5)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell4)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar4)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn4)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell3)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar3)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn3)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell2)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar2)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn2)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell1)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar1)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn1)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell9)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar9)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn9)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell8)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar8)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn8)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn7)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell7)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar7)
        Me.gbNeighbourCells.Controls.Add(Me.ProgressBar10)
        Me.gbNeighbourCells.Controls.Add(Me.lblPlmn10)
        Me.gbNeighbourCells.Controls.Add(Me.lblCell10)
        resources.ApplyResources(Me.gbNeighbourCells, "gbNeighbourCells")
        Me.gbNeighbourCells.Name = "gbNeighbourCells"
        Me.gbNeighbourCells.TabStop = False
        '
        'lblCell6
        '
        resources.ApplyResources(Me.lblCell6, "lblCell6")
        Me.lblCell6.Name = "lblCell6"
        '
        'ProgressBar6
        '
        resources.ApplyResources(Me.ProgressBar6, "ProgressBar6")
        Me.ProgressBar6.Maximum = 100
        Me.ProgressBar6.Minimum = 0
        Me.ProgressBar6.Name = "ProgressBar6"
        Me.ProgressBar6.Value = 0
        '
        'lblPlmn6
        '
        resources.ApplyResources(Me.lblPlmn6, "lblPlmn6")
        Me.lblPlmn6.Name = "lblPlmn6"
        '
        'lblCell5
        '
        resources.ApplyResources(Me.lblCell5, "lblCell5")
        Me.lblCell5.Name = "lblCell5"
        '
        'ProgressBar5
        '
        resources.ApplyResources(Me.ProgressBar5, "ProgressBar5")
        Me.ProgressBar5.Maximum = 100
        Me.ProgressBar5.Minimum = 0
        Me.ProgressBar5.Name = "ProgressBar5"
        Me.ProgressBar5.Value = 0
        '
        'lblPlmn5
        '
        resources.ApplyResources(Me.lblPlmn5, "lblPlmn5")
        Me.lblPlmn5.Name = "lblPlmn5"
        '
        'lblCell4
        '
        resources.ApplyResources(Me.lblCell4, "lblCell4")
        Me.lblCell4.Name = "lblCell4"
        '
        'ProgressBar4
        '
        resources.ApplyResources(Me.ProgressBar4, "ProgressBar4")
        Me.ProgressBar4.Maximum = 100
        Me.ProgressBar4.Minimum = 0
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Value = 0
        '
        'lblPlmn4
        '
        resources.ApplyResources(Me.lblPlmn4, "lblPlmn4")
        Me.lblPlmn4.Name = "lblPlmn4"
        '
        'lblCell3
        '
        resources.ApplyResources(Me.lblCell3, "lblCell3")
        Me.lblCell3.Name = "lblCell3"
        '
        'ProgressBar3
        '
        resources.ApplyResources(Me.ProgressBar3, "ProgressBar3")
        Me.ProgressBar3.Maximum = 100
        Me.ProgressBar3.Minimum = 0
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Value = 0
        '
        'lblPlmn3
        '
        resources.ApplyResources(Me.lblPlmn3, "lblPlmn3")
        Me.lblPlmn3.Name = "lblPlmn3"
        '
        'lblCell2
        '
        resources.ApplyResources(Me.lblCell2, "lblCell2")
        Me.lblCell2.Name = "lblCell2"
        '
        'ProgressBar2
        '
        resources.ApplyResources(Me.ProgressBar2, "ProgressBar2")
        Me.ProgressBar2.Maximum = 100
        Me.ProgressBar2.Minimum = 0
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Value = 0
        '
        'lblPlmn2
        '
        resources.ApplyResources(Me.lblPlmn2, "lblPlmn2")
        Me.lblPlmn2.Name = "lblPlmn2"
        '
        'lblCell1
        '
        resources.ApplyResources(Me.lblCell1, "lblCell1")
        Me.lblCell1.Name = "lblCell1"
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Maximum = 100
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Value = 0
        '
        'lblPlmn1
        '
        resources.ApplyResources(Me.lblPlmn1, "lblPlmn1")
        Me.lblPlmn1.Name = "lblPlmn1"
        '
        'lblCell9
        '
        resources.ApplyResources(Me.lblCell9, "lblCell9")
        Me.lblCell9.Name = "lblCell9"
        '
        'ProgressBar9
        '
        resources.ApplyResources(Me.ProgressBar9, "ProgressBar9")
        Me.ProgressBar9.Maximum = 100
        Me.ProgressBar9.Minimum = 0
        Me.ProgressBar9.Name = "ProgressBar9"
        Me.ProgressBar9.Value = 0
        '
        'lblPlmn9
        '
        resources.ApplyResources(Me.lblPlmn9, "lblPlmn9")
        Me.lblPlmn9.Name = "lblPlmn9"
        '
        'lblCell8
        '
        resources.ApplyResources(Me.lblCell8, "lblCell8")
        Me.lblCell8.Name = "lblCell8"
        '
        'ProgressBar8
        '
        resources.ApplyResources(Me.ProgressBar8, "ProgressBar8")
        Me.ProgressBar8.Maximum = 100
        Me.ProgressBar8.Minimum = 0
        Me.ProgressBar8.Name = "ProgressBar8"
        Me.ProgressBar8.Value = 0
        '
        'lblPlmn8
        '
        resources.ApplyResources(Me.lblPlmn8, "lblPlmn8")
        Me.lblPlmn8.Name = "lblPlmn8"
        '
        'lblPlmn7
        '
        resources.ApplyResources(Me.lblPlmn7, "lblPlmn7")
        Me.lblPlmn7.Name = "lblPlmn7"
        '
        'lblCell7
        '
        resources.ApplyResources(Me.lblCell7, "lblCell7")
        Me.lblCell7.Name = "lblCell7"
        '
        'ProgressBar7
        '
        resources.ApplyResources(Me.ProgressBar7, "ProgressBar7")
        Me.ProgressBar7.Maximum = 100
        Me.ProgressBar7.Minimum = 0
        Me.ProgressBar7.Name = "ProgressBar7"
        Me.ProgressBar7.Value = 0
        '
        'ProgressBar10
        '
        resources.ApplyResources(Me.ProgressBar10, "ProgressBar10")
        Me.ProgressBar10.Maximum = 100
        Me.ProgressBar10.Minimum = 0
        Me.ProgressBar10.Name = "ProgressBar10"
        Me.ProgressBar10.Value = 0
        '
        'lblPlmn10
        '
        resources.ApplyResources(Me.lblPlmn10, "lblPlmn10")
        Me.lblPlmn10.Name = "lblPlmn10"
        '
        'lblCell10
        '
        resources.ApplyResources(Me.lblCell10, "lblCell10")
        Me.lblCell10.Name = "lblCell10"
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel7.Controls.Add(Me.gbLoggedInCell)
        Me.Panel7.Controls.Add(Me.gbNeighbourCells)
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.Name = "Panel7"
        '
        'dlgGsmInstallation
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel7)
        Me.Name = "dlgGsmInstallation"
        Me.ShowIcon = False
        Me.Controls.SetChildIndex(Me.Panel7, 0)
        Me.gbLoggedInCell.ResumeLayout(False)
        Me.gbNeighbourCells.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
