' Runs the power-factor monitor threshold command with a WPF feature whose type depends on the
' firmware. Read and write post-processing depend on whether that monitor is enabled: when it is,
' the base post-processing runs and the feature's output is logged; when it is not, the session is
' closed and the function is reported as disabled. CommandLogText and CommandLogTextPicasso format
' the output the same way, and both fall back to the base log text when Feature is not the type
' they expect.
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common.BaseClasses
Imports cPFminMonitorFeature = NORLANIA.dMAP.Client.WPF.PFminMonitorFeature
Imports PowerFactorMonitorThresholdFeature = NORLANIA.dMAP110.WPF.PowerFactorMonitorThresholdFeature

Public Class GuiCmdPFMonitorThreshold
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        m_CommandParameters = GetParameters(Me.CmdHeader.Parameters)
        UseScrollView = False

    End Sub
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        ' Parameters are read from the header again here so the feature receives them when it is
        ' created.
        m_CommandParameters = GetParameters(Me.CmdHeader.Parameters)
        ' VADER is tested before Picasso, so VADER wins if both checks are true; any other
        ' firmware gets PowerFactorMonitorThresholdFeature.
        If DeviceInfos.isVaderFirmware() Then
            Feature = New cPFminMonitorFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        ElseIf DeviceInfos.isPicassoFirmware() Then
            Feature = New NORLANIA.E.Client.WPF.PFminMonitorFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        Else
            Feature = New PowerFactorMonitorThresholdFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
        End If
        Return True

    End Function
    Protected Overrides Sub DoPostExecute_ReadCommand()
        ' On Picasso firmware the read skips the base post-processing entirely and only sets the
        ' message from CommandLogTextPicasso.
        If Not DeviceInfos.isPicassoFirmware() Then
            Dim PFF As PowerFactorMonitorThresholdFeature = TryCast(Feature, PowerFactorMonitorThresholdFeature)
            If PFF IsNot Nothing Then
                'To honor funsplit.prm, only run it if the feature is actually enabled
                If PFF.IsPowerFactorMonitorEnabled Then
                    MyBase.DoPostExecute_ReadCommand()
                    Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.visible_enabled
                    If Not HasGuiLayerError Then
                        CommandMessage = Me.CommandLogText

                    End If
                Else
                    ' With the monitor disabled, the session is closed and the message becomes the
                    ' command's error text plus the function-disabled note. The dialog is not
                    ' kept, and the GUI-layer error flag is set.
                    Me.CloseSession()
                    CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    CommandMessage += vbNewLine + My.Resources.MAPMessages.IDS_FUNCTION_DISABLED
                    Me.KeepDialog = False
                    Me.HasGuiLayerError = True
                End If
            Else
                ' A feature of another type, such as the VADER one, takes the normal path as if
                ' enabled.
                MyBase.DoPostExecute_ReadCommand()
                Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.visible_enabled
                If Not HasGuiLayerError Then
                    CommandMessage = Me.CommandLogText
                End If
            End If
        Else
            CommandMessage = CommandLogTextPicasso
        End If
        
       
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        If Not DeviceInfos.isPicassoFirmware() Then
            Dim PFF As PowerFactorMonitorThresholdFeature = TryCast(Feature, PowerFactorMonitorThresholdFeature)
            'To honor funsplit.prm, only run it if the feature is actually enabled
            If PFF Is Nothing OrElse PFF.IsPowerFactorMonitorEnabled Then
                MyBase.DoPostExecute_WriteCommand()
                Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.visible_enabled
                If Not HasGuiLayerError Then
                    CommandMessage = Me.CommandLogText

                End If
            Else
                Me.CloseSession()
                CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                CommandMessage += vbNewLine + My.Resources.MAPMessages.IDS_FUNCTION_DISABLED
                Me.KeepDialog = False
                Me.HasGuiLayerError = True
            End If
        Else
            ' Picasso writes do run the base post-processing, unlike Picasso reads.
            MyBase.DoPostExecute_WriteCommand()
            Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.visible_enabled
            If Not HasGuiLayerError Then
                CommandMessage = Me.CommandLogText
            End If

        End If
       
       

    End Sub

    Protected Overrides ReadOnly Property CommandLogText() As String
        Get
            ' Picasso firmware always gets the base log text from this property, including after a
            ' Picasso write.
            If Not DeviceInfos.isPicassoFirmware() Then
                Dim PFDF As PowerFactorMonitorThresholdFeature = TryCast(Feature, PowerFactorMonitorThresholdFeature)
                If PFDF IsNot Nothing Then
                    ' The layout is CommandText padded to 20 characters, a space, a tab, then the
                    ' feature's OutputString.
                    Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, PFDF.OutputString)
                End If
            End If

            Return MyBase.CommandLogText
        End Get
    End Property
    Protected ReadOnly Property CommandLogTextPicasso() As String
        Get
            Dim PFDF As NORLANIA.E.Client.WPF.PFminMonitorFeature = TryCast(Feature, NORLANIA.E.Client.WPF.PFminMonitorFeature)
            If PFDF IsNot Nothing Then
                Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, PFDF.OutputString)
            Else
                ' Falls back to the base class text, not to this class's CommandLogText override.
                Return MyBase.CommandLogText
            End If

        End Get
    End Property

End Class
