Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF


''' <summary>
''' Dialog command for the communication-unit init strings. Unlike the other CU settings dialogs
''' it uses a scroll view.
''' </summary>
Public Class GuiCmdCUSettingsInitStringsWpf
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "constructors"


    ''' <summary>
    ''' initializing constructor
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ' This is the only CU settings command here with a scroll view. The others set it to
        ' False.
        UseScrollView = True
    End Sub

#End Region

#Region "methods"


    ''' <summary>
    ''' <c>Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean</c>
    ''' initializes the feature or the feature view-model.
    ''' </summary>
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        ' The feature receives the command parameters as returned by GetCommandParameters.
        Feature = New CUSettingsInitStringsFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client,
                                                      GetModelReferences(CmdHeader.ModelMapping),
                                                      GetCommandParameters())
        Return True

    End Function

#End Region


End Class
