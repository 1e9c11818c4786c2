Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF

''' <summary>
''' Feature command for the in-home display. It passes parameters from the XML data plus fixed
''' entries.
''' </summary>
Public Class GuiCmdInHomeDisplayFeature
    Inherits GuiCmdWpfFeatureBaseClass

    Private m_CommandParameters As Dictionary(Of String, String) = Nothing

#Region " Constructors "

    Public Sub New(ByRef aMainFrame As dMAP110 _
            , ByVal aCommandName As String _
            , ByVal aCommandType As CommandTypes _
            )
        ' Parameters are built once here and reused on every InitFeature call. If the XML
        ' parameters already hold one of the keys added below, Dictionary.Add throws.
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        'TFS 1940 hardcoded parameters, user shall not see this parameters
        'Capture period currently not visible in the GuiCmd for E360 devices
        m_CommandParameters = GetParameters(CmdHeader.Parameters) 'parameters are taken from the XML data
        'More parameters are set
        m_CommandParameters.Add("CommandType", aCommandType.ToString)
        ' Each of these keys maps to four values separated by "|", which are passed to the feature
        ' as they stand.
        m_CommandParameters.Add("LN0001180100FF", "0001180201FF|0001180202FF|0001180203FF|0001180204FF")
        m_CommandParameters.Add("LN0002180100FF", "0002180201FF|0002180202FF|0002180203FF|0002180204FF")
        m_CommandParameters.Add("LN0003180100FF", "0003180201FF|0003180202FF|0003180203FF|0003180204FF")
        m_CommandParameters.Add("LN0004180100FF", "0004180201FF|0004180202FF|0004180203FF|0004180204FF")

    End Sub

#End Region

#Region " Implementation "

    ''' <summary>
    ''' Feature initialization
    ''' </summary>
    ''' <param name="AFeatureTitle">The feature title.</param>
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        GetParameters(CmdHeader.Parameters)
        'TFS 1726 Capture period was set as read only. It should not be visible in GUI at all
        Feature = New InHomeDisplayFeature(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), m_CommandParameters)
        Return True
    End Function
#End Region

End Class
