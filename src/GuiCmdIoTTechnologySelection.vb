' Builds the IoT technology selection dialog. initFeatureNames picks the feature class name from
' the device model, and InitFeature creates that feature through the base helper and hides it for
' read commands.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common

Public Class GuiCmdIoTTechnologySelection
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Private m_ModemSettingFeature As String

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        initFeatureNames()

        Dim ParameterDictionary As Generic.Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)
        Dim LoadControlFeature As DeviceDocFeature = InitFeatureBase(aFeatureTitle, m_ModemSettingFeature)

        If Not IsNothing(LoadControlFeature) AndAlso CommandTypes.ReadCmd = CommandType Then
            LoadControlFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.NotVisibleExpanded
        End If

        Feature = LoadControlFeature
        Return True
    End Function

    Private Sub initFeatureNames()
        ' Only a model ID of at least seven characters starting with "E360", such as "E360C01",
        ' sets the scheduler feature name. For any other model the field keeps its previous value,
        ' which is Nothing on first use, and that value is passed to InitFeatureBase.
        Dim modelIdString As String = DeviceModelID
        If Not String.IsNullOrEmpty(modelIdString) Then
            If modelIdString.Length >= 7 Then
                Dim modelPrefix As String = modelIdString.Substring(0, 4)
                If modelPrefix = "E360" Then
                    Me.m_ModemSettingFeature = "IoTTechnologySelectionSchedulerFeature"
                End If
            End If
        End If
    End Sub

End Class
