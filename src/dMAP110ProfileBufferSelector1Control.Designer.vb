Imports NORLANIA.dMAP110.WPF

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dMAP110ProfileBufferSelector1Control
    Inherits NORLANIA.MAP.Client.GUILayer.Windows.ProfileBufferSelector1Control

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
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dMAP110ProfileBufferSelector1Control))
        Me.gboRestrictingObject.SuspendLayout()
        CType(Me.errRestrictingObject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dMAP110ProfileBufferSelector1Control
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "dMAP110ProfileBufferSelector1Control"
        Me.gboRestrictingObject.ResumeLayout(False)
        CType(Me.errRestrictingObject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
