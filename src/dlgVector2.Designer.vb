<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgVector2
    Inherits NORLANIA.dMAP110.Client.Forms.dlgCockpitBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgVector2))
        Me.ctrlVector = New NORLANIA.dMAP110.Chart.VectorControl()
        Me.SuspendLayout()
        '
        'ctrlVector
        '
        resources.ApplyResources(Me.ctrlVector, "ctrlVector")
        Me.ctrlVector.FieldRotationFactor = 1
        Me.ctrlVector.Frequency_Value = 0.0R
        Me.ctrlVector.Frequency_Value_Unit = Nothing
        Me.ctrlVector.I_Transformation_Factor = 0.0R
        Me.ctrlVector.I1_Angle = 0.0R
        Me.ctrlVector.I1_Angle_Unit = Nothing
        Me.ctrlVector.I1_Value = 0.0R
        Me.ctrlVector.I1_Value_Unit = Nothing
        Me.ctrlVector.I2_Angle = 0.0R
        Me.ctrlVector.I2_Angle_Unit = Nothing
        Me.ctrlVector.I2_References_U2 = False
        Me.ctrlVector.I2_Value = 0.0R
        Me.ctrlVector.I2_Value_Unit = Nothing
        Me.ctrlVector.I3_Angle = 0.0R
        Me.ctrlVector.I3_Angle_Unit = Nothing
        Me.ctrlVector.I3_References_U3 = False
        Me.ctrlVector.I3_Value = 0.0R
        Me.ctrlVector.I3_Value_Unit = Nothing
        Me.ctrlVector.In_Value = 0.0R
        Me.ctrlVector.In_Value_Unit = Nothing
        Me.ctrlVector.Name = "ctrlVector"
        Me.ctrlVector.Title = ""
        Me.ctrlVector.U_Transformation_Factor = 0.0R
        Me.ctrlVector.U1_Value = 0.0R
        Me.ctrlVector.U1_Value_Unit = Nothing
        Me.ctrlVector.U2_Angle = 0.0R
        Me.ctrlVector.U2_Angle_Unit = Nothing
        Me.ctrlVector.U2_Value = 0.0R
        Me.ctrlVector.U2_Value_Unit = Nothing
        Me.ctrlVector.U3_Angle = 0.0R
        Me.ctrlVector.U3_Angle_Unit = Nothing
        Me.ctrlVector.U3_Value = 0.0R
        Me.ctrlVector.U3_Value_Unit = Nothing
        '
        'dlgVector2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctrlVector)
        Me.Name = "dlgVector2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ctrlVector As NORLANIA.dMAP110.Chart.VectorControl

End Class
