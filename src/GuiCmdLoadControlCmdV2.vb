' Builds the load-control dialog by constructing LoadControlCmdFeature directly. It passes the
' header parameters plus a "CommandType" entry, and hides the feature after a write has been
' post-processed.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms.Integration
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdLoadControlCmdV2
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Add throws if the header parameters already contain "CommandType". InitFeature
        ' reassigns m_CommandParameters from the header and adds it again.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        m_CommandParameters.Add("CommandType", aCommandType.ToString())
        m_CommandType = aCommandType
        ThrowGUIException = False
        UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        ' The feature receives the dictionary built here, not the one built in the constructor.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        m_CommandParameters.Add("CommandType", m_CommandType.ToString())
        Me.Feature = New NORLANIA.dMAP110.WPF.LoadControlCmdFeature(AFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        Return True
    End Function

    Protected Overrides Sub DoPostExecute_WriteCommand()
        ' The base post-processing runs first and the feature is hidden afterwards, so
        ' NotVisibleExpanded is the state left after a write.
        MyBase.DoPostExecute_WriteCommand()
        Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.NotVisibleExpanded
    End Sub


End Class
