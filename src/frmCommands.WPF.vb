' Builds the CII port setup dialog command around a CIIPushIntervalFeature. InitFeature creates it
' from both the WPF and the plain device information plus the command header's model references
' and command parameters, and read commands show it partially selected.
Imports System.Windows
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF.My.Resources
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdCIIPortSetup
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Fields"

    Private m_PushIntervalFeature As String
#End Region

#Region "Constructors"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)


    End Sub

    Protected Overrides Sub InitDialog()
        MyBase.InitDialog()

        ' Manual sizing with minimums of 420 by 650; the hosting form's client area is set to the
        ' same size, so the dialog opens at its minimum.
        Me.m_CmdWindow.SizeToContent = SizeToContent.Manual

        Me.m_CmdWindow.MinHeight = 650
        Me.m_CmdWindow.MinWidth = 420

        Me.m_WpfHostDlg.ClientSize = New Drawing.Size(Me.m_CmdWindow.MinWidth, Me.m_CmdWindow.MinHeight)

    End Sub
#End Region

#Region "Methods"
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        Me.Feature = New CIIPushIntervalFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters())

        If Not IsNothing(Me.Feature) AndAlso (CommandTypes.ReadCmd = CommandType) Then
            Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.PartiallySelected
        End If

        Return True
    End Function
#End Region


End Class
