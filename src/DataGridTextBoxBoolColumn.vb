Imports System.Windows.Forms
Imports System.Drawing
''' <summary>
''' Edit is overridden with an empty body, so cells in this column never open an editor and cannot
''' be edited in the grid.
''' </summary>
Public Class DataGridTextBoxBoolColumn
    Inherits DataGridTextBoxColumn

    'this class do not actually add any functionality to nthe underlying
    'class. It demonstrates that you CAN techically modify existing classes
    'the only case is that you cannot easily changes its DNA .. you would
    'have to create a codemodule which is included in the "real" core class.


    Protected Overrides Sub Edit(ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
    End Sub
End Class
