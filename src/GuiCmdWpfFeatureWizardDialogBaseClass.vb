Option Strict Off

Imports System.ComponentModel
Imports System.Windows
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

''' <summary>
''' Base for commands that show a feature in a WPF wizard dialog. Read commands place the
''' feature control in the host dialog. Write commands show it as a modal dialog and undo
''' pending data changes when it closes.
''' </summary>
Public MustInherit Class GuiCmdWpfFeatureWizardDialogBaseClass
    Inherits GuiCmdWpfFeatureBaseClass

    <CLSCompliant(False)>
    Protected m_FeatureDlg As WPF.dMAP110FeatureWizardDialog = Nothing


    Protected m_CommandParameters As Dictionary(Of String, String) = Nothing
    ''' <summary>
    ''' Stays ReadCmd until the constructor stores the type that was passed in.
    ''' </summary>
    Protected m_CommandType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.ReadCmd

#Region "Constructor"
    ''' <summary>
    ''' Initializes a new instance of the GuiCmdFeatureBaseClass-class. The "CommandType"-parameter indicates
    ''' if the class is intended for handling Read-commands or Write-commands ("Read"-commands just read and 
    ''' display some information from the connected device and are usually read commands, whereas "Write"-Commands
    ''' read (and display) some values, too, but then also let the user modify some values or press buttons
    ''' to let the device do some action (and are usually write commands)). When a "read"-command is started,
    ''' the description-file is loaded from the device, then the feature is loaded and the feature-control is created.
    ''' </summary>
    ''' <param name="aMainFrame">Reference to main form</param>
    ''' <param name="aCommandName">Identifies the command-section in the xml-file (in the Commands-subfolder of the dMap-application-directory)</param>
    ''' <param name="aCommandType">Can be one of the following:<list type="UL"><item><term>Read_Cmd</term><description>
    '''                            Read-just display some information from the connected device</description></item>
    '''                            <item><term>WriteInstant_Cmd</term><description>The feature control lets you modify values</description></item>
    '''                            </list></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' CmdIdent is now known
        m_CommandType = aCommandType

        ' after class is inited we know command text and can set it
        UseScrollView = False
    End Sub

#End Region

#Region "Command handler-interface implementation"

    Public Overridable Function GetDialogInfoText(ByVal aAttributeName As String, ByVal aAttributeValue As String) As String
        Return TranslationManager.GetDialogInfo("Commands/" & CommandName & "/Dialog", aAttributeName, aAttributeValue)
    End Function

