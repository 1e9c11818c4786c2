' Chooses between two modem setup features by the device model ID and creates the chosen one
' through InitFeatureBase. InitFeatureNames must run first because it fills m_ModemSetupFeature,
' which InitFeature passes on as the feature name.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdGPRSModemSetupFeature
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Name of the feature type to create; it is reset on each InitFeatureNames call.
    ''' </summary>
    Private m_ModemSetupFeature As String

#Region " Constructors "

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

#End Region

#Region " Implementation "

    Protected Overrides Function InitFeature( _
            ByVal aFeatureTitle As String) _
        As Boolean

        InitFeatureNames()
        GetParameters(CmdHeader.Parameters)

        Dim tFeature As DeviceDocFeature = InitFeatureBase(aFeatureTitle, m_ModemSetupFeature)
        ' A Nothing result is still stored in Feature, and InitFeature still returns True.
        If Not IsNothing(tFeature) Then
            'keep the feature visible for read commands
            If Me.CommandType = CommandTypes.ReadCmd Then
                tFeature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
            End If
        End If

        Feature = tFeature
        Return True
    End Function

    Private Sub InitFeatureNames()

        Dim DeviceMLFB As String = DeviceModelID
        'E360 and E355 devices use the ModemSetupFeatureV2, all others the old ModemSetupFeature
        m_ModemSetupFeature = GetType(ModemSetupFeature).Name

        ' Only IDs of at least seven characters are checked, and only their first four characters
        ' count. An ID beginning "E355" selects "ModemSetupFeatureV2", while a shorter or empty ID
        ' keeps ModemSetupFeature.
        If Not String.IsNullOrEmpty(DeviceMLFB) AndAlso DeviceMLFB.Length >= 7 Then
            Dim tModelType As String = DeviceMLFB.Substring(0, 4)
            If tModelType = "E360" OrElse tModelType = "E355" Then
                m_ModemSetupFeature = "ModemSetupFeatureV2"
            End If
        End If

    End Sub

#End Region

End Class
