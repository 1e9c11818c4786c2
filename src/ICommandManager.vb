' Contract for an object that runs command logic and can end its wizard.
Option Strict On
Option Explicit On

Public Interface ICommandManager

    Sub LogicHandler()

    Sub TerminateWizard()

End Interface
