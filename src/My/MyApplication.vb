Namespace My

    ' The generated part (MyApplication.Designer.vb) creates this object in its constructor.
    Partial Friend Class MyApplication

        Private m_dMAPApplication As Global.NORLANIA.MAP.Client.GUILayer.Windows.My.IMydMAPApplication = Nothing

    End Class

End Namespace
