' Declares a firmware-update command whose constructor passes the main frame, command name and
' type to the base class, and whose overridden handler, dialog, output and image-file members are
' all empty.
Option Explicit On


Imports System


Public Class GuiCmdFirmwareUpdateCosem
    Inherits GuiCmdFirmwareUpdateBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub


    Public Overrides Sub LogicHandler()
    End Sub

    Protected Overrides Sub CreateDialogs()
    End Sub

    Protected Overrides Sub DisposeDialogs()
    End Sub

    Public Overrides Sub GenerateOutputString()
    End Sub

    Public Overrides Sub FetchExistingImageFiles(ByVal aFullFileNameNoExtension As String)
    End Sub
End Class
