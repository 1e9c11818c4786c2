' Primary data adaptation command for the E650 feature. The constructor loads the header
' parameters and adds the command type under "CommandType", and InitFeature loads them again
' before building the feature. The command window is sized manually. PrepareWrite hands the
' pre-write step to the feature's view model when it is of the E650 type.
Imports NORLANIA.dMAP110

Public Class GuiCmdPDA_E650
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandParameters = GetParameters(Me.CmdHeader.Parameters)
        m_CommandParameters.Add("CommandType", aCommandType.ToString())
        UseScrollView = True
    End Sub


    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        ' The feature receives the collection loaded here, not the one prepared in the
        ' constructor.
        m_CommandParameters = GetParameters(Me.CmdHeader.Parameters)

        Feature = New WPF.E650PrimaryDataAdaptationFeature(AFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client,
            Me.GetModelReferences(Me.CmdHeader.ModelMapping),
            m_CommandParameters)

        Return True
    End Function

    Protected Overrides Sub InitDialog()
        MyBase.InitDialog()
        ' Set after MyBase.InitDialog, so manual sizing applies to the window it has set up.
        m_CmdWindow.SizeToContent = Windows.SizeToContent.Manual
    End Sub

    Protected Overrides Sub PrepareWrite()
        If Feature IsNot Nothing Then
            ' Nothing happens when Feature is Nothing or its view model is of another type.
            Dim _VM As WPF.E650PrimaryDataAdaptationFeatureViewModel = TryCast(Feature.FeatureControlViewModel, WPF.E650PrimaryDataAdaptationFeatureViewModel)
            If _VM IsNot Nothing Then
                _VM.PrepareWrite()
            End If
        End If

    End Sub
End Class