#End Region
#Region "Command implementation"
    ''' <summary>
    ''' Does nothing unless KeepDialog is set or the caller forces it with aSetAnyway.
    ''' </summary>
    Protected Sub SetNewChildDialog(Optional ByVal aSetAnyway As Boolean = False)
        If KeepDialog OrElse aSetAnyway Then
            ' set children of hostdialog
            With CType(Feature.FeatureControl, FrameworkElement)
                .HorizontalAlignment = HorizontalAlignment.Stretch
            End With
            With CType(Feature.FeatureControl, System.Windows.Controls.Control)
                .VerticalContentAlignment = VerticalAlignment.Stretch
            End With

            ' Assigning Child replaces whatever the element host showed before, so only the
            ' current feature control is hosted.
            CType(WpfHostDlg.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = CType(Feature.FeatureControl, UIElement)

            ' The host's own button panel is hidden, so the dialog shows only the feature
            ' control.
            WpfHostDlg.PanelButtons.Visible = False
            NewChildDialog = WpfHostDlg
        End If
    End Sub

    ''' <summary>
    ''' Just opens the communication to read the defined data, calls the layer 2 functions and shows the information in a dialogRead. DoCommand is used.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ExecuteCommand()

        ' if dialog is to be kept, close possible children when opening a new dialog
        If KeepDialog Then CloseChildren()

        DoExecuteRead()

        ' Everything below runs only when the read left an empty error message. Otherwise the
        ' error stays in CommandErrorMessage and no feature is built.
        If CommandErrorMessage.Length = 0 Then
            WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId _
                                                                           , DeviceInfos.ModelId _
                                                                           , DeviceInfos.Firmware _
                                                                           , DeviceInfos.ConfigId _
                                                                           , DeviceInfos.SoftwareConfigId _
                                                                           , DeviceInfos.TransmittingContacts _
                                                                           , CmdData)
            ' A False result from InitFeature is reported as IDS_NoDevice through an
            ' exception, not through the command message.
            If InitFeature(GetCommandTitle()) Then
                Feature.LoadFeatureControl()
                Feature.CheckModelRules()

                ' DoPostExecute runs while the feature is still loaded. For write commands
                ' this includes the modal dialog, so disposal happens only after the dialog
                ' has closed.
                DoPostExecute()
                DisposeFeature()
            Else
                ' no device
                Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.InternalException)
            End If
        End If

    End Sub
#End Region

#Region "Command specific methods"

    ''' <summary>
    ''' Read path: the control goes into the host dialog, the feature is hidden in the device
    ''' tree, and the view model loads data only if the feature has one.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_ReadCommand()

        InitDialog()
        SetNewChildDialog()

        Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Hidden
        If Not Feature.FeatureControlViewModel Is Nothing Then
            Feature.FeatureControlViewModel.LoadData()
        End If

    End Sub

    ''' <summary>
    ''' Empty hook that subclasses can override.
    ''' </summary>
    Protected Overridable Sub PrepareWrite()
    End Sub
    Protected Overridable Sub InitFeatureDialog()
        m_FeatureDlg = New WPF.dMAP110FeatureWizardDialog(Feature.Label, Feature, UseScrollView)
        SetFeatureDialogOwner()

    End Sub

    ''' <summary>
    ''' Makes the main window the owner, so the wizard stays in front of it and is modal to it.
    ''' </summary>
    Protected Overridable Sub SetFeatureDialogOwner()
        If Not m_FeatureDlg Is Nothing Then
            Dim lWindowInteropHelper As New Interop.WindowInteropHelper(m_FeatureDlg)
            lWindowInteropHelper.Owner = MAP110Client.Handle
        End If

    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()

        InitFeatureDialog()

        ' The following code is to ensure error messages are shown modal over the child-dialog and not over the main-dialog
        Dim lWinInteropHelper = New Interop.WindowInteropHelper(m_FeatureDlg) With {.Owner = MAP110Client.Handle}

        ' ShowDialog returns a nullable Boolean. A result of Nothing counts as False here and
        ' takes the cancel path.
        If m_FeatureDlg.ShowDialog() Then
            HandleDialogResultOK()
        Else
            HandleDialogResultFALSE()
        End If

    End Sub

    ''' <summary>
    ''' OK also rejects pending changes in CmdData. It differs from cancel only in leaving the
    ''' error flag and message alone.
    ''' </summary>
    Protected Overridable Sub HandleDialogResultOK()

        ' reject changes
        CType(CmdData, DeviceDescriptionDataSet).RejectChanges()

        CloseSession()
    End Sub

    ''' <summary>
    ''' Cancel: everything from the first tab onward is cut off, then the cancelled text goes on
    ''' a new line. Example: "Write PLC" &amp; Tab &amp; "x" becomes "Write PLC", a newline, and
    ''' the cancelled text.
    ''' </summary>
    Protected Overridable Sub HandleDialogResultFALSE()
        ' reject changes and abort
        CType(CmdData, DeviceDescriptionDataSet).RejectChanges()

        CloseSession()
        HasGuiLayerError = True
        Dim lIdx As Integer = CommandMessage.IndexOf(ControlChars.Tab)
        If -1 <> lIdx Then
            CommandMessage = CommandMessage.Substring(0, lIdx)
        End If
        CommandMessage = CommandMessage & ControlChars.NewLine & MessageCenter.GetMessage("IDS_CANCELLED")
    End Sub


    ''' <summary>
    ''' True until the feature reports a rule violation.
    ''' </summary>
    Private m_ButtonOkIsEnabled As Boolean = True

    ''' <summary>
    ''' e.Value True means a rule is violated, which clears the flag.
    ''' </summary>
    Protected Overrides Sub HandleRuleViolation(sender As Object, e As MAP.Common.BooleanValueEventArgs)
        ' enable buttonOK if "not violation"
        m_ButtonOkIsEnabled = Not e.Value
    End Sub

    Private Delegate Sub ButtonOkIsEnabledDelegate(ByVal aState As Boolean)


#End Region

    ''' <summary>
    ''' Forwards to the overridable HandleRuleViolation so subclasses decide how a violation is
    ''' handled.
    ''' </summary>
    Protected Overrides Sub m_Feature_FeatureRuleViolated(sender As Object, e As BooleanValueEventArgs) Handles m_Feature.FeatureRuleViolated
        HandleRuleViolation(sender, e)
    End Sub

End Class
