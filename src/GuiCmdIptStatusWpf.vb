Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common

''' <summary>MAP GuiCmd class for the IptStatus feature which exists for WPF.</summary>
Public Class GuiCmdIptStatusWpf
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>Initializes the class instance.</summary>
    ''' <param name="aMainFrame">Instance of the dMAP frame window.</param>
    ''' <param name="aCommandName">Name of the corresponding command.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' The full name selects the IptStatusFeature from NORLANIA.dMAP110.WPF, which this file
        ' does not import.
        Feature = New NORLANIA.dMAP110.WPF.IptStatusFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetCommandParameters)
        Return True
    End Function
End Class
