' Reads a meter's profile buffer and shows it in a WPF view hosted in a WinForms dialog.
' ExecuteCommand runs a first session phase with action ReadBufferSelector. SubProcedureToExecute
' then resolves the buffer attribute and either prepares a selector dialog, keeping the session
' open, or reads the whole buffer at once. On return, ExecuteCommand shows that dialog and runs a
' closing phase with the chosen range. LoadChildDialogData rebuilds the same view from a saved
' file instead of a live session. A second class wires a setup feature into the shared WPF dialog
' base and adjusts the command message after read and write.
Option Strict On
Option Explicit On

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common

Public Class GuiCmdReadProfileBufferE355
    Inherits GuiCmdToWpfBaseClass

#Region "Constructor"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' variable initialization
        Me.m_CommandParameters = GetParameters(CmdHeader.Parameters)
        ' Add requires that the parameters taken from the header hold no CommandType key yet,
        ' because Dictionary.Add throws on a duplicate key.
        m_CommandParameters.Add("CommandType", aCommandType.ToString)
        Me.UseScrollView = False
    End Sub
#End Region

#Region "Public, command part variables"
    ''' <summary>
    ''' Parameter dictionary handed to the feature. InitFeature rebuilds it, so the copy made in the
    ''' constructor only lasts until a view is created.
    ''' </summary>
    Dim m_CommandParameters As Dictionary(Of String, String) = Nothing
#End Region

#Region "Command from INI file, section [Commands.<CommandName>.Parameters], labels of parameters from command part level"
    ''' <summary>
    ''' INI key for the selector option preselected in the dialog. SubProcedureToExecute falls back
    ''' to All when the key is absent.
    ''' </summary>
    Const COMMAND_PARAMETER_LABEL_DEFAULTBUFFERSELECTOR1OPTION = "DefaultBufferSelector1Option"
#End Region

#Region "Properties"

    ''' <summary>
    ''' The cast holds because CreateCmdHeader supplies a CmdHeaderReadProfileBufferDataSet. Any
    ''' other header type would throw InvalidCastException here.
    ''' </summary>
    Protected ReadOnly Property CmdHeader() As CmdHeaderReadProfileBufferDataSet
        Get
            Return CType(MyBase.CmdHeader, CmdHeaderReadProfileBufferDataSet)
        End Get
    End Property
    ''' <summary>
    ''' Shadows rather than Overrides, so code that calls through the base type still gets the base
    ''' member's type. Only calls made through this class see the typed data set.
    ''' </summary>
    Protected Shadows Property CmdData() As DeviceDescriptionDataSet
        Get
            Return CType(MyBase.CmdData, DeviceDescriptionDataSet)
        End Get
        Set(value As DeviceDescriptionDataSet)
            MyBase.CmdData = value
        End Set
    End Property

    ''' <summary>
    ''' the name of the DD data node, set to 'DD'
    ''' </summary>
    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property

#End Region

#Region "Protected, command part variables"
    ''' <summary>
    ''' attribute with OBIS key of requested buffer
    ''' </summary>
    Protected m_BufferAttribute As DeviceDescriptionDataSet.AttributesRow = Nothing
    ''' <summary>
    ''' field with buffer
    ''' </summary>
    Private m_BufferField As DeviceDescriptionDataSet.FieldsRow = Nothing
    ''' <summary>
    ''' the dialog for buffer selctor 1 selection
    ''' </summary>
    Private m_dlgBufferSelector As dlgProfileBufferSelector1 = Nothing
#End Region

