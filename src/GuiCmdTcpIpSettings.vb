' Opens the Ethernet/TCP-IP settings WPF feature, choosing which feature by device model.
' InitFeature first sets the feature name from the model ID, then builds it through the base
' helper and makes it read-only for read commands. InitDialog switches the window to manual sizing
' with a 420 by 650 minimum and sizes the hosting form to match.
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdTcpIpSettings
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Feature name to create. InitFeatureNames sets it at the start of each InitFeature call.
    ''' </summary>
    Private m_EthernetInterfaceFeature As String

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub


    Overrides Protected Sub InitDialog()
        MyBase.InitDialog()
        m_CmdWindow.SizeToContent = System.Windows.SizeToContent.Manual
        m_CmdWindow.MinHeight = 650
        m_CmdWindow.MinWidth = 420
        ' The host form's client area takes the WPF minimum width and height, so both start at 420
        ' by 650.
        m_WpfHostDlg.ClientSize = New System.Drawing.Size(CType(m_CmdWindow.MinWidth, Integer), CType(m_CmdWindow.MinHeight, Integer))
    End Sub

    Overrides Protected Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Me.InitFeatureNames()
        Dim sConnectionParameters As Dictionary(Of String, String) = Me.GetParameters(CmdHeader.Parameters)
        Dim fEthernetInterfaceFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = InitFeatureBase(aFeatureTitle, m_EthernetInterfaceFeature)

        If Not IsNothing(fEthernetInterfaceFeature) AndAlso CommandTypes.ReadCmd = Me.CommandType Then
            fEthernetInterfaceFeature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Read
        End If

        Feature = fEthernetInterfaceFeature

        Return True
    End Function

    Private Sub InitFeatureNames()
        Dim model As String = Me.DeviceModelID

        ' The default type name stays for empty model IDs, IDs under seven characters and
        ' unmatched prefixes.
        m_EthernetInterfaceFeature = GetType(NORLANIA.dMAP.Client.WPF.EthernetInterfaceFeature).Name

        'REV 1.10
        If Not String.IsNullOrEmpty(model) Then


            ' IDs shorter than seven characters keep the default even when their prefix would
            ' match.
            If 7 <= model.Length Then
                Dim model4 As String = model.Substring(0, 4)
                Select Case model4
                    Case "E360", "E355"
                        m_EthernetInterfaceFeature = "TcpUdpSetupFeatureV2"
                End Select

                ' Prefix matching is case-sensitive. A listed four-character prefix selects the V2
                ' setup feature, and the listed three-character prefix selects the first setup
                ' feature.
                Dim model3 As String = model.Substring(0, 3)
                Select Case model3
                    Case "V84"
                        m_EthernetInterfaceFeature = "TcpUdpSetupFeature"
                End Select
            End If
        End If

    End Sub
End Class
