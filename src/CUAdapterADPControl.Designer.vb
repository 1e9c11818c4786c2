<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CUAdapterADPControl
    Inherits NORLANIA.dMAP110.Client.Forms.ComSettingsTypeControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CUAdapterADPControl))
        Me.gboClockControl = New System.Windows.Forms.GroupBox()
        Me.cboMode = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.tboDisplayCodeDate = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboDisplayCodeTime = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboIECClockMaster = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDisplayCodeDate = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblDisplayCodeTime = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblIECClockMaster = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblMode = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCUPhysIECDevice = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboCUPhysIECDevice = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCUPhyshdlcDevice = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblCUPhyshdlcDevice = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.gboDeviceAddress = New System.Windows.Forms.GroupBox()
        Me.grpCommSettings.SuspendLayout()
        Me.gboClockControl.SuspendLayout()
        Me.gboDeviceAddress.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.gboDeviceAddress)
        Me.grpCommSettings.Controls.Add(Me.gboClockControl)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.gboClockControl, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.gboDeviceAddress, 0)
        '
        'gboClockControl
        '
        Me.gboClockControl.Controls.Add(Me.cboMode)
        Me.gboClockControl.Controls.Add(Me.tboDisplayCodeDate)
        Me.gboClockControl.Controls.Add(Me.tboDisplayCodeTime)
        Me.gboClockControl.Controls.Add(Me.tboIECClockMaster)
        Me.gboClockControl.Controls.Add(Me.lblDisplayCodeDate)
        Me.gboClockControl.Controls.Add(Me.lblDisplayCodeTime)
        Me.gboClockControl.Controls.Add(Me.lblIECClockMaster)
        Me.gboClockControl.Controls.Add(Me.lblMode)
        resources.ApplyResources(Me.gboClockControl, "gboClockControl")
        Me.gboClockControl.Name = "gboClockControl"
        Me.gboClockControl.TabStop = False
        '
        'cboMode
        '
        Me.cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMode.FormattingEnabled = True
        resources.ApplyResources(Me.cboMode, "cboMode")
        Me.cboMode.Name = "cboMode"
        Me.cboMode.xInitial = 0
        Me.cboMode.yInitial = 0
        '
        'tboDisplayCodeDate
        '
        resources.ApplyResources(Me.tboDisplayCodeDate, "tboDisplayCodeDate")
        Me.tboDisplayCodeDate.Name = "tboDisplayCodeDate"
        Me.tboDisplayCodeDate.xInitial = 0
        Me.tboDisplayCodeDate.yInitial = 0
        '
        'tboDisplayCodeTime
        '
        resources.ApplyResources(Me.tboDisplayCodeTime, "tboDisplayCodeTime")
        Me.tboDisplayCodeTime.Name = "tboDisplayCodeTime"
        Me.tboDisplayCodeTime.xInitial = 0
        Me.tboDisplayCodeTime.yInitial = 0
        '
        'tboIECClockMaster
        '
        resources.ApplyResources(Me.tboIECClockMaster, "tboIECClockMaster")
        Me.tboIECClockMaster.Name = "tboIECClockMaster"
        Me.tboIECClockMaster.xInitial = 0
        Me.tboIECClockMaster.yInitial = 0
        '
        'lblDisplayCodeDate
        '
        resources.ApplyResources(Me.lblDisplayCodeDate, "lblDisplayCodeDate")
        Me.lblDisplayCodeDate.LinkedControl = Nothing
        Me.lblDisplayCodeDate.Name = "lblDisplayCodeDate"
        Me.lblDisplayCodeDate.xInitial = 0
        Me.lblDisplayCodeDate.yInitial = 0
        '
        'lblDisplayCodeTime
        '
        resources.ApplyResources(Me.lblDisplayCodeTime, "lblDisplayCodeTime")
        Me.lblDisplayCodeTime.LinkedControl = Nothing
        Me.lblDisplayCodeTime.Name = "lblDisplayCodeTime"
        Me.lblDisplayCodeTime.xInitial = 0
        Me.lblDisplayCodeTime.yInitial = 0
        '
        'lblIECClockMaster
        '
        resources.ApplyResources(Me.lblIECClockMaster, "lblIECClockMaster")
        Me.lblIECClockMaster.LinkedControl = Nothing
        Me.lblIECClockMaster.Name = "lblIECClockMaster"
        Me.lblIECClockMaster.xInitial = 0
        Me.lblIECClockMaster.yInitial = 0
        '
        'lblMode
        '
        resources.ApplyResources(Me.lblMode, "lblMode")
        Me.lblMode.LinkedControl = Nothing
        Me.lblMode.Name = "lblMode"
        Me.lblMode.xInitial = 0
        Me.lblMode.yInitial = 0
        '
        'lblCUPhysIECDevice
        '
        Me.lblCUPhysIECDevice.LinkedControl = Nothing
        resources.ApplyResources(Me.lblCUPhysIECDevice, "lblCUPhysIECDevice")
        Me.lblCUPhysIECDevice.Name = "lblCUPhysIECDevice"
        Me.lblCUPhysIECDevice.xInitial = 0
        Me.lblCUPhysIECDevice.yInitial = 0
        '
        'tboCUPhysIECDevice
        '
        resources.ApplyResources(Me.tboCUPhysIECDevice, "tboCUPhysIECDevice")
        Me.tboCUPhysIECDevice.Name = "tboCUPhysIECDevice"
        Me.tboCUPhysIECDevice.xInitial = 0
        Me.tboCUPhysIECDevice.yInitial = 0
        '
        'tboCUPhyshdlcDevice
        '
        resources.ApplyResources(Me.tboCUPhyshdlcDevice, "tboCUPhyshdlcDevice")
        Me.tboCUPhyshdlcDevice.Name = "tboCUPhyshdlcDevice"
        Me.tboCUPhyshdlcDevice.xInitial = 0
        Me.tboCUPhyshdlcDevice.yInitial = 0
        '
        'lblCUPhyshdlcDevice
        '
        Me.lblCUPhyshdlcDevice.LinkedControl = Nothing
        resources.ApplyResources(Me.lblCUPhyshdlcDevice, "lblCUPhyshdlcDevice")
        Me.lblCUPhyshdlcDevice.Name = "lblCUPhyshdlcDevice"
        Me.lblCUPhyshdlcDevice.xInitial = 0
        Me.lblCUPhyshdlcDevice.yInitial = 0
        '
        'gboDeviceAddress
        '
        Me.gboDeviceAddress.Controls.Add(Me.lblCUPhysIECDevice)
        Me.gboDeviceAddress.Controls.Add(Me.tboCUPhyshdlcDevice)
        Me.gboDeviceAddress.Controls.Add(Me.tboCUPhysIECDevice)
        Me.gboDeviceAddress.Controls.Add(Me.lblCUPhyshdlcDevice)
        resources.ApplyResources(Me.gboDeviceAddress, "gboDeviceAddress")
        Me.gboDeviceAddress.Name = "gboDeviceAddress"
        Me.gboDeviceAddress.TabStop = False
        '
        'CUAdapterADPControl
        '
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "CUAdapterADPControl"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.gboClockControl.ResumeLayout(False)
        Me.gboClockControl.PerformLayout()
        Me.gboDeviceAddress.ResumeLayout(False)
        Me.gboDeviceAddress.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gboClockControl As System.Windows.Forms.GroupBox
    Friend WithEvents lblMode As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCUPhysIECDevice As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents cboMode As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Friend WithEvents tboDisplayCodeDate As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboDisplayCodeTime As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboIECClockMaster As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDisplayCodeDate As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblDisplayCodeTime As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblIECClockMaster As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboCUPhyshdlcDevice As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblCUPhyshdlcDevice As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboCUPhysIECDevice As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents gboDeviceAddress As System.Windows.Forms.GroupBox
End Class
