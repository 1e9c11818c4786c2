<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgProfileBuffer
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgProfileBuffer))
        Me.ctrlProfileBuffer = New NORLANIA.dMAP110.Client.Forms.dMAP110ProfileBufferControl()
        Me.SuspendLayout()
        '
        'ctrlProfileBuffer
        '
        Me.ctrlProfileBuffer.ArrayField = Nothing
        resources.ApplyResources(Me.ctrlProfileBuffer, "ctrlProfileBuffer")
        Me.ctrlProfileBuffer.EditEnabled = False
        Me.ctrlProfileBuffer.ExportToExcelEnabled = True
        Me.ctrlProfileBuffer.Name = "ctrlProfileBuffer"
        Me.ctrlProfileBuffer.OpenEnabled = True
        Me.ctrlProfileBuffer.SaveAsTextEnabled = True
        '
        'dlgProfileBuffer
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ctrlProfileBuffer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "dlgProfileBuffer"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctrlProfileBuffer As dMAP110ProfileBufferControl
End Class
