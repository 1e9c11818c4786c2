<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NetworkCtrl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NetworkCtrl))
        Me.GroupBoxVoltage = New System.Windows.Forms.GroupBox()
        Me.TextBoxVoltage = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelTxtVoltageRatio = New System.Windows.Forms.Label()
        Me.LabelVoltageRatio = New System.Windows.Forms.Label()
        Me.LabelSecondaryVoltage = New System.Windows.Forms.Label()
        Me.LabelTxtVoltage2 = New System.Windows.Forms.Label()
        Me.LabelVoltageUnit2 = New System.Windows.Forms.Label()
        Me.LabelU2 = New System.Windows.Forms.Label()
        Me.LabelLineV2 = New System.Windows.Forms.Label()
        Me.LabelVoltageUnit1 = New System.Windows.Forms.Label()
        Me.LabelU1 = New System.Windows.Forms.Label()
        Me.LabelLineV1 = New System.Windows.Forms.Label()
        Me.LabelVoltageRange = New System.Windows.Forms.Label()
        Me.PictureBoxTrafoVoltage = New System.Windows.Forms.PictureBox()
        Me.GroupBoxCurrent = New System.Windows.Forms.GroupBox()
        Me.LabelTxtCurrentRatio = New System.Windows.Forms.Label()
        Me.LabelCurrentRatio = New System.Windows.Forms.Label()
        Me.LabelSecondaryCurrent = New System.Windows.Forms.Label()
        Me.LabelTxtCurrent2 = New System.Windows.Forms.Label()
        Me.LabelCurrentUnit2 = New System.Windows.Forms.Label()
        Me.LabelI2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LabelI1 = New System.Windows.Forms.Label()
        Me.TextBoxCurrent = New System.Windows.Forms.TextBox()
        Me.LabelCurrentRange = New System.Windows.Forms.Label()
        Me.PictureBoxTrafoCurrent = New System.Windows.Forms.PictureBox()
        Me.GroupBoxPower = New System.Windows.Forms.GroupBox()
        Me.LabelR2Txt = New System.Windows.Forms.Label()
        Me.LabelR2 = New System.Windows.Forms.Label()
        Me.LabelR1Txt = New System.Windows.Forms.Label()
        Me.LabelPnTxt = New System.Windows.Forms.Label()
        Me.LabelPmaxTxt = New System.Windows.Forms.Label()
        Me.LabelR1 = New System.Windows.Forms.Label()
        Me.LabelPn = New System.Windows.Forms.Label()
        Me.LabelPmax = New System.Windows.Forms.Label()
        Me.LabelSecondaryPower = New System.Windows.Forms.Label()
        Me.PictureBoxPower = New System.Windows.Forms.PictureBox()
        Me.ErrorProviderNetwork = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBoxVoltage.SuspendLayout
        CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PictureBoxTrafoVoltage,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBoxCurrent.SuspendLayout
        CType(Me.PictureBoxTrafoCurrent,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBoxPower.SuspendLayout
        CType(Me.PictureBoxPower,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.ErrorProviderNetwork,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'GroupBoxVoltage
        '
        Me.GroupBoxVoltage.Controls.Add(Me.TextBoxVoltage)
        Me.GroupBoxVoltage.Controls.Add(Me.PictureBox2)
        Me.GroupBoxVoltage.Controls.Add(Me.PictureBox1)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelTxtVoltageRatio)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelVoltageRatio)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelSecondaryVoltage)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelTxtVoltage2)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelVoltageUnit2)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelU2)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelLineV2)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelVoltageUnit1)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelU1)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelLineV1)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelVoltageRange)
        Me.GroupBoxVoltage.Controls.Add(Me.PictureBoxTrafoVoltage)
        resources.ApplyResources(Me.GroupBoxVoltage, "GroupBoxVoltage")
        Me.GroupBoxVoltage.Name = "GroupBoxVoltage"
        Me.GroupBoxVoltage.TabStop = false
        '
        'TextBoxVoltage
        '
        Me.ErrorProviderNetwork.SetIconAlignment(Me.TextBoxVoltage, CType(resources.GetObject("TextBoxVoltage.IconAlignment"),System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TextBoxVoltage, "TextBoxVoltage")
        Me.TextBoxVoltage.Name = "TextBoxVoltage"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = false
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = false
        '
        'LabelTxtVoltageRatio
        '
        resources.ApplyResources(Me.LabelTxtVoltageRatio, "LabelTxtVoltageRatio")
        Me.LabelTxtVoltageRatio.Name = "LabelTxtVoltageRatio"
        '
        'LabelVoltageRatio
        '
        resources.ApplyResources(Me.LabelVoltageRatio, "LabelVoltageRatio")
        Me.LabelVoltageRatio.Name = "LabelVoltageRatio"
        '
        'LabelSecondaryVoltage
        '
        resources.ApplyResources(Me.LabelSecondaryVoltage, "LabelSecondaryVoltage")
        Me.LabelSecondaryVoltage.Name = "LabelSecondaryVoltage"
        '
        'LabelTxtVoltage2
        '
        resources.ApplyResources(Me.LabelTxtVoltage2, "LabelTxtVoltage2")
        Me.LabelTxtVoltage2.Name = "LabelTxtVoltage2"
        '
        'LabelVoltageUnit2
        '
        resources.ApplyResources(Me.LabelVoltageUnit2, "LabelVoltageUnit2")
        Me.LabelVoltageUnit2.Name = "LabelVoltageUnit2"
        '
        'LabelU2
        '
        resources.ApplyResources(Me.LabelU2, "LabelU2")
        Me.LabelU2.Name = "LabelU2"
        '
        'LabelLineV2
        '
        resources.ApplyResources(Me.LabelLineV2, "LabelLineV2")
        Me.LabelLineV2.Name = "LabelLineV2"
        '
        'LabelVoltageUnit1
        '
        resources.ApplyResources(Me.LabelVoltageUnit1, "LabelVoltageUnit1")
        Me.LabelVoltageUnit1.Name = "LabelVoltageUnit1"
        '
        'LabelU1
        '
        resources.ApplyResources(Me.LabelU1, "LabelU1")
        Me.LabelU1.Name = "LabelU1"
        '
        'LabelLineV1
        '
        resources.ApplyResources(Me.LabelLineV1, "LabelLineV1")
        Me.LabelLineV1.Name = "LabelLineV1"
        '
        'LabelVoltageRange
        '
        resources.ApplyResources(Me.LabelVoltageRange, "LabelVoltageRange")
        Me.LabelVoltageRange.Name = "LabelVoltageRange"
        '
        'PictureBoxTrafoVoltage
        '
        resources.ApplyResources(Me.PictureBoxTrafoVoltage, "PictureBoxTrafoVoltage")
        Me.PictureBoxTrafoVoltage.Name = "PictureBoxTrafoVoltage"
        Me.PictureBoxTrafoVoltage.TabStop = false
        '
        'GroupBoxCurrent
        '
        Me.GroupBoxCurrent.Controls.Add(Me.LabelTxtCurrentRatio)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelCurrentRatio)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelSecondaryCurrent)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelTxtCurrent2)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelCurrentUnit2)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelI2)
        Me.GroupBoxCurrent.Controls.Add(Me.Label9)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelI1)
        Me.GroupBoxCurrent.Controls.Add(Me.TextBoxCurrent)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelCurrentRange)
        Me.GroupBoxCurrent.Controls.Add(Me.PictureBoxTrafoCurrent)
        resources.ApplyResources(Me.GroupBoxCurrent, "GroupBoxCurrent")
        Me.GroupBoxCurrent.Name = "GroupBoxCurrent"
        Me.GroupBoxCurrent.TabStop = false
        '
        'LabelTxtCurrentRatio
        '
        resources.ApplyResources(Me.LabelTxtCurrentRatio, "LabelTxtCurrentRatio")
        Me.LabelTxtCurrentRatio.Name = "LabelTxtCurrentRatio"
        '
        'LabelCurrentRatio
        '
        resources.ApplyResources(Me.LabelCurrentRatio, "LabelCurrentRatio")
        Me.LabelCurrentRatio.Name = "LabelCurrentRatio"
        '
        'LabelSecondaryCurrent
        '
        resources.ApplyResources(Me.LabelSecondaryCurrent, "LabelSecondaryCurrent")
        Me.LabelSecondaryCurrent.Name = "LabelSecondaryCurrent"
        '
        'LabelTxtCurrent2
        '
        resources.ApplyResources(Me.LabelTxtCurrent2, "LabelTxtCurrent2")
        Me.LabelTxtCurrent2.Name = "LabelTxtCurrent2"
        '
        'LabelCurrentUnit2
        '
        resources.ApplyResources(Me.LabelCurrentUnit2, "LabelCurrentUnit2")
        Me.LabelCurrentUnit2.Name = "LabelCurrentUnit2"
        '
        'LabelI2
        '
        resources.ApplyResources(Me.LabelI2, "LabelI2")
        Me.LabelI2.Name = "LabelI2"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'LabelI1
        '
        resources.ApplyResources(Me.LabelI1, "LabelI1")
        Me.LabelI1.Name = "LabelI1"
        '
        'TextBoxCurrent
        '
        Me.ErrorProviderNetwork.SetIconAlignment(Me.TextBoxCurrent, CType(resources.GetObject("TextBoxCurrent.IconAlignment"),System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TextBoxCurrent, "TextBoxCurrent")
        Me.TextBoxCurrent.Name = "TextBoxCurrent"
        '
        'LabelCurrentRange
        '
        resources.ApplyResources(Me.LabelCurrentRange, "LabelCurrentRange")
        Me.LabelCurrentRange.Name = "LabelCurrentRange"
        '
        'PictureBoxTrafoCurrent
        '
        resources.ApplyResources(Me.PictureBoxTrafoCurrent, "PictureBoxTrafoCurrent")
        Me.PictureBoxTrafoCurrent.Name = "PictureBoxTrafoCurrent"
        Me.PictureBoxTrafoCurrent.TabStop = false
        '
        'GroupBoxPower
        '
        Me.GroupBoxPower.Controls.Add(Me.LabelR2Txt)
        Me.GroupBoxPower.Controls.Add(Me.LabelR2)
        Me.GroupBoxPower.Controls.Add(Me.LabelR1Txt)
        Me.GroupBoxPower.Controls.Add(Me.LabelPnTxt)
        Me.GroupBoxPower.Controls.Add(Me.LabelPmaxTxt)
        Me.GroupBoxPower.Controls.Add(Me.LabelR1)
        Me.GroupBoxPower.Controls.Add(Me.LabelPn)
        Me.GroupBoxPower.Controls.Add(Me.LabelPmax)
        Me.GroupBoxPower.Controls.Add(Me.LabelSecondaryPower)
        Me.GroupBoxPower.Controls.Add(Me.PictureBoxPower)
        resources.ApplyResources(Me.GroupBoxPower, "GroupBoxPower")
        Me.GroupBoxPower.Name = "GroupBoxPower"
        Me.GroupBoxPower.TabStop = false
        '
        'LabelR2Txt
        '
        resources.ApplyResources(Me.LabelR2Txt, "LabelR2Txt")
        Me.LabelR2Txt.Name = "LabelR2Txt"
        '
        'LabelR2
        '
        resources.ApplyResources(Me.LabelR2, "LabelR2")
        Me.LabelR2.Name = "LabelR2"
        '
        'LabelR1Txt
        '
        resources.ApplyResources(Me.LabelR1Txt, "LabelR1Txt")
        Me.LabelR1Txt.Name = "LabelR1Txt"
        '
        'LabelPnTxt
        '
        resources.ApplyResources(Me.LabelPnTxt, "LabelPnTxt")
        Me.LabelPnTxt.Name = "LabelPnTxt"
        '
        'LabelPmaxTxt
        '
        resources.ApplyResources(Me.LabelPmaxTxt, "LabelPmaxTxt")
        Me.LabelPmaxTxt.Name = "LabelPmaxTxt"
        '
        'LabelR1
        '
        resources.ApplyResources(Me.LabelR1, "LabelR1")
        Me.LabelR1.Name = "LabelR1"
        '
        'LabelPn
        '
        resources.ApplyResources(Me.LabelPn, "LabelPn")
        Me.LabelPn.Name = "LabelPn"
        '
        'LabelPmax
        '
        resources.ApplyResources(Me.LabelPmax, "LabelPmax")
        Me.LabelPmax.Name = "LabelPmax"
        '
        'LabelSecondaryPower
        '
        resources.ApplyResources(Me.LabelSecondaryPower, "LabelSecondaryPower")
        Me.LabelSecondaryPower.Name = "LabelSecondaryPower"
        '
        'PictureBoxPower
        '
        resources.ApplyResources(Me.PictureBoxPower, "PictureBoxPower")
        Me.PictureBoxPower.Name = "PictureBoxPower"
        Me.PictureBoxPower.TabStop = false
        '
        'ErrorProviderNetwork
        '
        Me.ErrorProviderNetwork.ContainerControl = Me
        '
        'NetworkCtrl
        '
        Me.Controls.Add(Me.GroupBoxPower)
        Me.Controls.Add(Me.GroupBoxCurrent)
        Me.Controls.Add(Me.GroupBoxVoltage)
        Me.Name = "NetworkCtrl"
        resources.ApplyResources(Me, "$this")
        Me.GroupBoxVoltage.ResumeLayout(false)
        Me.GroupBoxVoltage.PerformLayout
        CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PictureBoxTrafoVoltage,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBoxCurrent.ResumeLayout(false)
        Me.GroupBoxCurrent.PerformLayout
        CType(Me.PictureBoxTrafoCurrent,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBoxPower.ResumeLayout(false)
        CType(Me.PictureBoxPower,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ErrorProviderNetwork,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

    End Sub

    Friend WithEvents GroupBoxVoltage As System.Windows.Forms.GroupBox
    Friend WithEvents LabelVoltageRange As System.Windows.Forms.Label
    Friend WithEvents TextBoxVoltage As System.Windows.Forms.TextBox
    Friend WithEvents LabelU1 As System.Windows.Forms.Label
    Friend WithEvents LabelVoltageUnit1 As System.Windows.Forms.Label
    Friend WithEvents LabelVoltageUnit2 As System.Windows.Forms.Label
    Friend WithEvents LabelU2 As System.Windows.Forms.Label
    Friend WithEvents LabelTxtVoltage2 As System.Windows.Forms.Label
    Friend WithEvents LabelSecondaryVoltage As System.Windows.Forms.Label
    Friend WithEvents LabelVoltageRatio As System.Windows.Forms.Label
    Friend WithEvents LabelTxtVoltageRatio As System.Windows.Forms.Label
    Friend WithEvents GroupBoxCurrent As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSecondaryCurrent As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCurrent As System.Windows.Forms.TextBox
    Friend WithEvents LabelLineV1 As System.Windows.Forms.Label
    Friend WithEvents LabelLineV2 As System.Windows.Forms.Label
    Friend WithEvents LabelTxtCurrentRatio As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentRatio As System.Windows.Forms.Label
    Friend WithEvents LabelTxtCurrent2 As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentUnit2 As System.Windows.Forms.Label
    Friend WithEvents LabelI2 As System.Windows.Forms.Label
    Friend WithEvents LabelI1 As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentRange As System.Windows.Forms.Label
    Friend WithEvents PictureBoxTrafoVoltage As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTrafoCurrent As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxPower As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBoxPower As System.Windows.Forms.PictureBox
    Friend WithEvents LabelSecondaryPower As System.Windows.Forms.Label
    Friend WithEvents LabelPmax As System.Windows.Forms.Label
    Friend WithEvents LabelPn As System.Windows.Forms.Label
    Friend WithEvents LabelR1 As System.Windows.Forms.Label
    Friend WithEvents LabelPmaxTxt As System.Windows.Forms.Label
    Friend WithEvents LabelPnTxt As System.Windows.Forms.Label
    Friend WithEvents LabelR1Txt As System.Windows.Forms.Label
    Friend WithEvents LabelR2Txt As System.Windows.Forms.Label
    Friend WithEvents LabelR2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ErrorProviderNetwork As System.Windows.Forms.ErrorProvider
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox

End Class
