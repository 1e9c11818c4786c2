' Builds the modem-settings dialog. initFeatureNames picks ModemSettingsFeature or
' ModemSettingsFeatureV2 from the device model, and InitFeature creates the chosen feature through
' the base helper, hiding it for read commands.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdModemSettings
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Private m_ModemSettingFeature As String

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        initFeatureNames()

        Dim ParameterDictionary As Generic.Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)
        Dim LoadControlFeature As DeviceDocFeature = InitFeatureBase(aFeatureTitle, m_ModemSettingFeature)

        ' The feature is hidden only for read commands. InitFeature returns True even when no
        ' feature was created.
        If Not IsNothing(LoadControlFeature) AndAlso CommandTypes.ReadCmd = CommandType Then
            LoadControlFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.NotVisibleExpanded
        End If

        Feature = LoadControlFeature
        Return True
    End Function

    Private Sub initFeatureNames()
        Dim modelIdString As String = DeviceModelID
        ' The default name is set again on every call, before the model checks.
        m_ModemSettingFeature = GetType(ModemSettingsFeature).Name
        If Not String.IsNullOrEmpty(modelIdString) Then
            If modelIdString.Length >= 7 Then
                ' For example, "E360C01" selects ModemSettingsFeatureV2. "E360A01", "E360B01", any
                ' non-E360 model and IDs shorter than seven characters keep ModemSettingsFeature.
                If Not (modelIdString.Equals("E360A01") Or modelIdString.Equals("E360B01")) Then
                    Dim modelPrefix As String = modelIdString.Substring(0, 4)
                    If modelPrefix = "E360" Then
                        Me.m_ModemSettingFeature = "ModemSettingsFeatureV2"
                    End If
                End If
            End If
        End If
    End Sub
End Class
