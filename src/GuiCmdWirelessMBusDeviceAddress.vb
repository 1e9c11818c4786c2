' Runs the wireless M-Bus device address feature in a dialog that sizes itself to its content and
' cannot be resized. The feature is created through InitFeatureBase by type name. For read
' commands it is hidden before being stored as the command's feature.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF
Imports System.Media
Imports NORLANIA.dMAP110.Common
Imports System.Windows
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows.Controls
Imports NORLANIA.General.Common

Public Class GuiCmdWirelessMBusDeviceAddress
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        UseScrollView = False

    End Sub

#End Region

#Region "Feature Dialog"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Dim retVal As dMAP.Client.WPF.DeviceDocFeature = Nothing

        ' InitFeatureBase may return Nothing, so visibility is set only when a feature came back.
        retVal = InitFeatureBase(aFeatureTitle, GetType(WirelessMBusDeviceAddressFeature).Name)

        If Not IsNothing(retVal) _
          AndAlso CommandTypes.ReadCmd = CommandType Then
            ' Only plain read commands hide the feature; write and read/write commands keep it as
            ' created.
            retVal.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
        End If

        Feature = retVal

        Return True

    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Runs after the base dialog setup, so these sizing settings replace whatever the base
        ' set.
        m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
    End Sub

#End Region

End Class
