Option Strict On
Option Explicit On


Namespace My

    Partial Friend Class MyApplication
        Implements Global.NORLANIA.MAP.Client.GUILayer.Windows.My.IMyApplication

        Friend ReadOnly Property dMAPApplication() As Global.NORLANIA.MAP.Client.GUILayer.Windows.My.IMydMAPApplication Implements Global.NORLANIA.MAP.Client.GUILayer.Windows.My.IMyApplication.dMAPApplication
            Get
                Return m_dMAPApplication
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            m_dMAPApplication = New Global.NORLANIA.dMAP110.Client.Forms.My.MydMAPApplication(Me)
            Me.IsSingleInstance = false
            Me.EnableVisualStyles = true
            Me.SaveMySettingsOnExit = true
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.NORLANIA.dMAP110.Client.Forms.dMAP110
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.NORLANIA.dMAP110.Client.Forms.dMAP110SplashScreen
        End Sub
    End Class
End Namespace
