<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlPDANetwork
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlPDANetwork))
        Me.GroupBoxVoltage = New System.Windows.Forms.GroupBox()
        Me.TextSecondaryVoltage = New System.Windows.Forms.TextBox()
        Me.PictureBoxDividerSecondary = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSecondaryRoot3 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDividerPrimary = New System.Windows.Forms.PictureBox()
        Me.PictureBoxPrimaryRoot3 = New System.Windows.Forms.PictureBox()
        Me.LabelTxtVoltageRatio = New System.Windows.Forms.Label()
        Me.LabelVoltageRatio = New System.Windows.Forms.Label()
        Me.LabelSecondaryVoltage = New System.Windows.Forms.Label()
        Me.LabelVoltageUnit2 = New System.Windows.Forms.Label()
        Me.LabelU2 = New System.Windows.Forms.Label()
        Me.LabelVoltageUnit1 = New System.Windows.Forms.Label()
        Me.LabelU1 = New System.Windows.Forms.Label()
        Me.TextBoxVoltage = New System.Windows.Forms.TextBox()
        Me.LabelVoltageRange = New System.Windows.Forms.Label()
        Me.PictureBoxTrafoVoltage = New System.Windows.Forms.PictureBox()
        Me.LabelTxtNominalVoltage = New System.Windows.Forms.Label()
        Me.GroupBoxCurrent = New System.Windows.Forms.GroupBox()
        Me.LabelCurrentUnit3 = New System.Windows.Forms.Label()
        Me.LabelIn = New System.Windows.Forms.Label()
        Me.TextBoxSecondaryCurrent = New System.Windows.Forms.TextBox()
        Me.LabelTxtCurrentRatio = New System.Windows.Forms.Label()
        Me.LabelCurrentRatio = New System.Windows.Forms.Label()
        Me.LabelSecondaryCurrent = New System.Windows.Forms.Label()
        Me.LabelTxtCurrent2 = New System.Windows.Forms.Label()
        Me.LabelCurrentUnit2 = New System.Windows.Forms.Label()
        Me.LabelI2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LabelI1 = New System.Windows.Forms.Label()
        Me.TextBoxPrimaryCurrent = New System.Windows.Forms.TextBox()
        Me.LabelCurrentRange = New System.Windows.Forms.Label()
        Me.PictureBoxTrafoCurrent = New System.Windows.Forms.PictureBox()
        Me.GroupBoxPower = New System.Windows.Forms.GroupBox()
        Me.LabelImaxUnit = New System.Windows.Forms.Label()
        Me.LabelTxtMaxCurrent = New System.Windows.Forms.Label()
        Me.LabelTxtImax = New System.Windows.Forms.Label()
        Me.LabelTxtUn = New System.Windows.Forms.Label()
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
        Me.LabelTxtUnUnit = New System.Windows.Forms.Label()
        Me.ErrorProviderNetwork = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBoxVoltage.SuspendLayout()
        CType(Me.PictureBoxDividerSecondary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSecondaryRoot3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxDividerPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPrimaryRoot3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTrafoVoltage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCurrent.SuspendLayout()
        CType(Me.PictureBoxTrafoCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxPower.SuspendLayout()
        CType(Me.PictureBoxPower, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProviderNetwork, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxVoltage
        '
        Me.GroupBoxVoltage.Controls.Add(Me.TextSecondaryVoltage)
        Me.GroupBoxVoltage.Controls.Add(Me.PictureBoxDividerSecondary)
        Me.GroupBoxVoltage.Controls.Add(Me.PictureBoxSecondaryRoot3)
        Me.GroupBoxVoltage.Controls.Add(Me.PictureBoxDividerPrimary)
        Me.GroupBoxVoltage.Controls.Add(Me.PictureBoxPrimaryRoot3)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelTxtVoltageRatio)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelVoltageRatio)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelSecondaryVoltage)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelVoltageUnit2)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelU2)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelVoltageUnit1)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelU1)
        Me.GroupBoxVoltage.Controls.Add(Me.TextBoxVoltage)
        Me.GroupBoxVoltage.Controls.Add(Me.LabelVoltageRange)
        Me.GroupBoxVoltage.Controls.Add(Me.PictureBoxTrafoVoltage)
        resources.ApplyResources(Me.GroupBoxVoltage, "GroupBoxVoltage")
        Me.GroupBoxVoltage.Name = "GroupBoxVoltage"
        Me.GroupBoxVoltage.TabStop = False
        '
        'TextSecondaryVoltage
        '
        resources.ApplyResources(Me.TextSecondaryVoltage, "TextSecondaryVoltage")
        Me.TextSecondaryVoltage.Name = "TextSecondaryVoltage"
        '
        'PictureBoxDividerSecondary
        '
        Me.PictureBoxDividerSecondary.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.PictureBoxDividerSecondary, "PictureBoxDividerSecondary")
        Me.PictureBoxDividerSecondary.Name = "PictureBoxDividerSecondary"
        Me.PictureBoxDividerSecondary.TabStop = False
        '
        'PictureBoxSecondaryRoot3
        '
        resources.ApplyResources(Me.PictureBoxSecondaryRoot3, "PictureBoxSecondaryRoot3")
        Me.PictureBoxSecondaryRoot3.Name = "PictureBoxSecondaryRoot3"
        Me.PictureBoxSecondaryRoot3.TabStop = False
        '
        'PictureBoxDividerPrimary
        '
        Me.PictureBoxDividerPrimary.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.PictureBoxDividerPrimary, "PictureBoxDividerPrimary")
        Me.PictureBoxDividerPrimary.Name = "PictureBoxDividerPrimary"
        Me.PictureBoxDividerPrimary.TabStop = False
        '
        'PictureBoxPrimaryRoot3
        '
        resources.ApplyResources(Me.PictureBoxPrimaryRoot3, "PictureBoxPrimaryRoot3")
        Me.PictureBoxPrimaryRoot3.Name = "PictureBoxPrimaryRoot3"
        Me.PictureBoxPrimaryRoot3.TabStop = False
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
        'TextBoxVoltage
        '
        Me.ErrorProviderNetwork.SetIconAlignment(Me.TextBoxVoltage, CType(resources.GetObject("TextBoxVoltage.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TextBoxVoltage, "TextBoxVoltage")
        Me.TextBoxVoltage.Name = "TextBoxVoltage"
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
        Me.PictureBoxTrafoVoltage.TabStop = False
        '
        'LabelTxtNominalVoltage
        '
        resources.ApplyResources(Me.LabelTxtNominalVoltage, "LabelTxtNominalVoltage")
        Me.LabelTxtNominalVoltage.Name = "LabelTxtNominalVoltage"
        '
        'GroupBoxCurrent
        '
        Me.GroupBoxCurrent.Controls.Add(Me.LabelCurrentUnit3)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelIn)
        Me.GroupBoxCurrent.Controls.Add(Me.TextBoxSecondaryCurrent)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelTxtCurrentRatio)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelCurrentRatio)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelSecondaryCurrent)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelTxtCurrent2)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelCurrentUnit2)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelI2)
        Me.GroupBoxCurrent.Controls.Add(Me.Label9)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelI1)
        Me.GroupBoxCurrent.Controls.Add(Me.TextBoxPrimaryCurrent)
        Me.GroupBoxCurrent.Controls.Add(Me.LabelCurrentRange)
        Me.GroupBoxCurrent.Controls.Add(Me.PictureBoxTrafoCurrent)
        resources.ApplyResources(Me.GroupBoxCurrent, "GroupBoxCurrent")
        Me.GroupBoxCurrent.Name = "GroupBoxCurrent"
        Me.GroupBoxCurrent.TabStop = False
        '
        'LabelCurrentUnit3
        '
        resources.ApplyResources(Me.LabelCurrentUnit3, "LabelCurrentUnit3")
        Me.LabelCurrentUnit3.Name = "LabelCurrentUnit3"
        '
        'LabelIn
        '
        resources.ApplyResources(Me.LabelIn, "LabelIn")
        Me.LabelIn.Name = "LabelIn"
        '
        'TextBoxSecondaryCurrent
        '
        resources.ApplyResources(Me.TextBoxSecondaryCurrent, "TextBoxSecondaryCurrent")
        Me.TextBoxSecondaryCurrent.Name = "TextBoxSecondaryCurrent"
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
        'TextBoxPrimaryCurrent
        '
        Me.ErrorProviderNetwork.SetIconAlignment(Me.TextBoxPrimaryCurrent, CType(resources.GetObject("TextBoxPrimaryCurrent.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me.TextBoxPrimaryCurrent, "TextBoxPrimaryCurrent")
        Me.TextBoxPrimaryCurrent.Name = "TextBoxPrimaryCurrent"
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
        Me.PictureBoxTrafoCurrent.TabStop = False
        '
        'GroupBoxPower
        '
        Me.GroupBoxPower.Controls.Add(Me.LabelTxtNominalVoltage)
        Me.GroupBoxPower.Controls.Add(Me.LabelImaxUnit)
        Me.GroupBoxPower.Controls.Add(Me.LabelTxtMaxCurrent)
        Me.GroupBoxPower.Controls.Add(Me.LabelTxtImax)
        Me.GroupBoxPower.Controls.Add(Me.LabelTxtUn)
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
        Me.GroupBoxPower.Controls.Add(Me.LabelTxtUnUnit)
        resources.ApplyResources(Me.GroupBoxPower, "GroupBoxPower")
        Me.GroupBoxPower.Name = "GroupBoxPower"
        Me.GroupBoxPower.TabStop = False
        '
        'LabelImaxUnit
        '
        resources.ApplyResources(Me.LabelImaxUnit, "LabelImaxUnit")
        Me.LabelImaxUnit.Name = "LabelImaxUnit"
        '
        'LabelTxtMaxCurrent
        '
        resources.ApplyResources(Me.LabelTxtMaxCurrent, "LabelTxtMaxCurrent")
        Me.LabelTxtMaxCurrent.Name = "LabelTxtMaxCurrent"
        '
        'LabelTxtImax
        '
        resources.ApplyResources(Me.LabelTxtImax, "LabelTxtImax")
        Me.LabelTxtImax.Name = "LabelTxtImax"
        '
        'LabelTxtUn
        '
        resources.ApplyResources(Me.LabelTxtUn, "LabelTxtUn")
        Me.LabelTxtUn.Name = "LabelTxtUn"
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
        Me.PictureBoxPower.TabStop = False
        '
        'LabelTxtUnUnit
        '
        resources.ApplyResources(Me.LabelTxtUnUnit, "LabelTxtUnUnit")
        Me.LabelTxtUnUnit.Name = "LabelTxtUnUnit"
        '
        'ErrorProviderNetwork
        '
        Me.ErrorProviderNetwork.ContainerControl = Me
        '
        'ctrlPDANetwork
        '
        Me.Controls.Add(Me.GroupBoxPower)
        Me.Controls.Add(Me.GroupBoxCurrent)
        Me.Controls.Add(Me.GroupBoxVoltage)
        Me.Name = "ctrlPDANetwork"
        resources.ApplyResources(Me, "$this")
        Me.GroupBoxVoltage.ResumeLayout(False)
        Me.GroupBoxVoltage.PerformLayout()
        CType(Me.PictureBoxDividerSecondary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSecondaryRoot3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxDividerPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPrimaryRoot3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTrafoVoltage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCurrent.ResumeLayout(False)
        Me.GroupBoxCurrent.PerformLayout()
        CType(Me.PictureBoxTrafoCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPower.ResumeLayout(False)
        CType(Me.PictureBoxPower, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProviderNetwork, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxVoltage As System.Windows.Forms.GroupBox
    Friend WithEvents LabelVoltageRange As System.Windows.Forms.Label
    Friend WithEvents TextBoxVoltage As System.Windows.Forms.TextBox
    Friend WithEvents LabelU1 As System.Windows.Forms.Label
    Friend WithEvents LabelVoltageUnit1 As System.Windows.Forms.Label
    Friend WithEvents LabelVoltageUnit2 As System.Windows.Forms.Label
    Friend WithEvents LabelU2 As System.Windows.Forms.Label
    Friend WithEvents LabelTxtNominalVoltage As System.Windows.Forms.Label
    Friend WithEvents LabelSecondaryVoltage As System.Windows.Forms.Label
    Friend WithEvents LabelVoltageRatio As System.Windows.Forms.Label
    Friend WithEvents LabelTxtVoltageRatio As System.Windows.Forms.Label
    Friend WithEvents GroupBoxCurrent As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSecondaryCurrent As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPrimaryCurrent As System.Windows.Forms.TextBox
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
    Friend WithEvents PictureBoxPrimaryRoot3 As System.Windows.Forms.PictureBox
    Friend WithEvents ErrorProviderNetwork As System.Windows.Forms.ErrorProvider
    Friend WithEvents PictureBoxSecondaryRoot3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxDividerSecondary As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxDividerPrimary As System.Windows.Forms.PictureBox
    Friend WithEvents LabelCurrentUnit3 As System.Windows.Forms.Label
    Friend WithEvents LabelIn As System.Windows.Forms.Label
    Friend WithEvents TextBoxSecondaryCurrent As System.Windows.Forms.TextBox
    Friend WithEvents TextSecondaryVoltage As System.Windows.Forms.TextBox
    Friend WithEvents LabelTxtMaxCurrent As System.Windows.Forms.Label
    Friend WithEvents LabelTxtImax As System.Windows.Forms.Label
    Friend WithEvents LabelTxtUn As System.Windows.Forms.Label
    Friend WithEvents LabelTxtUnUnit As System.Windows.Forms.Label
    Friend WithEvents LabelImaxUnit As System.Windows.Forms.Label

End Class
