' Sets up a WPF dialog command that chooses a primary data adaptation feature by device model and
' shows it in a window of set size. The constructor prepares the command parameters. InitFeature
' picks the feature class from WpfDeviceInformation.ModelId, and InitDialog resizes the window
' after the base setup.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Common.Interface
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common

Public Class GuiCmdPDA_E570

    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdPDA_E570"/> class.
    ''' </summary>
    ''' <param name="aMainFrame">The reference to the mainframe.</param>
    ''' <param name="aCommandName">Name of the command to be created.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, _
                            ByVal aCommandName As String, _
                            ByVal aCommandType As CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' Parameters come from the command header, and the command type is added under the
        ' CommandType key.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        m_CommandParameters.Add("CommandType", aCommandType.ToString)

        UseScrollView = False

    End Sub

    ''' <summary>
    ''' Inits the feature.
    ''' </summary>
    ''' <param name="AFeatureTitle">The A feature title.</param>
    ''' <returns></returns>
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean

        ' The field is set again from the header here, so the feature gets the object this call
        ' returns.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)

        ' The two exact model ids are checked before the prefix checks. V830404 also starts with
        ' V83, so moving this test later would send it to the V3 feature. ModelId must not be
        ' Nothing here, because the StartsWith calls below would then fail.
        If String.Equals(WpfDeviceInformation.ModelId, "V820303") OrElse String.Equals(WpfDeviceInformation.ModelId, "V830404") Then
            Feature = New PrimaryDataAdaptationFeatureV2(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)

        ElseIf WpfDeviceInformation.ModelId.StartsWith("V83") Then
            Feature = New PrimaryDataAdaptationFeatureV3(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)

        ElseIf WpfDeviceInformation.ModelId.StartsWith("V84") Then
            Feature = New PrimaryDataAdaptationFeatureV4(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)

        Else
            ' Any other model id, for example one starting with V85 or V82 other than V820303,
            ' gets the first version of the feature.
            Feature = New PrimaryDataAdaptationFeature(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)

        End If

        Return True

    End Function

    ''' <summary>
    ''' Inits the dialog.
    ''' </summary>
    Protected Overrides Sub InitDialog()

        MyBase.InitDialog()
        ' Manual sizing stops the window from fitting itself to its content, so the sizes set next
        ' apply: it opens at 880 by 450 and can shrink to 450 by 400. These come after
        ' MyBase.InitDialog, so they take precedence over any size it sets.
        m_CmdWindow.SizeToContent = System.Windows.SizeToContent.Manual
        m_CmdWindow.MinHeight = 400
        m_CmdWindow.Height = 450
        m_CmdWindow.MinWidth = 450
        m_CmdWindow.Width = 880

    End Sub

End Class
