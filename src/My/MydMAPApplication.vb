Namespace My

    ''' <summary>
    ''' The client services of My.Application: moves the splash screen behind other windows (so
    ''' that a login dialog can be seen) and back in front. The splash screen may belong to another
    ''' thread, so every call goes through Invoke when needed.
    ''' </summary>
    Friend Class MydMAPApplication
        Implements Global.NORLANIA.MAP.Client.GUILayer.Windows.My.IMydMAPApplication

        Private ReadOnly m_Application As MyApplication

        Public Sub New(ByVal aApplication As MyApplication)
            m_Application = aApplication
        End Sub

        Private ReadOnly Property SplashScreen As Form
            Get
                If m_Application Is Nothing Then Return Nothing
                Dim splash As Form = m_Application.SplashScreen
                If splash Is Nothing OrElse splash.IsDisposed OrElse Not splash.IsHandleCreated Then Return Nothing
                Return splash
            End Get
        End Property

        Public Sub SendSplashScreenToBack() Implements Global.NORLANIA.MAP.Client.GUILayer.Windows.My.IMydMAPApplication.SendSplashScreenToBack
            Dim splash As Form = SplashScreen
            If splash Is Nothing Then Return
            If splash.InvokeRequired Then
                splash.Invoke(New MethodInvoker(AddressOf SendSplashScreenToBack))
            Else
                ' Without a window manager (Mono on a bare X server) lowering a window is not
                ' enough to uncover a dialog, so the splash screen is also hidden.
                splash.TopMost = False
                splash.SendToBack()
                splash.Visible = False
            End If
        End Sub

        Public Sub BringSplashScreenToFront() Implements Global.NORLANIA.MAP.Client.GUILayer.Windows.My.IMydMAPApplication.BringSplashScreenToFront
            Dim splash As Form = SplashScreen
            If splash Is Nothing Then Return
            If splash.InvokeRequired Then
                splash.Invoke(New MethodInvoker(AddressOf BringSplashScreenToFront))
            Else
                splash.Visible = True
                splash.TopMost = True
                splash.BringToFront()
            End If
        End Sub

    End Class

End Namespace
