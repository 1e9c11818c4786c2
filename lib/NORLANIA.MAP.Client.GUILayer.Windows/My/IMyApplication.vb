Namespace NORLANIA.MAP.Client.GUILayer.Windows.My

    ''' <summary>
    ''' What a client form needs from its application object (My.Application of the client).
    ''' </summary>
    Public Interface IMyApplication
        ReadOnly Property dMAPApplication As IMydMAPApplication
    End Interface

    ''' <summary>
    ''' Client-specific services of the application object: the splash screen can be sent behind
    ''' other windows (a login dialog) and brought back.
    ''' </summary>
    Public Interface IMydMAPApplication
        Sub SendSplashScreenToBack()
        Sub BringSplashScreenToFront()
    End Interface

End Namespace
