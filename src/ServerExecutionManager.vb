Option Strict On
Option Explicit On

Namespace Global.NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The commands name the session actions both through the program's own ExecutionManager and
    ''' through this name. Deriving from the program's class makes both names denote one enum
    ''' (ExecutionManager.SessionActions), so the values pass between them without conversion.
    ''' </summary>
    Public Class ExecutionManager
        Inherits Global.NORLANIA.dMAP110.Client.Forms.ExecutionManager

        Public Sub New(ByVal aClient As Global.NORLANIA.dMAP110.Client.Forms.dMAP110)
            MyBase.New(aClient)
        End Sub

    End Class

End Namespace
