' Opens the feature named NetworkCTVTFeatureV2 in a WPF feature dialog, read-only for a read
' command.
#Region " Imports "

Imports System.Windows.Forms
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF

#End Region

Public Class GuiCmdPDA_E360
  Inherits NORLANIA.dMAP110.Client.Forms.GuiCmdWpfFeatureDialogBaseClass


#Region " Constructor "
  Public Sub New(ByRef aMainFrame As NORLANIA.dMAP110.Client.Forms.dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    ' Unlike its sibling commands, this one stores no parameter map; InitFeature reads one into a
    ' local variable.
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    Me.ThrowGUIException = False
    Me.UseScrollView = False
  End Sub
#End Region

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    Dim mCommandParameters As Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)

    ' InitFeatureBase looks the feature up by class name. Visibility is set only when a feature is
    ' found, but the method returns True in both cases.
    Dim mFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = InitFeatureBase(aFeatureTitle, "NetworkCTVTFeatureV2")

    If Not IsNothing(mFeature) Then
      If CommandTypes.ReadCmd = Me.CommandType Then mFeature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    End If


    Me.Feature = mFeature
    Return True
  End Function

End Class
