Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' GUI command for PLC Network Information
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdPLCNetworkInformation

    Inherits GuiCmdWpfFeatureBaseClass

    ''' <summary>
    ''' This dictionary is built once in the constructor, and the same instance is passed to
    ''' every feature that InitFeature creates.
    ''' </summary>
    Private m_CommandParameters As Dictionary(Of String, String) = Nothing

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdPLCNetworkInformation"/> class.
    ''' </summary>
    ''' <param name="aMainFrame">The main frame.</param>
    ''' <param name="aCommandName">Name of the command.</param>
    Public Sub New( _
            ByRef aMainFrame As dMAP110, _
            ByVal aCommandName As String, _
            ByVal aCommandType As CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        ' Dictionary.Add throws if the header parameters already contain "CommandType".
        m_CommandParameters.Add("CommandType", aCommandType.ToString)
        UseScrollView = False

    End Sub

    ''' <summary>
    ''' Inits the feature.
    ''' </summary>
    ''' <param name="AFeatureTitle">The A feature title.</param>
    ''' <returns></returns>
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean

        ' Each call replaces Feature with a new instance that uses the stored parameters.
        Feature = New PLCNetworkInformationFeature(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        Return True

    End Function

End Class