#Region "Private, command part constants"
    ''' <summary>
    ''' logical Name of object Device ID 2
    ''' </summary>
    Private LogicalNameDeviceID2 As String = "0000600101FF"
#End Region

    ''' <summary>
    ''' creates the CmdHeader specific dataset
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Dim lCmdHeader As New CmdHeaderReadProfileBufferDataSet

        Return lCmdHeader
    End Function

    Protected Overrides Sub ExecuteCommand()
        ' Two session phases follow: an open phase that may prepare the selector dialog, then an
        ' optional close phase with the chosen range.
        Tracer.Trace("ExecuteCommand", TracingDataSet.VerboseLevels.Minimum)

        Me.CloseChildren()

        CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBufferSelector
        Tracer.Trace($"ExecuteCommand: execute action '{CmdHeader.ActiveBlCommandAction.ToString}'", TracingDataSet.VerboseLevels.Minimum)
        ' The worker side reads ActiveBlCommandAction in SubProcedureToExecute to decide what this
        ' phase does.
        Me.DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.Read)

        ' An empty CommandErrorMessage means the first phase succeeded.
        If String.IsNullOrEmpty(CommandErrorMessage) Then

            Dim ldlgResult As DialogResult = Windows.Forms.DialogResult.Cancel

            ' which control or form is used for selecting the buffer
            If CmdHeader.BufferSelector1Supported AndAlso
                    Me.CommandManager.GetBufferSelector1Enabled(CommandName) Then

                ' GUILayer signals that it selects the value
                MAP110Client.CheckNewDevice(Me)
                ' Using disposes the dialog when the block ends, so m_dlgBufferSelector must be
                ' rebuilt by a later first phase before it can be shown again.
                Using m_dlgBufferSelector
                    ldlgResult = m_dlgBufferSelector.ShowDialog(MAP110Client)

                    ' On OK, the header receives the chosen option and the matching response field
                    ' becomes the buffer that the feature displays.
                    If ldlgResult = DialogResult.OK Then

                        CmdHeader.BufferSelector1Option = m_dlgBufferSelector.BufferSelector1Option
                        Select Case m_dlgBufferSelector.BufferSelector1Option
                            Case CmdHeaderProfileClassDataSet.BufferSelector1Options.All
                                CmdHeader.BufferSelector1FromVisibleValue = String.Empty
                                CmdHeader.BufferSelector1ToVisibleValue = String.Empty
                                CommandMessage = CommandMessage + ControlChars.Tab + MessageCenter.GetMessage("IDS_ALL")
                                ' With no range, the buffer is the attribute's first child field.
                                m_BufferField = m_BufferAttribute.ChildFields.Item(0)
                            Case Else
                                CmdHeader.BufferSelector1FromVisibleValue = m_dlgBufferSelector.ctrlProfileBufferSelector1.Selector1ParameterFromVisibleValue
                                CmdHeader.BufferSelector1ToVisibleValue = m_dlgBufferSelector.ctrlProfileBufferSelector1.Selector1ParameterToVisibleValue
                                ' Example: with from and to values X and Y, the text appended
                                ' after the tab reads "<from label>: X    <to label>: Y", with
                                ' four spaces between the two parts.
                                CommandMessage = CommandMessage + ControlChars.Tab + $"{MessageCenter.GetMessage("IDS_FROM")}: {CmdHeader.BufferSelector1FromVisibleValue}    {MessageCenter.GetMessage("IDS_TO")}: {CmdHeader.BufferSelector1ToVisibleValue}"
                                ' A range read answers in the selector response field at index 1,
                                ' not in the attribute's first child.
                                m_BufferField = CmdData.Fields.GetSelectorResponseFieldAt(m_BufferAttribute, 1)
                        End Select

                        CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.BufferSelectorIsKnown
                        Tracer.Trace($"ExecuteCommand: execute action '{CmdHeader.ActiveBlCommandAction.ToString}'", TracingDataSet.VerboseLevels.Minimum)
                        ' Second phase: the selector is known, and the session opened with
                        ' StayOpen is closed here.
                        Me.DoExecute(ExecutionManager.SessionActions.Close, CmdDataSet.CmdTypes.Read)
                    Else
                        Dim StartHistory As Integer = 0
                        Me.CloseSession()
                        ' Everything from the first tab on is selection text appended earlier.
                        ' Example: "Read profile<tab>All" has its tab at index 12, so the message
                        ' becomes "Read profile", then a line break and the cancelled text.
                        StartHistory = CommandMessage.IndexOf(ControlChars.Tab)
                        If -1 = StartHistory Then
                            CommandMessage = CommandMessage + Microsoft.VisualBasic.vbCrLf + MessageCenter.GetMessage("IDS_CANCELLED")
                        Else
                            CommandMessage = CommandMessage.Substring(0, StartHistory) + Microsoft.VisualBasic.vbCrLf + MessageCenter.GetMessage("IDS_CANCELLED")
                        End If
                        ' Flags the cancel as a GUI error so the command does not count as
                        ' completed.
                        HasGuiLayerError = True
                    End If

                End Using
            End If

            ' Same selector condition as above. When the dialog was not confirmed, the session is
            ' already closed and no view is built.
            If CmdHeader.BufferSelector1Supported AndAlso
                    Me.CommandManager.GetBufferSelector1Enabled(CommandName) AndAlso
                    Not (DialogResult.OK = ldlgResult) Then
                Exit Sub
            End If

            ' Checked again because the close phase at the OK branch can set an error.
            If String.IsNullOrEmpty(CommandErrorMessage) Then
                ' A buffer field without child fields has no entries, so a no-data note is
                ' appended and no dialog is created.
                If m_BufferField.ChildFields.Length = 0 Then
                    CommandMessage = CommandMessage + ControlChars.Tab + vbCrLf + MessageCenter.GetMessage("IDS_NoData")
                    Exit Sub
                End If

                Me.InitDialog()

                ' Device details for the WPF view come from the live session's DeviceInfos and the
                ' current CmdData.
                Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(Me.DeviceInfos.DlmsDeviceId,
                                                                                     Me.DeviceInfos.ModelId,
                                                                                     Me.DeviceInfos.Firmware,
                                                                                     Me.DeviceInfos.ConfigId,
                                                                                     Me.DeviceInfos.SoftwareConfigId,
                                                                                     Me.DeviceInfos.TransmittingContacts,
                                                                                     Me.CmdData)

#Region "E660"
                ' Example: device id "ABC123" and message "Read<tab>All" give "ABC123 -
                ' Read<tab>All".
                Dim FeatureTitle = String.Format("{0} - {1}", Me.DeviceInfos.DlmsDeviceId, Me.CommandMessage)

                ' The Device ID 2 object is searched for in the active document, and its attribute
                ' at index 1 supplies a serial number if it has a value expression.
                If Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(Me.LogicalNameDeviceID2, False) IsNot Nothing AndAlso
                                                                            Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(Me.LogicalNameDeviceID2, False).ChildAttributes(1).AttributeValueExpression IsNot Nothing Then

                    Dim e660SerialNumber As String = String.Empty
                    e660SerialNumber = Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(Me.LogicalNameDeviceID2, False).ChildAttributes(1).AttributeValueExpression
                    ' Single quotes are stripped, so "'12345'" becomes 12345 and the title becomes
                    ' "ABC123 - 12345 - Read<tab>All". A blank result keeps the two-part title.
                    e660SerialNumber = e660SerialNumber.Replace("'", "")

                    If Not String.IsNullOrWhiteSpace(e660SerialNumber) Then
                        FeatureTitle = String.Format("{0} - {1} - {2}", Me.DeviceInfos.DlmsDeviceId, e660SerialNumber, Me.CommandMessage)
                    End If

                End If
#End Region

                ' The feature must exist before LoadFeatureControl and CheckModelRules, and its
                ' BufferView is needed just below.
                If Me.InitFeature(FeatureTitle) Then
                    Me.Feature.LoadFeatureControl()
                    Me.Feature.CheckModelRules()
                Else
                    Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Information)
                End If

                ' The feature's WPF BufferView is placed inside the WinForms ElementHost of the
                ' host dialog prepared by InitDialog, and the host's button panel is hidden.
                CType(Me.m_WpfHostDlg.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = CType(Feature, E355ProfileBufferFeature).BufferView
                Me.m_WpfHostDlg.PanelButtons.Visible = False

                ' Handing the dialog over as NewChildDialog is what makes the view appear as a
                ' child window.
                NewChildDialog = Me.m_WpfHostDlg
            Else
                ' Reached when the close phase failed, so the command text is replaced by its
                ' error text.
                CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            End If
        Else
            ' The error text is looked up for the read command type, whatever type this command
            ' was created with.
            Me.CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        End If

    End Sub

    ''' <summary>
    ''' initializes the feature
    ''' </summary>
    ''' <param name="aFeatureTitle">The title for the feature documentation</param>
    ''' <returns>returns true on success</returns>
    ''' <remarks></remarks>
    Protected Function InitFeature(aFeatureTitle As String) As Boolean

        ' The dictionary is rebuilt from the current header parameters. The indexer then sets
        ' CommandType, adding or replacing the key without the duplicate error that Add would
        ' raise.
        m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
        m_CommandParameters("CommandType") = CommandType.ToString

        ' m_BufferField must already be chosen, because the feature receives the field to display
        ' at construction. MAP110Client is passed twice, in two argument positions.
        Feature = New E355ProfileBufferFeature(aFeatureTitle,
                                                WpfDeviceInformation,
                                                MAP110Client,
                                                Me.GetModelReferences(Me.CmdHeader.ModelMapping),
                                                m_CommandParameters,
                                                m_BufferField,
                                                CommandManager,
                                                TranslationManager,
                                                CmdHeader,
                                                CommandAndTreeTextManager,
                                                MAP110Client)

        Return True

    End Function

    ''' <summary>
    ''' Contains the command specific  execution sequence.
    ''' It is called by the thread willing to execute one sub commands
    ''' in the Command Part execution sequence. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SubProcedureToExecute()

        ' The first transfer to the business layer runs for every action. The extra steps below
        ' run only for ReadBufferSelector, so a BufferSelectorIsKnown phase ends after this call.
        Me.GUI2BL(Nothing, BlCommandType)
        If String.IsNullOrEmpty(CommandErrorMessage) Then
            Dim caseSwitchValue As CmdHeaderReadProfileBufferDataSet.BlCommandActions = CmdHeader.ActiveBlCommandAction
            If caseSwitchValue = CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBufferSelector Then

                ' buffer can be read by different selectors
                m_BufferAttribute = CmdHeader.GetModelObjectReference(CmdData, CmdHeader.CosemAttributeReferences.Buffer)

                ' which control or form is used for selecting the buffer
                If CmdHeader.BufferSelector1Supported AndAlso
                        Me.CommandManager.GetBufferSelector1Enabled(CommandName) Then

                    ' The dialog is only built here and is shown later by ExecuteCommand. It
                    ' receives the selector parameter field at index 1, the default option from
                    ' the INI key, and whether the time base is enabled.
                    m_dlgBufferSelector = New dlgProfileBufferSelector1(CmdData.Fields.GetSelectorParameterFieldAt(m_BufferAttribute, 1),
                                                                        CmdHeaderProfileClassDataSet.CBufferSelector1Options(Me.CommandManager.GetElementString(CommandName, COMMAND_PARAMETER_LABEL_DEFAULTBUFFERSELECTOR1OPTION, CmdHeaderProfileClassDataSet.BufferSelector1Options.All.ToString)),
                                                                        CmdHeader.TimeBaseEnabled)

                    m_dlgBufferSelector.Title = Me.CommandText
                    CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.SelectBufferSelector
                    Tracer.Trace($"SubProcedureToExecute: execute action '{CmdHeader.ActiveBlCommandAction.ToString}'", TracingDataSet.VerboseLevels.Minimum)
                    ' StayOpen keeps the session alive so ExecuteCommand can either run the close
                    ' phase or call CloseSession after the dialog.
                    Me.ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.StayOpen
                    Me.GUI2BL(Nothing, BlCommandType)
                Else
                    ' Without selector support, the whole buffer is read in one step and the
                    ' dialog is skipped.
                    CmdHeader.BufferSelector1Option = CmdHeaderProfileClassDataSet.BufferSelector1Options.All
                    CmdHeader.BufferSelector1FromVisibleValue = String.Empty
                    CmdHeader.BufferSelector1ToVisibleValue = String.Empty
                    CommandMessage = CommandMessage + ControlChars.Tab + MessageCenter.GetMessage("IDS_ALL")
                    ' The access selector on the buffer attribute is cleared, so the read requests
                    ' the buffer without a range.
                    m_BufferAttribute.SetAttributeAccessSelectorNull()
                    m_BufferField = m_BufferAttribute.ChildFields.Item(0)
                    CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBuffer
                    Tracer.Trace($"SubProcedureToExecute: execute action '{CmdHeader.ActiveBlCommandAction.ToString}'", TracingDataSet.VerboseLevels.Minimum)
                    ' No second phase follows in this path, so the session closes after this
                    ' transfer.
                    Me.ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.Close
                    Me.GUI2BL(Nothing, BlCommandType)
                End If
            End If
        End If
    End Sub

#Region "Feature LoadChildDialogData"

    Public Overrides Function LoadChildDialogData(aCommandDataLoader As dMAP110CommandDataLoader,
                                                  ByRef aErrorPrompt As String,
                                                  ByRef aErrorTitle As String) As Boolean

        Dim lresult As Boolean = False

        ' A missing loader ends at once with file-open error texts.
        If aCommandDataLoader Is Nothing Then
            aErrorPrompt = My.Resources.MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
            Return False
        End If
        ' The loader's own error text is passed out, but processing continues. A later success
        ' clears both texts, and a failure leaves them set.
        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
            End If
        End If

        Dim lDeviceModelDataSet As DeviceDescriptionDataSet = aCommandDataLoader.ModelDataSet
        Me.CommandMessage = Me.CommandText
        If Not lDeviceModelDataSet Is Nothing Then
            Dim lActiveDeviceDescriptionDataSet As DeviceDescriptionDataSet = Me.MAP110Client.ActiveDocument.DeviceDescription
            ' The saved file is opened onto the active document's device description, which then
            ' serves as CmdData. No session is involved in this path.
            If MAP.Server.DeviceDescriptionDocument.OpenOnModel(aCommandDataLoader.FileName, lActiveDeviceDescriptionDataSet, Me.Tracer) Then
                Me.CmdData = lActiveDeviceDescriptionDataSet
                ' Only the device id and model id are known from a file, so the other device
                ' details stay Nothing.
                DeviceInfos = New DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)
                WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, Me.CmdData)
                Me.CmdHeader.DeviceInfo.DeviceID = aCommandDataLoader.DeviceID
                Me.CmdHeader.DeviceInfo.ModelID = aCommandDataLoader.DeviceModelID
                If Me.MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, False) Then

                    ' Model object mappings are initialized from the loaded data before the buffer
                    ' attribute is looked up through them.
                    Me.CmdHeader.InitializeModelObjectMappings(CmdData)

                    ' get attributes

                    ' buffer can be reads by different selectors
                    m_BufferAttribute = CmdHeader.GetModelObjectReference(CmdData, CmdHeader.CosemAttributeReferences.Buffer)
                    If Not m_BufferAttribute Is Nothing Then

                        ' get begin/End

                        Dim lFromValue As String = Nothing
                        Dim lToValue As String = Nothing
                        Dim lFromValueField As DeviceDescriptionDataSet.FieldsRow = Nothing
                        Dim lToValueField As DeviceDescriptionDataSet.FieldsRow = Nothing

                        Dim lBufferSelectorField As DeviceDescriptionDataSet.FieldsRow = CmdData.Fields.GetSelectorParameterFieldAt(m_BufferAttribute, 1)
                        If Not lBufferSelectorField Is Nothing Then

                            ' Range bounds are stored in fields named after the selector field.
                            ' Example: a selector field named "B.S" gives "B.S.FromValue" and
                            ' "B.S.ToValue".
                            lFromValueField = CmdData.Fields.FindByFieldName(lBufferSelectorField.FieldName & ".FromValue")
                            lToValueField = CmdData.Fields.FindByFieldName(lBufferSelectorField.FieldName & ".ToValue")
                            If Not lFromValueField Is Nothing AndAlso
                                    Not lToValueField Is Nothing Then

                                lFromValue = lFromValueField.FieldValue
                                lToValue = lToValueField.FieldValue
                            End If

                        End If

                        ' A range is assumed only when both bounds are non-empty. Otherwise the
                        ' whole buffer applies, as in the All path of ExecuteCommand.
                        If Not String.IsNullOrEmpty(lFromValue) AndAlso
                                Not String.IsNullOrEmpty(lToValue) Then

                            CmdHeader.BufferSelector1Option = CmdHeaderProfileClassDataSet.BufferSelector1Options.Range
                            ' Bounds are turned back into date-time text so the header and message
                            ' match what the selector dialog would have produced.
                            CmdHeader.BufferSelector1FromVisibleValue = CosemDateTimeConversion.GetText(lFromValueField, Nothing, DlmsDateTimeBase.ToTextResultTypes.DateTime)
                            CmdHeader.BufferSelector1ToVisibleValue = CosemDateTimeConversion.GetText(lToValueField, Nothing, DlmsDateTimeBase.ToTextResultTypes.DateTime)
                            Me.CommandMessage = Me.CommandMessage + ControlChars.Tab + $"{MessageCenter.GetMessage("IDS_FROM")}: {CmdHeader.BufferSelector1FromVisibleValue}    {MessageCenter.GetMessage("IDS_TO")}: {CmdHeader.BufferSelector1ToVisibleValue}"
                            m_BufferField = CmdData.Fields.GetSelectorResponseFieldAt(m_BufferAttribute, 1)

                        Else

                            CmdHeader.BufferSelector1Option = CmdHeaderProfileClassDataSet.BufferSelector1Options.All
                            CmdHeader.BufferSelector1FromVisibleValue = String.Empty
                            CmdHeader.BufferSelector1ToVisibleValue = String.Empty
                            Me.CommandMessage = Me.CommandMessage + ControlChars.Tab + MessageCenter.GetMessage("IDS_ALL")
                            m_BufferField = m_BufferAttribute.ChildFields.Item(0)

                        End If

#Region "E660"
                        Dim FeatureTitle = String.Format("{0} - {1}", Me.DeviceInfos.DlmsDeviceId, Me.CommandMessage)

                        If Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(Me.LogicalNameDeviceID2, False) IsNot Nothing AndAlso
                                                                                        Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(Me.LogicalNameDeviceID2, False).ChildAttributes(1).AttributeValueExpression IsNot Nothing Then

                            Dim e660SerialNumber As String = String.Empty
                            e660SerialNumber = Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(Me.LogicalNameDeviceID2, False).ChildAttributes(1).AttributeValueExpression
                            e660SerialNumber = e660SerialNumber.Replace("'", "")

                            If Not String.IsNullOrWhiteSpace(e660SerialNumber) Then
                                FeatureTitle = String.Format("{0} - {1} - {2}", Me.DeviceInfos.DlmsDeviceId, e660SerialNumber, Me.CommandMessage)
                            End If

                        End If

#End Region

                        If Me.InitFeature(FeatureTitle) Then
                            Me.Feature.LoadFeatureControl()
                            Me.Feature.CheckModelRules()
                        Else
                            Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Information)
                        End If

                        ' Here a fresh WPFHost is used instead of the dialog that InitDialog
                        ' prepares for the live path.
                        Dim lWpfHostDlg As WPFHost = New WPFHost(False)
                        CType(lWpfHostDlg.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = CType(Feature, E355ProfileBufferFeature).BufferView
                        lWpfHostDlg.PanelButtons.Visible = False

                        NewChildDialog = lWpfHostDlg

                        ' Success clears the error texts that may have been copied from the loader
                        ' above.
                        lresult = True
                        aErrorPrompt = String.Empty
                        aErrorTitle = String.Empty
                    End If
                End If
            End If
        End If

        ' False whenever a step fails, including a missing model data set, a failed file open, a
        ' failed converter load or a missing buffer attribute.
        Return lresult
    End Function

#End Region

End Class

''' <summary>
''' Runs a setup feature inside the shared WPF feature dialog and replaces the command message with
''' the log text after a read or write without GUI error.
''' </summary>
Public Class GuiCmdG3PLCSetupFeatureV5
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        Me.UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        ' Besides WpfDeviceInformation, the feature also receives the raw DeviceInfos, and its
        ' last constructor flag is passed as False.
        Me.Feature = New NORLANIA.dMAP110.WPF.G3PLCSetupFeatureV5(aFeatureTitle,
                                                      Me.WpfDeviceInformation,
                                                      DeviceInfos,
                                                      Me.MAP110Client,
                                                      Me.GetModelReferences(Me.CmdHeader.ModelMapping),
                                                      Me.GetCommandParameters,
                                                      False)

        Return True

    End Function

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()

        ' After a read without GUI error, the message shown is the command log text rather than
        ' the text built so far.
        If Not Me.HasGuiLayerError Then
            Me.CommandMessage = Me.CommandLogText
        End If
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()


        ' After a write, the feature's visibility is set to the Set state before the message is
        ' replaced, whether or not a GUI error occurred.
        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Set

        If Not Me.HasGuiLayerError Then
            Me.CommandMessage = Me.CommandLogText
        End If
    End Sub

End Class
