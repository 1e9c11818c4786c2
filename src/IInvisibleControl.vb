''' <summary>
''' Marks a control that is never shown to the user (a hidden container). The main window leaves
''' such controls alone when it disables the inputs of a result dialog.
''' </summary>
Public Interface IInvisibleControl
End Interface
