<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgIECDateTime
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgIECDateTime))
        Me.dtpTime = New System.Windows.Forms.DateTimePicker()
        Me.chkDSTFlag = New System.Windows.Forms.CheckBox()
        Me.pnlOkCancel = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gdcDate = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControlV3()
        Me.pnlDSTFlag = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlOkCancel.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlDSTFlag.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpTime
        '
        resources.ApplyResources(Me.dtpTime, "dtpTime")
        Me.dtpTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTime.Name = "dtpTime"
        Me.dtpTime.ShowUpDown = True
        '
        'chkDSTFlag
        '
        resources.ApplyResources(Me.chkDSTFlag, "chkDSTFlag")
        Me.chkDSTFlag.Name = "chkDSTFlag"
        Me.chkDSTFlag.UseVisualStyleBackColor = True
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
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gdcDate)
        Me.Panel1.Controls.Add(Me.dtpTime)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'gdcDate
        '
        resources.ApplyResources(Me.gdcDate, "gdcDate")
        Me.gdcDate.BackColor = System.Drawing.Color.Transparent
        Me.gdcDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gdcDate.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.gdcDate.CurrentCalendar = CType(resources.GetObject("gdcDate.CurrentCalendar"), System.Globalization.Calendar)
        Me.gdcDate.FocusedControlType = NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControlV3.CurrentControlFocusTypes.None
        Me.gdcDate.Name = "gdcDate"
        Me.gdcDate.SupressDay = False
        Me.gdcDate.SupressYear = False
        Me.gdcDate.Value = New Date(2017, 10, 24, 8, 44, 28, 540)
        '
        'pnlDSTFlag
        '
        resources.ApplyResources(Me.pnlDSTFlag, "pnlDSTFlag")
        Me.pnlDSTFlag.Controls.Add(Me.chkDSTFlag)
        Me.pnlDSTFlag.Name = "pnlDSTFlag"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'dlgIECDateTime
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlOkCancel)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlDSTFlag)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgIECDateTime"
        Me.pnlOkCancel.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlDSTFlag.ResumeLayout(False)
        Me.pnlDSTFlag.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gdcDate As General.Client.GUILayer.Windows.GlobalizedDateControlV3
    Friend WithEvents dtpTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDSTFlag As System.Windows.Forms.CheckBox
    Friend WithEvents pnlOkCancel As System.Windows.Forms.Panel
    Protected WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Protected WithEvents OK_Button As System.Windows.Forms.Button
    Protected WithEvents Cancel_Button As System.Windows.Forms.Button
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlDSTFlag As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
