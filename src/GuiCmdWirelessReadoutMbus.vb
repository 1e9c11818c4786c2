Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF
Imports System.Data
Imports System.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common

Public Class GuiCmdWirelessReadoutMbus
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = True

    End Sub
#End Region

#Region "Feature Dialog"

    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        Dim _lCommandParameters = GetParameters(CmdHeader.Parameters)
        Dim retVal As DeviceDocFeature = Nothing

        ' Looks up or creates the feature under the WirelessReadoutMbusFeature type name, and the
        ' guard below allows for it coming back as Nothing.
        retVal = InitFeatureBase(AFeatureTitle, GetType(WirelessReadoutMbusFeature).Name)

        ' On a read command the feature starts hidden, and DoPostExecute_ReadCommand shows it
        ' again once the read has finished.
        If Not IsNothing(retVal) _
          AndAlso CommandTypes.ReadCmd = CommandType Then
            retVal.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
        End If

        Feature = retVal

        Return True

    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
    End Sub


#End Region

#Region "PostExecute"

    ''' <summary>
    ''' The base read post-execute is not called. The dialog is built and the feature made
    ''' visible, so read results are shown even though InitFeature hid the feature for ReadCmd.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' The dialog is built and set as the child dialog before the feature is shown, so the view
        ' model has a dialog by the time its data loads.
        InitDialog()
        SetNewChildDialog(False)
        Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
        ' LoadData is skipped when no view model is attached to the feature, and the feature stays
        ' visible either way.
        If Not Me.Feature.FeatureControlViewModel Is Nothing Then
            Me.Feature.FeatureControlViewModel.LoadData()
        End If
    End Sub

#End Region


End Class
