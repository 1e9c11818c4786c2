' Specializes the feature command flow for features edited in a separate dMAP110FeatureDialog.
' ExecuteCommand reads device data and requires a DeviceDescriptionDataSet. It builds the feature
' and calls the DoAdditionalInitilaisation hook before loading its control. Read commands publish
' the feature as a child dialog. Write commands show the feature dialog modally, write on OK, and
' reject pending data changes on cancel. The OK-button state from rule violations is stored in a
' field, so a dialog created later starts with the right state. The "CenterParent" messenger
' registration made when the dialog owner is set is removed at the end of the write path.
#Region " Imports"

Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports System.Windows.Interop

#End Region

''' <summary>
''' Base class for graphics based commands which are based on a FeatureBase.
''' </summary>
Public MustInherit Class GuiCmdWpfFeatureDialogBaseClass
    Inherits GuiCmdWpfFeatureBaseClass

#Region " Attributes"
    Protected m_CommandParameters As Dictionary(Of String, String) = Nothing
    Protected m_CommandType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.ReadCmd ' Open / OpenClose / Read / Write / OpenWrite / WriteClose / OpenWriteClose                
#End Region

#Region " Constructor / Destructor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        ' Feature dialogs here are built without the scroll wrapper unless a derived class changes
        ' this.
        UseScrollView = False

    End Sub
#End Region

#Region " Methods"

    ''' <summary>
    ''' Gets the associated dialog information object from the resource translation file.
    ''' </summary>
    ''' <param name="aAttributeName">Name of the attribute.</param>
    ''' <param name="aAttributeValue">The attribute value.</param>
    Public Overridable Function GetDialogInfoText(ByVal aAttributeName As String, ByVal aAttributeValue As String) As String

        TranslationManager.GetDialogInfo("Commands/" & CommandName & "/Dialog", aAttributeName, aAttributeValue)

        ' The returned text comes from CommandAndTreeTextManager for this command name and
        ' attribute.
        Return CommandAndTreeTextManager.GetDialogInfoText(CommandName, aAttributeName, aAttributeValue)


    End Function

    ''' <summary>
    ''' Sets the dialog as the new child dialog.
    ''' </summary>
    ''' <param name="aSetAnyway">if set to <c>true</c> [a set anyway].</param>
    Protected Sub SetNewChildDialog(Optional ByVal aSetAnyway As Boolean = False)
        ' Derived classes can pass aSetAnyway to publish the child dialog even when KeepDialog is
        ' off.
        If (KeepDialog OrElse aSetAnyway) Then
            ' Stretching lets the control fill the host instead of keeping its own size.
            Feature.FeatureControl.HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch
            Feature.FeatureControl.VerticalContentAlignment = System.Windows.VerticalAlignment.Stretch

            CType(WpfHostDlg.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = Feature.FeatureControl
            WpfHostDlg.PanelButtons.Visible = False

            NewChildDialog = WpfHostDlg

        End If

    End Sub

    ''' <summary>
    ''' Executes the command.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        ' Unlike the base ExecuteCommand, InitDialog is not called here; the read post-step calls
        ' it itself.
        If KeepDialog Then CloseChildren()

        DoExecuteRead()
        'Check if read successful!
        If CommandErrorMessage.Length = 0 Then
            Dim ModelDataSet = TryCast(CmdData, DeviceDescriptionDataSet)
            ' Read data of any other type is treated as no device found.
            If ModelDataSet IsNot Nothing Then

                WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(
                DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware,
                DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, ModelDataSet)

                If InitFeature(GetCommandTitle) Then

                    'Add Functionality in Derived Classes vefore Loading Feature
                    DoAdditionalInitilaisation()

                    'Loading Feature:
                    Feature.LoadFeatureControl()
                    Feature.CheckModelRules()

                    DoPostExecute()
                Else
                    Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.d2Notification)

                End If
            Else
                'Der serverseitigen Applikation ist es nicht möglich, ein E-Gerät zu finden, das der Server kennt.
                Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.d2Notification)

            End If

        End If

    End Sub

    Protected Overridable Sub DoAdditionalInitilaisation()

    End Sub
    Protected Overrides Sub DoPostExecute_ReadCommand()

        ' The host dialog is created here, just before SetNewChildDialog puts the feature control
        ' into it.
        InitDialog()
        SetNewChildDialog()
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Editable
        If Feature.FeatureControlViewModel IsNot Nothing Then Feature.FeatureControlViewModel.LoadData()

    End Sub

    Protected Overridable Sub PrepareWrite()

    End Sub

    Protected Overridable Sub InitFeatureDialog()

        m_FeatureDlg = New dMAP110FeatureDialog(Feature.Label, Feature, UseScrollView)
        ' Applies an OK-disabled state recorded by HandleRuleViolation before this dialog existed.
        If m_ButtonOkIsEnabled = False Then m_FeatureDlg.ButtonOkIsEnabled(m_ButtonOkIsEnabled)


        SetFeatureDialogOwner()
    End Sub
    Protected Overridable Sub SetFeatureDialogOwner()
        If m_FeatureDlg IsNot Nothing Then
            'Owner der EditDlg ist das Hauptfenster
            Dim wih As WindowInteropHelper
            wih = New WindowInteropHelper(CType(m_FeatureDlg, System.Windows.Window))
            wih.Owner = MAP110Client.Handle
        End If

        ' Lets the feature ask the dialog to re-center; UnregisterMessages removes this handler at
        ' the end of the write path.
        Feature.Messenger.Register("CenterParent", AddressOf CenterParent)
    End Sub

    <CLSCompliant(False)>
    Protected m_FeatureDlg As dMAP110FeatureDialog = Nothing
    Private m_ButtonOkIsEnabled As Boolean = True

    Protected Property CommandCancelled As Boolean = False

    Protected Overrides Sub DoPostExecute_WriteCommand()
        InitFeatureDialog()

        'Owner der EditDlg ist das Hauptfenster
        Dim wih As WindowInteropHelper
        wih = New WindowInteropHelper(CType(m_FeatureDlg, System.Windows.Window))
        wih.Owner = MAP110Client.Handle

        If ShowDialog() Then
            HasGuiLayerError = False
            PrepareWrite()

            ' If the read left the session open, the write only has to close it; otherwise the
            ' write opens and closes its own session.
            If m_SessionAction = ExecutionManager.SessionActions.Open Then
                DoExecute(ExecutionManager.SessionActions.Close, CmdDataSet.CmdTypes.Write)
            Else
                DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.Write)
            End If
            ' The control is detached from the edit dialog before being re-hosted, since one WPF
            ' element can have only one parent.
            m_FeatureDlg.RemoveFeature()

            ' Creates the command window if no earlier step did, so RemoveItem has a target.
            If m_CmdWindow Is Nothing Then
                InitDialog()
            End If
            m_CmdWindow.RemoveItem(Feature.FeatureControl)

            Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Editable

            SetNewChildDialog()

            If Feature.FeatureControlViewModel IsNot Nothing Then Feature.FeatureControlViewModel.LoadData()


        Else
            CommandCancelled = True

            Dim aModelDataSet = TryCast(CmdData, DeviceDescriptionDataSet)
            If aModelDataSet IsNot Nothing Then
                ' Discards the user's unsaved edits so the in-memory model matches the device
                ' again.
                aModelDataSet.RejectChanges()
            End If

            CloseSession()

            HasGuiLayerError = True

            ' Keeps only the text before the first tab, then always appends the cancel message on
            ' a new line.
            Dim nIndex As Integer = CommandMessage.IndexOf(vbTab)
            If -1 <> nIndex Then
                CommandMessage = CommandMessage.Substring(0, nIndex)
            End If
            CommandMessage = CommandMessage & vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")

        End If

        ' Runs on both the OK and the cancel path, balancing the registration made in
        ' SetFeatureDialogOwner.
        UnregisterMessages()
    End Sub
    Protected Overridable Function ShowDialog() As Boolean
        ' ShowDialog returns a nullable Boolean; a Nothing result counts as cancel, just like
        ' False.
        Dim result = (m_FeatureDlg.ShowDialog())
        If result.HasValue AndAlso result Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Overrides Sub HandleRuleViolation(ByVal sender As Object, ByVal e As BooleanValueEventArgs)

        ' Stored even when no dialog exists yet, so InitFeatureDialog can apply it later.
        m_ButtonOkIsEnabled = Not e.Value

        If Not (IsNothing(m_FeatureDlg)) Then
            If m_FeatureDlg.Dispatcher.CheckAccess() Then
                m_FeatureDlg.ButtonOkIsEnabled(Not (e.Value))
            Else


                Dim d As New ButtonOkIsEnabledDelegate(AddressOf m_FeatureDlg.ButtonOkIsEnabled)
                m_FeatureDlg.Dispatcher.Invoke(d, Not (e.Value))
            End If
        End If

    End Sub
    Private Delegate Sub ButtonOkIsEnabledDelegate(ByVal aState As Boolean)

    ''' <summary>
    ''' Routes the feature's rule events through the overridable HandleRuleViolation so derived
    ''' classes can change the reaction.
    ''' </summary>
    Protected Overrides Sub m_Feature_FeatureRuleViolated(ByVal sender As Object, ByVal e As BooleanValueEventArgs) Handles m_Feature.FeatureRuleViolated
        HandleRuleViolation(sender, e)
    End Sub


    Protected Overridable Sub CenterParent()
        If Not IsNothing(m_FeatureDlg) Then
            ' Forces a layout pass so ActualWidth and ActualHeight hold real values before the
            ' position is calculated.
            m_FeatureDlg.UpdateLayout()
            'Headline:: if no dialog update done here, ActualWidth = not known yet
            m_FeatureDlg.Left = Math.Max(0, MAP110Client.Left + ((MAP110Client.Width - m_FeatureDlg.ActualWidth) / 2))
            ' Centers over the main window and clamps at 0; e.g. main Left 100, Width 800 and
            ' dialog width 400 give Left 300, while a 1200-wide dialog at main Left 0 gives -200,
            ' clamped to 0.
            m_FeatureDlg.Top = Math.Max(0, MAP110Client.Top + ((MAP110Client.Height - m_FeatureDlg.ActualHeight) / 2))
        End If

    End Sub


    Protected Overridable Sub UnregisterMessages()
        Feature.Messenger.Unregister("CenterParent", AddressOf CenterParent)
    End Sub
#End Region

End Class
