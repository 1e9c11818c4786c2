' Contract for a command that reports its cockpit dialog type and receives a dialog instance.
Option Strict On
Option Explicit On


Public Interface ICmdCockpitBase

    Enum CmdStates
        Loading
        Loaded
        Reading
        Stopped
        Closing
    End Enum

    Function GetDialogType() As Type
    Sub SetDialog(ByRef aDialog As dlgCockpitBase)

End Interface
