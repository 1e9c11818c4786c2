' Shows a consumer-message feature in a WPF dialog. InitFeature builds the feature from the device
' information, the client, the model references taken from the header's model mapping, and the
' command parameters. For read commands it also marks the feature visible. InitFeatureDialog lets
' the base set up the dialog and then gives it a fixed, resizable size.
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Common

Public Class GuiCmdConsumerMessage
    Inherits GuiCmdWpfFeatureDialogBaseClass
    ''' <summary>
    ''' standard command ctor
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, _
                   ByVal aCommandName As String, _
                   ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    ''' <summary>
    ''' init feature and feature dialog
    ''' </summary>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Me.Feature = New ComsumerMessageFeature(aFeatureTitle, _
                                                CType(Me.WpfDeviceInformation, DeviceInfo), _
                                                Me.MAP110Client, _
                                                GetModelReferences(CmdHeader.ModelMapping, Nothing), _
                                                Me.GetCommandParameters())

        ' Only read commands force the feature visible; other command types keep whatever
        ' visibility the feature already has.
        If Not IsNothing(Me.Feature) AndAlso (GuiCmdBase.CommandTypes.ReadCmd = CommandType) Then
            Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
        End If
        Return True
    End Function

    Protected Overrides Sub InitFeatureDialog()
        ' The base call runs first, so the size settings below override any it applies.
        MyBase.InitFeatureDialog()
        ' With SizeToContent set to Manual, WPF keeps the explicit 400 by 300 size instead of
        ' fitting the window to its content. The minimums stop the user shrinking it below 200 by
        ' 100.
        CType(m_FeatureDlg, System.Windows.Window).SizeToContent = System.Windows.SizeToContent.Manual
        CType(m_FeatureDlg, System.Windows.FrameworkElement).MinHeight = 100
        CType(m_FeatureDlg, System.Windows.FrameworkElement).Height = 300
        CType(m_FeatureDlg, System.Windows.FrameworkElement).Width = 400
        CType(m_FeatureDlg, System.Windows.FrameworkElement).MinWidth = 200
    End Sub

End Class
