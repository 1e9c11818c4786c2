' Shows and sets IEC time and date through IECTimeDateFeature, created with the calendar base from
' the client options and a False final flag. The output text is the command's configured output
' text followed by the feature's OutputString. The dialog fits its content and can't be resized.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF


Public Class GuiCmdIECTimeDate

    Inherits GuiCmdIECWpfValueCollectionBaseClass

#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Me.Tracer.Trace(Me.GetType.Name)
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Feature = New IECTimeDateFeature(aFeatureTitle, MAP110Client, MAP110Client.Options.CalendarBase, False)
        Return True

    End Function

    ''' <summary>
    ''' Example: output text "Time: " and OutputString "12:00" give "Time: 12:00". If Feature isn't
    ''' an IECTimeDateFeature, only the output text is returned.
    ''' </summary>
    Protected Overrides Function GetOutputString(ByRef values As System.Collections.Specialized.NameValueCollection) As String
        'Set the added part
        Dim sCmdDescription As String = CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        Dim lIecTimeDateFeature = TryCast(Feature, IECTimeDateFeature)
        If Not lIecTimeDateFeature Is Nothing Then
            sCmdDescription = sCmdDescription & lIecTimeDateFeature.OutputString
        End If
        Return sCmdDescription
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Sizing is set after the base builds m_FeatureDlg; with NoResize the dialog keeps the
        ' content-fitted size.
        m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
    End Sub

#End Region

End Class
