<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dMAP110ProfileBufferControl
    Inherits MAP.Client.GUILayer.Windows.ProfileBufferControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'This call is required by the designer.
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'dMAP110ProfileBufferControl (subcontrol - don't set properties here)
        '
        Me.CompactReadDataRecoveryEnabled = True
        Me.Name = "dMAP110ProfileBufferControl"
        Me.ResumeLayout(False)

    End Sub
End Class
