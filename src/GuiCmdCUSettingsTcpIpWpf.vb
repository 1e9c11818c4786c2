' Edits a device's TCP/IP and GPRS settings through a WPF feature. InitFeature records the view
' model's IP address mode in m_IPAddressMode. PrepareWrite later compares the current mode with
' that snapshot: if the mode is unchanged, the pending changes on the IP address mode and DHCP
' rows are accepted. The rows of GPRS user name, GPRS password, IPT password and randomisation
' offset are accepted too whenever their checkbox is unchecked. AcceptChanges returns each row to
' the Unchanged state, so those values no longer count as modified. The dialog is sized from the
' feature control's minimum size plus fixed margins.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.Server.ThreadedExecution
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common
Imports System.Windows

Public Class GuiCmdCUSettingsTcpIpWpf

    Inherits GuiCmdWpfFeatureDialogBaseClass
    ''' <summary>
    ''' Stays -1 when InitFeature finds no CUSettingsTcpIpFeatureViewModel; PrepareWrite then treats
    ''' the mode as unchanged only if the view model also reports -1.
    ''' </summary>
    Dim m_IPAddressMode As Integer = -1

#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

#End Region

#Region "InitFeature Methods"

    ''' <summary>
    ''' Instantiates the device doc feature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        Feature = New CUSettingsTcpIpFeature(aFeatureTitle, _
                                             WpfDeviceInformation, _
                                             MAP110Client, _
                                             GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                             GetCommandParameters())
        If Feature IsNot Nothing Then
            Dim currentViewModel = TryCast(Feature.FeatureControlViewModel, CUSettingsTcpIpFeatureViewModel)
            If currentViewModel IsNot Nothing Then
                m_IPAddressMode = currentViewModel.CUSettingsTcpIpConfigurationViewModel.IPAddressMode
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' The dialog gets 100 extra height and 50 extra width over the control's minimums. For
    ''' example, MinHeight 400 and MinWidth 600 give a dialog of 500 by 650, used both as its
    ''' minimum and as its starting size.
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        'StarWars DE3K-36881 , PBI #112974 ,Display of send and receive text has to be added to the depiction layer
        Dim InitialHeight = Feature.FeatureControl.MinHeight + 100.0
        m_FeatureDlg.MinHeight = InitialHeight
        m_FeatureDlg.Height = InitialHeight
        Dim InitialWidth = Feature.FeatureControl.MinWidth + 50.0
        m_FeatureDlg.MinWidth = InitialWidth
        m_FeatureDlg.Width = InitialWidth
    End Sub

    Protected Overrides Sub PrepareWrite()
        Dim currentDeviceFeature = TryCast(Feature, CUSettingsTcpIpFeature)
        If currentDeviceFeature IsNot Nothing Then
            Dim currentViewModel = TryCast(currentDeviceFeature.FeatureControlViewModel, CUSettingsTcpIpFeatureViewModel)
            If currentViewModel IsNot Nothing Then
                ' The mode and DHCP rows are accepted together, and only when the user left the
                ' address mode where it was when the feature was created.
                If (m_IPAddressMode = currentViewModel.CUSettingsTcpIpConfigurationViewModel.IPAddressMode) Then
                    If currentDeviceFeature.Ref_IP_ADDRESS_MODE IsNot Nothing Then
                        currentDeviceFeature.Ref_IP_ADDRESS_MODE.ModelRow.AcceptChanges()
                    End If

                    If currentDeviceFeature.Ref_IP_USE_DHCP IsNot Nothing Then
                        currentDeviceFeature.Ref_IP_USE_DHCP.ModelRow.AcceptChanges()
                    End If
                End If
                'DE1850
                If currentViewModel.CUSettingsTcpIpGprsViewModel.IsCheckedGPRSUserName = False AndAlso currentDeviceFeature.Ref_GPRS_USER_NAME IsNot Nothing Then
                    ' A field whose checkbox is unchecked has its row changes accepted, so an edit
                    ' left behind in it isn't pending at write time; the same rule follows for
                    ' both passwords and the randomisation offset.
                    currentDeviceFeature.Ref_GPRS_USER_NAME.ModelRow.AcceptChanges()
                End If
                If currentViewModel.CUSettingsTcpIpGprsViewModel.IsCheckedGPRSPassword = False AndAlso currentDeviceFeature.Ref_GPRS_PASSWORD IsNot Nothing Then
                    currentDeviceFeature.Ref_GPRS_PASSWORD.ModelRow.AcceptChanges()
                End If
                If currentViewModel.CUSettingsTcpIpConfigurationViewModel.IsCheckedIPTPassword = False AndAlso currentDeviceFeature.Ref_IPT_PASSWORD IsNot Nothing Then
                    currentDeviceFeature.Ref_IPT_PASSWORD.ModelRow.AcceptChanges()
                End If
                If currentViewModel.CUSettingsTcpIpGprsViewModel.IsCheckedMaxRandomisationOffset = False AndAlso currentDeviceFeature.Ref_GPRS_RANDOMISATION_OFFSET IsNot Nothing Then
                    currentDeviceFeature.Ref_GPRS_RANDOMISATION_OFFSET.ModelRow.AcceptChanges()
                End If
            End If

        End If

    End Sub

#End Region

#Region "CommandExecution Methods"

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
    End Sub

#End Region

End Class
