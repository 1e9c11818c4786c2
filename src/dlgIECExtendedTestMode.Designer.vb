Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgIECExtendedTestMode
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgIECExtendedTestMode))
        Me.pnlOkCancel = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.grpExtendedTestMode = New System.Windows.Forms.GroupBox
        Me.lblUserDefinedInfo = New System.Windows.Forms.Label
        Me.rbEtmActiveSummed = New System.Windows.Forms.RadioButton
        Me.tbUserDefined = New System.Windows.Forms.TextBox
        Me.rbEtmUserDefined = New System.Windows.Forms.RadioButton
        Me.rbEtmReactiveExport = New System.Windows.Forms.RadioButton
        Me.rbEtmReactiveImport = New System.Windows.Forms.RadioButton
        Me.rbEtmActiveExport = New System.Windows.Forms.RadioButton
        Me.rbEtmActiveImport = New System.Windows.Forms.RadioButton
        Me.lblEtmSwitchTo = New System.Windows.Forms.Label
        Me.ToolTipExtTestModeMeasuredQuantity = New System.Windows.Forms.ToolTip(Me.components)
        Me.m_ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlOkCancel.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpExtendedTestMode.SuspendLayout()
        CType(Me.m_ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlOkCancel
        '
        Me.pnlOkCancel.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.pnlOkCancel, "pnlOkCancel")
        Me.pnlOkCancel.Name = "pnlOkCancel"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'grpExtendedTestMode
        '
        Me.grpExtendedTestMode.Controls.Add(Me.lblUserDefinedInfo)
        Me.grpExtendedTestMode.Controls.Add(Me.rbEtmActiveSummed)
        Me.grpExtendedTestMode.Controls.Add(Me.tbUserDefined)
        Me.grpExtendedTestMode.Controls.Add(Me.rbEtmUserDefined)
        Me.grpExtendedTestMode.Controls.Add(Me.rbEtmReactiveExport)
        Me.grpExtendedTestMode.Controls.Add(Me.rbEtmReactiveImport)
        Me.grpExtendedTestMode.Controls.Add(Me.rbEtmActiveExport)
        Me.grpExtendedTestMode.Controls.Add(Me.rbEtmActiveImport)
        Me.grpExtendedTestMode.Controls.Add(Me.lblEtmSwitchTo)
        resources.ApplyResources(Me.grpExtendedTestMode, "grpExtendedTestMode")
        Me.grpExtendedTestMode.Name = "grpExtendedTestMode"
        Me.grpExtendedTestMode.TabStop = False
        '
        'lblUserDefinedInfo
        '
        resources.ApplyResources(Me.lblUserDefinedInfo, "lblUserDefinedInfo")
        Me.lblUserDefinedInfo.Name = "lblUserDefinedInfo"
        '
        'rbEtmActiveSummed
        '
        resources.ApplyResources(Me.rbEtmActiveSummed, "rbEtmActiveSummed")
        Me.rbEtmActiveSummed.Name = "rbEtmActiveSummed"
        Me.rbEtmActiveSummed.TabStop = True
        Me.rbEtmActiveSummed.UseVisualStyleBackColor = True
        '
        'tbUserDefined
        '
        resources.ApplyResources(Me.tbUserDefined, "tbUserDefined")
        Me.tbUserDefined.Name = "tbUserDefined"
        Me.ToolTipExtTestModeMeasuredQuantity.SetToolTip(Me.tbUserDefined, resources.GetString("tbUserDefined.ToolTip"))
        '
        'rbEtmUserDefined
        '
        resources.ApplyResources(Me.rbEtmUserDefined, "rbEtmUserDefined")
        Me.rbEtmUserDefined.Name = "rbEtmUserDefined"
        Me.rbEtmUserDefined.TabStop = True
        Me.rbEtmUserDefined.UseVisualStyleBackColor = True
        '
        'rbEtmReactiveExport
        '
        resources.ApplyResources(Me.rbEtmReactiveExport, "rbEtmReactiveExport")
        Me.rbEtmReactiveExport.Name = "rbEtmReactiveExport"
        Me.rbEtmReactiveExport.TabStop = True
        Me.rbEtmReactiveExport.UseVisualStyleBackColor = True
        '
        'rbEtmReactiveImport
        '
        resources.ApplyResources(Me.rbEtmReactiveImport, "rbEtmReactiveImport")
        Me.rbEtmReactiveImport.Name = "rbEtmReactiveImport"
        Me.rbEtmReactiveImport.TabStop = True
        Me.rbEtmReactiveImport.UseVisualStyleBackColor = True
        '
        'rbEtmActiveExport
        '
        resources.ApplyResources(Me.rbEtmActiveExport, "rbEtmActiveExport")
        Me.rbEtmActiveExport.Name = "rbEtmActiveExport"
        Me.rbEtmActiveExport.TabStop = True
        Me.rbEtmActiveExport.UseVisualStyleBackColor = True
        '
        'rbEtmActiveImport
        '
        resources.ApplyResources(Me.rbEtmActiveImport, "rbEtmActiveImport")
        Me.rbEtmActiveImport.Name = "rbEtmActiveImport"
        Me.rbEtmActiveImport.TabStop = True
        Me.rbEtmActiveImport.UseVisualStyleBackColor = True
        '
        'lblEtmSwitchTo
        '
        resources.ApplyResources(Me.lblEtmSwitchTo, "lblEtmSwitchTo")
        Me.lblEtmSwitchTo.Name = "lblEtmSwitchTo"
        '
        'ToolTipExtTestModeMeasuredQuantity
        '
        Me.ToolTipExtTestModeMeasuredQuantity.AutoPopDelay = 5000
        Me.ToolTipExtTestModeMeasuredQuantity.InitialDelay = 250
        Me.ToolTipExtTestModeMeasuredQuantity.ReshowDelay = 100
        '
        'm_ErrorProvider
        '
        Me.m_ErrorProvider.ContainerControl = Me
        '
        'dlgIECExtendedTestMode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpExtendedTestMode)
        Me.Controls.Add(Me.pnlOkCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgIECExtendedTestMode"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.pnlOkCancel.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpExtendedTestMode.ResumeLayout(False)
        Me.grpExtendedTestMode.PerformLayout()
        CType(Me.m_ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlOkCancel As System.Windows.Forms.Panel
    Protected WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Protected WithEvents OK_Button As System.Windows.Forms.Button
    Protected WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grpExtendedTestMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbEtmUserDefined As System.Windows.Forms.RadioButton
    Friend WithEvents rbEtmReactiveExport As System.Windows.Forms.RadioButton
    Friend WithEvents rbEtmReactiveImport As System.Windows.Forms.RadioButton
    Friend WithEvents rbEtmActiveExport As System.Windows.Forms.RadioButton
    Friend WithEvents rbEtmActiveImport As System.Windows.Forms.RadioButton
    Friend WithEvents lblEtmSwitchTo As System.Windows.Forms.Label
    Friend WithEvents tbUserDefined As System.Windows.Forms.TextBox
    Friend WithEvents lblUserDefinedInfo As System.Windows.Forms.Label
    Friend WithEvents rbEtmActiveSummed As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTipExtTestModeMeasuredQuantity As System.Windows.Forms.ToolTip
    Friend WithEvents m_ErrorProvider As ErrorProvider
End Class
