' Runs the GSM installation command as a continuous-read dialog whose values keep updating.
' InitFeature ensures DeviceInfos exists and puts the repetition interval into the header
' parameters. It then picks GsmInstallationFeature2 for Picasso firmware and
' GsmInstallationFeature otherwise. InitFeatureDialog applies the same Picasso test to pick the
' matching cast and switches the session to StayOpen. InitFeature must run first, because the
' dialog step needs DeviceInfos and Feature. The description subset is CU for CU firmware, or by
' command name when there is no device info, and RMD otherwise.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.Server.ThreadedExecution
Imports System.Windows
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.MAP.Common

''' <summary>
''' Command class for Set GSM Installation Change command that supports continous value updates in the View
''' </summary>
Public Class GuiCmdGSMInstallation2

    Inherits GuiCmdWpfContinuousReadFeatureDialogBaseClass


#Region "Constructors"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' The session starts with Open; InitFeatureDialog later changes the execution manager to
        ' StayOpen.
        m_SessionAction = ExecutionManager.SessionActions.Open
        UseScrollView = True 'StarWars DE3K-5306 fixed by StarWars DE3K-5716 fix ..
    End Sub

    ''' <summary>
    ''' Instantiates the device doc feature
    ''' </summary>
    ''' <param name="aFeatureTitle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean


        If DeviceInfos Is Nothing Then
            ' The fallback device info takes the model, firmware and configuration from
            ' WpfDeviceInformation and leaves the device ID empty.
            DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation("", DirectCast(WpfDeviceInformation, dMAP.Common.DeviceInfo).ModelId, WpfDeviceInformation.FirmwareVersion, WpfDeviceInformation.ConfigurationString, "", "")
        End If

        ' Added before GetParameters below, so the feature receives the current repetition
        ' interval among its parameters.
        CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, "REPETITION_INTERVAL", m_RepetitionInterval.ToString)
        If DeviceInfos.isPicassoFirmware Then
            Feature = New NORLANIA.dMAP110.WPF.GsmInstallationFeature2(aFeatureTitle, _
                                                            WpfDeviceInformation, DeviceInfos, MAP110Client, _
                                                            GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                            GetParameters(CmdHeader.Parameters))
        Else
            Feature = New NORLANIA.dMAP110.WPF.GsmInstallationFeature(aFeatureTitle, _
                                                           WpfDeviceInformation, DeviceInfos, MAP110Client, _
                                                           GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                            GetParameters(CmdHeader.Parameters))
        End If
        Return True
    End Function

#End Region


    Protected Overrides Sub InitFeatureDialog()
        ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.StayOpen
        Dim ContinuousReadDialog As dMAP110ContinuousReadFeatureDialog
        ' This repeats the Picasso test from InitFeature, so the cast matches the created feature
        ' as long as DeviceInfos hasn't changed in between; a mismatch would make CType throw.
        If DeviceInfos.isPicassoFirmware Then
            ContinuousReadDialog = New dMAP110ContinuousReadFeatureDialog(Feature.Label, CType(Feature, GsmInstallationFeature2), UseScrollView)

        Else
            ContinuousReadDialog = New dMAP110ContinuousReadFeatureDialog(Feature.Label, CType(Feature, GsmInstallationFeature), UseScrollView)

        End If
        ' The dialog is initialised before it is stored, and the owner is set only once
        ' m_ContinuousReadFeatureDialog refers to it.
        ContinuousReadDialog.Init()
        m_ContinuousReadFeatureDialog = ContinuousReadDialog
        SetFeatureDialogOwner()

    End Sub


    Private ReadOnly Property IsCU As Boolean
        Get
            Dim lIsCu As Boolean
            If DeviceInfos IsNot Nothing Then
                lIsCu = DeviceInfos.isCuFirmware
            Else
                ' Without device info, only the exact command name "CU_GSMInstall" counts as CU.
                lIsCu = ("CU_GSMInstall" = CommandName)
            End If
            Return lIsCu
        End Get
    End Property

    Protected Overrides ReadOnly Property CommandDataSetSubset As DeviceDescriptionDataSet.Subsets
        Get
            If IsCU Then
                Return DeviceDescriptionDataSet.Subsets.CU
            Else
                Return DeviceDescriptionDataSet.Subsets.RMD
            End If
        End Get
    End Property

End Class
