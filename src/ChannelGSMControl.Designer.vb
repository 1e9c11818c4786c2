<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelGSMControl
    Inherits ChannelModemEthernetBaseControl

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
        Me.grpCommSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'tboDlmsResponse
        '
        Me.tboDlmsResponse.Cursor = System.Windows.Forms.Cursors.IBeam
        '
        'cboHDLCAccessProtection
        '
        Me.cboHDLCAccessProtection.Cursor = System.Windows.Forms.Cursors.Default
        '
        'cboIECAccessProtection
        '
        Me.cboIECAccessProtection.Cursor = System.Windows.Forms.Cursors.Default
        '
        'cboStartBaudRate
        '
        Me.cboStartBaudRate.Cursor = System.Windows.Forms.Cursors.Default
        '
        'cboIntecharTimeout
        '
        Me.cboIntecharTimeout.Cursor = System.Windows.Forms.Cursors.Default
        '
        'cboInitialProtocol
        '
        Me.cboInitialProtocol.Cursor = System.Windows.Forms.Cursors.Default
        '
        'lblInitialProtocol
        '
        Me.lblInitialProtocol.UseWaitCursor = True
        '
        'lblDlmsResponse
        '
        Me.lblDlmsResponse.UseWaitCursor = True
        '
        'lblHDLCAccessProtection
        '
        Me.lblHDLCAccessProtection.UseWaitCursor = True
        '
        'lblIECAccessProtection
        '
        Me.lblIECAccessProtection.UseWaitCursor = True
        '
        'lblStartBaudRate
        '
        Me.lblStartBaudRate.UseWaitCursor = True
        '
        'lblIntecharTimeout
        '
        Me.lblIntecharTimeout.UseWaitCursor = True
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Cursor = System.Windows.Forms.Cursors.Default
        '
        'ChannelGSMControl
        '
        Me.Name = "ChannelGSMControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
