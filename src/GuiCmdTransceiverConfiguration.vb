' Runs the transceiver configuration feature in a manually sized window with a 420 x 650 minimum
' client size. InitFeature first picks the feature name from the device model ID, then builds the
' feature by that name and marks it always visible for read commands.
Imports System.Drawing
Imports System.Windows
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Client.GUILayer.Windows

Public Class GuiCmdTransceiverConfiguration
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Private m_EthernetInterfaceFeature As String

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

#Region " Init Dialog"

    Protected Overloads Overrides Sub InitDialog()
        MyBase.InitDialog()
        m_CmdWindow.SizeToContent = SizeToContent.Manual
        m_CmdWindow.MinHeight = 650
        m_CmdWindow.MinWidth = 420
        m_WpfHostDlg.ClientSize = New System.Drawing.Size(CType(m_CmdWindow.MinWidth, Integer), CType(m_CmdWindow.MinHeight, Integer))
    End Sub
#End Region

#Region " Init Feature"

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        InitFeatureNames()
        GetParameters(CmdHeader.Parameters)
        Dim DevDocFeature As DeviceDocFeature = InitFeatureBase(aFeatureTitle, m_EthernetInterfaceFeature)
        If (Not IsNothing(DevDocFeature)) Then
            If (CommandTypes.ReadCmd = CommandType) Then
                DevDocFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.AlwaysVisible
            End If
        End If
        Feature = DevDocFeature
        Return True
    End Function
#End Region

#Region " Private Methods"

    ''' <summary>
    ''' The name defaults to the TransceiverConfigurationFeature type name. An empty ID, or one
    ''' shorter than 7 characters, keeps that default. An ID starting with "E360", such as
    ''' "E360ABC", sets the literal string "TransceiverConfigurationFeature".
    ''' </summary>
    Private Sub InitFeatureNames()
        Dim devId As String = DeviceModelID()

        m_EthernetInterfaceFeature = GetType(NORLANIA.dMAP110.WPF.TransceiverConfigurationFeature).Name()
        If String.IsNullOrEmpty(devId) Then
            Exit Sub
        Else
            If Not 7 <= devId.Length Then
                Exit Sub
            End If
        End If

        Select Case devId.Substring(0, 4)
            Case "E360"
                m_EthernetInterfaceFeature = "TransceiverConfigurationFeature"

        End Select
    End Sub
#End Region

End Class
