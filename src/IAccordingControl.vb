' Contract for an object tied to one linked IDynForms control.
Option Strict On
Option Explicit On
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

Public Interface IAccordingControl

    Property LinkedControl() As IDynForms

End Interface
