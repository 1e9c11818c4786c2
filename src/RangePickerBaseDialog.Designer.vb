<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RangePickerBaseDialog
    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form-Designer generierter Code "

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'RangePickerBaseDialog
        '
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Name = "RangePickerBaseDialog"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
