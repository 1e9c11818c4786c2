' Runs the wireless M-Bus HAN configuration feature in a dialog with a scroll view enabled. The
' feature is created through InitFeatureBase by type name. For read commands it is hidden. The
' resulting feature, possibly Nothing, is stored as the command's feature, and True is returned
' either way.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports System.Windows
Imports System.Windows.Controls
Imports NORLANIA.General.Common

Public Class GuiCmdWirelessMBusHanConfigurationFeature
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

    ''' <summary>
    ''' Ctor for feature dll
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' This command turns the scroll view on, unlike the other feature commands here, which
        ' turn it off.
        UseScrollView = True

    End Sub


#End Region

#Region "Methods"

#Region "Feature Dialog"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Dim retVal As DeviceDocFeature = Nothing
        Dim _lCommandParameters = GetParameters(CmdHeader.Parameters)
        ' The feature type is located by its name string, and the call may return Nothing.
        retVal = InitFeatureBase(aFeatureTitle, GetType(WirelessMBusHanConfigurationFeature).Name)

        If Not IsNothing(retVal) _
          AndAlso CommandTypes.ReadCmd = CommandType Then
            ' Only plain read commands hide the feature; other command types leave its visibility
            ' unchanged.
            retVal.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
        End If

        Feature = retVal

        Return True

    End Function
#End Region

#End Region

End Class
