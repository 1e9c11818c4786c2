' Runs a continuous read of voltage or current harmonics in a WPF dialog. The constructor opens
' the session, and InitFeature adds the repetition interval to the command parameters and builds a
' VoltageCurrentHarmonicsFeature. InitFeatureDialog needs that feature: it switches the session to
' stay open and wraps the feature in a non-resizable dialog. The command name selects which
' device-description subset is read.
Imports System.Windows
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdReadVoltageCurrentHarmonics
    Inherits GuiCmdWpfContinuousReadFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As NORLANIA.dMAP110.Client.Forms.dMAP110, _
                   ByVal aCommandName As String, _
                   ByVal aCommandType As NORLANIA.dMAP110.Client.Forms.GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_SessionAction = ExecutionManager.SessionActions.Open
        UseScrollView = True

    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' hier muss ich aus irgendeinem Grund das RI reinschreiben, da es sonst nicht ausgelesen wird
        If IsNothing(DeviceInfos) Then
            ' Filled from the WPF device information, with empty strings for the device ID and the
            ' last two fields.
            DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation("", WpfDeviceInformation.ModelId, _
                                        WpfDeviceInformation.FirmwareVersion, _
                                        WpfDeviceInformation.ConfigurationString, _
                                        "", _
                                        "")
        End If
        ' Each call appends a new REPETITION_INTERVAL row holding the current m_RepetitionInterval
        ' as text.
        CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, "REPETITION_INTERVAL", m_RepetitionInterval.ToString)

        Feature = New NORLANIA.dMAP110.WPF.VoltageCurrentHarmonicsFeature(aFeatureTitle, _
                                                                       WpfDeviceInformation, _
                                                                       DeviceInfos, _
                                                                       Me.MAP110Client, _
                                                                       GetModelReferences(CmdHeader.ModelMapping), _
                                                                       GetParameters(CmdHeader.Parameters))

        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no feature, no view model, or a view model of another type.
    ''' </summary>
    Private ReadOnly Property ContinuousReadFeatureControlViewModel As dMAP110ContinuousReadFeatureControlViewModel
        Get
            If Not IsNothing(Feature) AndAlso Not IsNothing(Feature.FeatureControlViewModel) Then
                Return TryCast(Feature.FeatureControlViewModel, dMAP110ContinuousReadFeatureControlViewModel)
            End If
            Return Nothing
        End Get
    End Property

    Protected Overrides Sub InitFeatureDialog()
        ' Replaces the Open action set in the constructor with StayOpen for the threaded part
        ' execution.
        ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.StayOpen
        ' The CType throws unless Feature is the VoltageCurrentHarmonicsFeature built in
        ' InitFeature, so InitFeature must run first.
        Dim aDlg As dMAP110ContinuousReadFeatureDialog = New dMAP110ContinuousReadFeatureDialog(Feature.Label, _
                                                         CType(Feature, VoltageCurrentHarmonicsFeature), UseScrollView)
        aDlg.Init()
        aDlg.ResizeMode = ResizeMode.NoResize
        m_ContinuousReadFeatureDialog = aDlg

        SetFeatureDialogOwner()

    End Sub

    ''' <summary>
    ''' Overridden with an empty body, so rule violations cause no reaction in this command.
    ''' </summary>
    Protected Overrides Sub HandleRuleViolation(sender As Object, e As NORLANIA.MAP.Common.BooleanValueEventArgs)
    End Sub

    Private ReadOnly Property IsVoltageHarmonics() As Boolean
        Get
            Return (CType("VoltageHarmonics", String) = CommandName)
        End Get
    End Property

    Private ReadOnly Property IsInterVoltageHarmonics() As Boolean
        Get
            Return (CType("InterHarmonicsVoltage", String) = CommandName)
        End Get
    End Property

    Private ReadOnly Property IsInterCurrentHarmonics() As Boolean
        Get
            Return (CType("InterHarmonicsCurrent", String) = CommandName)
        End Get
    End Property


    ''' <summary>
    ''' Exact name matches pick the subset: "VoltageHarmonics" gives CRDNHarmonicsUK, and
    ''' "InterHarmonicsVoltage" and "InterHarmonicsCurrent" give the matching inter-harmonic
    ''' subsets. Any other command name falls through to CurrentHarmonicsUK.
    ''' </summary>
    Protected Overrides ReadOnly Property CommandDataSetSubset() As MAP.Common.DeviceDescriptionDataSet.Subsets
        Get
            If IsVoltageHarmonics Then
                Return NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets.CRDNHarmonicsUK
            ElseIf IsInterVoltageHarmonics Then
                Return NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets.CRDNInterVoltageHarmonics
            ElseIf IsInterCurrentHarmonics Then
                Return NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets.CRDNInterCurrentHarmonics
            End If
            Return NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets.CurrentHarmonicsUK
        End Get
    End Property

End Class
