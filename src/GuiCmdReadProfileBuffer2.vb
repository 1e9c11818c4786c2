' Reads a device's profile buffer and shows its rows in a WPF view inside a child dialog, either
' from a live read or from a saved file. ExecuteCommand drives the live read by setting
' ActiveBlCommandAction on the shared CmdHeader and calling DoExecute. SubProcedureToExecute
' branches on the same action: it resolves m_BufferAttribute and, when selector 1 is used, creates
' m_dlgBufferSelector; otherwise it reads the whole buffer at once. Back in ExecuteCommand, the
' dialog result decides which buffer field is shown, and InitFeature builds an E355 or generic
' feature around that field. LoadChildDialogData takes the same path from a loaded file and picks
' the range from the stored selector values.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server

Public Class GuiCmdReadProfileBuffer2
  Inherits GuiCmdToWpfBaseClass

#Region " CONST "


  ''' <summary>
  ''' Parameters handed to the feature. The constructor and InitFeature both fill it from
  ''' CmdHeader.Parameters and add a CommandType entry.
  ''' </summary>
  Private m_CommandParameters As Dictionary(Of String, String) = Nothing

  ''' <summary>
  ''' Element name looked up in the command configuration to choose the option the selector dialog
  ''' starts with. The name of the All option is passed as the fallback.
  ''' </summary>
  Private Const COMMAND_PARAMETER_LABEL_DEFAULTBUFFERSELECTOR1OPTION As String = "DefaultBufferSelector1Option"

#End Region

#Region " Member Variables "

  ''' <summary>
  ''' Buffer attribute row resolved from the model mapping after the data is read. Its child fields
  ''' and selector fields supply the field that the feature displays.
  ''' </summary>
  Protected m_BufferAttribute As DeviceDescriptionDataSet.AttributesRow = Nothing
  ''' <summary>
  ''' Field whose rows are displayed. It is the first child field of the buffer attribute when all
  ''' entries are read, and the selector response field at index 1 when a From/To range is used.
  ''' </summary>
  Private m_BufferField As DeviceDescriptionDataSet.FieldsRow = Nothing
  ''' <summary>
  ''' Created in SubProcedureToExecute only when selector 1 is supported and enabled. ExecuteCommand
  ''' shows it and disposes it through its Using block.
  ''' </summary>
  Private m_dlgBufferSelector As dlgProfileBufferSelector1 = Nothing

#End Region

  ''' <summary>
  ''' Logical name of the object looked up for E355 family models. The value of its attribute at
  ''' index 1 is added to the feature title.
  ''' </summary>
  Private LogicalNameDeviceID2 As String = "0000600101FF"

  Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    ' The parameter dictionary is filled here so that it exists from construction on. InitFeature
    ' fills it again from the header later.
    Me.m_CommandParameters = Me.GetParameters(CmdHeader.Parameters)
    Me.m_CommandParameters.Add("CommandType", aCommandType.ToString())
    Me.UseScrollView = False
  End Sub


  ''' <summary>
  ''' Command header
  ''' </summary>
  Protected Shadows ReadOnly Property CmdHeader() As CmdHeaderReadProfileBufferDataSet
    Get
      ' CreateCmdHeader creates a header of this type, so this cast matches the header the base
      ' class holds.
      Return CType(MyBase.CmdHeader, CmdHeaderReadProfileBufferDataSet)
    End Get
  End Property

  ''' <summary>
  ''' Command data
  ''' </summary>
  Protected Shadows Property CmdData() As DeviceDescriptionDataSet
    Get
      Return CType(MyBase.CmdData, DeviceDescriptionDataSet)
    End Get
    Set(ByVal aCmdData As DeviceDescriptionDataSet)
      MyBase.CmdData = aCmdData
    End Set
  End Property

  Private ReadOnly Property DDName() As String
    Get
      Return "DD"
    End Get
  End Property

  Protected Overrides Function CreateCmdHeader() As CmdDataSet
    'create a cmdheader of its own type
    Return New CmdHeaderReadProfileBufferDataSet()
  End Function

  Protected Overrides Sub ExecuteCommand()
    Tracer.Trace("ExecuteCommand", TracingDataSet.VerboseLevels.HIGH)

    CloseChildren()
    ' First phase: read the buffer attributes over a session opened by the next call.
    ' SubProcedureToExecute acts on this action value.
    CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBufferAttributes
    Tracer.Trace(String.Format("ExecuteCommand: execute action '{0}'", CmdHeader.ActiveBlCommandAction.ToString), TracingDataSet.VerboseLevels.HIGH)
    Me.DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.READ_CMD)
    ' If this first read fails, the read command's error text replaces the message, and the method
    ' returns before any dialog or feature is created.
    If (String.IsNullOrEmpty(Me.CommandErrorMessage) = False) Then
      Me.CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
      Return
    End If

    '' Open Buffer Selector
    Dim dlgResult As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel

    ' The selector dialog is shown only when the header reports selector 1 support and the command
    ' manager enables it for this command. Otherwise dlgResult stays Cancel, and
    ' SubProcedureToExecute has already issued the ReadBuffer action.
    If (CmdHeader.BufferSelector1Supported AndAlso Me.CommandManager.GetBufferSelector1Enabled(CommandName) = True) Then
      MAP110Client.CheckNewDevice(Me)
      ' The Using block disposes the dialog after either outcome, so it is shown at most once per
      ' created instance.
      Using Me.m_dlgBufferSelector

        '' Open Selector Dlg modal.
        dlgResult = Me.m_dlgBufferSelector.ShowDialog(Me.MAP110Client)
        If (dlgResult = System.Windows.Forms.DialogResult.OK) Then

          CmdHeader.BufferSelector1Option = m_dlgBufferSelector.BufferSelector1Option
          Select Case m_dlgBufferSelector.BufferSelector1Option

            ' All: clear both range values, append the localized 'All' text after a tab, and
            ' display the first child field of the buffer attribute.
            Case CmdHeaderProfileClassDataSet.BufferSelector1Options.All
              CmdHeader.BufferSelector1FromVisibleValue = String.Empty
              CmdHeader.BufferSelector1ToVisibleValue = String.Empty
              Me.CommandMessage &= vbTab & MessageCenter.GetMessage("IDS_ALL")

              Me.m_BufferField = Me.m_BufferAttribute.ChildFields(0)

            ' Any option other than All is handled as a From/To range. The visible range values
            ' come from the dialog's control, and the view shows the selector response field at
            ' index 1.
            Case Else 'CmdHeaderProfileClassDataSet.BufferSelector1Options.From_To

              CmdHeader.BufferSelector1FromVisibleValue = Me.m_dlgBufferSelector.ctrlProfileBufferSelector1.Selector1ParameterFromVisibleValue
              CmdHeader.BufferSelector1ToVisibleValue = Me.m_dlgBufferSelector.ctrlProfileBufferSelector1.Selector1ParameterToVisibleValue
              ' Appends a tab, then text of the form 'From: <from>    To: <to>' built from the
              ' localized labels. The tab is the separator that the cancel branch searches for.
              Me.CommandMessage &= (vbTab & String.Format("{0}: {1}    {2}: {3}", MessageCenter.GetMessage("IDS_FROM"), CmdHeader.BufferSelector1FromVisibleValue, MessageCenter.GetMessage("IDS_TO"), CmdHeader.BufferSelector1ToVisibleValue))

              Me.m_BufferField = Me.CmdData.Fields.GetSelectorResponseFieldAt(Me.m_BufferAttribute, 1)

          End Select

          ' Second phase: send the chosen selector and read the buffer, closing the session that
          ' SubProcedureToExecute left open with StayOpen.
          CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.SetBufferSelector
          Tracer.Trace(String.Format("ExecuteCommand: execute action '{0}'", CmdHeader.ActiveBlCommandAction.ToString), TracingDataSet.VerboseLevels.HIGH)
          Me.DoExecute(ExecutionManager.SessionActions.Close, CmdDataSet.CmdTypes.READ_CMD)

        Else 'Reset or Cancel

          Dim pos As Integer = 0 'Position of the seperator for command message (def. in ctrlProfileBufferSelector1) for the command successfully read with the default buffer selector option

          ' No second read follows on Reset or Cancel, so the session kept open for the dialog
          ' must be closed here.
          Me.CloseSession()

          '' Done in any case ', the only difference then consists of messages
          pos = Me.CommandMessage.IndexOf(vbTab)
          ' Drop any selector text by cutting the message at the first tab. For example, 'Read
          ' X<TAB>All' becomes 'Read X', a line break and the cancelled text. With no tab present,
          ' the cancelled text is appended to the whole message.
          If (-1 = pos) Then
            Me.CommandMessage &= (vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED"))
          Else
            Me.CommandMessage = (Me.CommandMessage.Substring(0, pos) & vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED"))
          End If
          ' Marks the command as failed at GUI level. Because dlgResult is not OK, the feature
          ' block below is also skipped when the selector was in use.
          Me.HasGuiLayerError = True

        End If
      End Using

    End If
    '' ReadOnce command  buffer selector enabled -> user did click 'next'
    If _
    (
        (False = CmdHeader.BufferSelector1Supported) OrElse
        (False = Me.CommandManager.GetBufferSelector1Enabled(Me.CommandName)) OrElse
        (Windows.Forms.DialogResult.OK = dlgResult)
    ) Then
      ' The feature is built when no selector dialog was involved or the user confirmed it, and
      ' only if the reads left no error text.
      If (True = String.IsNullOrEmpty(Me.CommandErrorMessage)) Then

        '' Feature Initialization
        Me.InitDialog()


        ' Combines the device details with the data just read into the WPF device description that
        ' the feature receives.
        Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(Me.DeviceInfos.DlmsDeviceId, _
                                                                           Me.DeviceInfos.ModelId, _
                                                                           Me.DeviceInfos.Firmware, _
                                                                           Me.DeviceInfos.ConfigId, _
                                                                           Me.DeviceInfos.SoftwareConfigId, _
                                                                           Me.DeviceInfos.TransmittingContacts, _
                                                                           Me.CmdData)


        ' Default title: the device id and the command message, including any selector text
        ' appended above.
        Dim featureTitle As String = String.Format("{0} - {1}", Me.DeviceInfos.DlmsDeviceId, Me.CommandMessage)

        ' For E355 family models, a non-blank value of the attribute at index 1 of the
        ' LogicalNameDeviceID2 object is placed between the device id and the message. Single
        ' quotes are removed from that value first.
        If (Me.m_DeviceInfo.IsE355Family(Me.m_DeviceInfo.ModelId, 1, 1)) Then
          Dim Device As DeviceDescriptionDataSet.ObjectsRow

          Device = Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(LogicalNameDeviceID2, False)
          If Device IsNot Nothing Then
            If (Device.ChildAttributes(1).AttributeValueExpression IsNot Nothing) Then
              Dim DeviceID As String = String.Empty

              DeviceID = Device.ChildAttributes(1).AttributeValueExpression
              DeviceID = DeviceID.Replace("'", "")
              If String.IsNullOrWhiteSpace(DeviceID) = False Then
                featureTitle = String.Format("{0} - {1} - {2}", Me.DeviceInfos.DlmsDeviceId, DeviceID, Me.CommandMessage)
              End If
            End If


          End If
        End If

        If Me.InitFeature(featureTitle) Then
          Me.Feature.LoadFeatureControl()
          Me.Feature.CheckModelRules()
        Else
          Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.IsReadStateMsg)
        End If

        ' This cast must match the feature type InitFeature created, which is chosen by the same
        ' model check.
        If (Me.m_DeviceInfo.IsE355Family(Me.m_DeviceInfo.ModelId, 1, 1)) Then
          Me.m_WpfHostDlg.WPFElementHost.Child = CType(Me.Feature, E355ProfileBufferFeature).BufferView
        Else
          Me.m_WpfHostDlg.WPFElementHost.Child = CType(Me.Feature, ProfileBufferFeature).BufferView
        End If
        Me.m_WpfHostDlg.PanelButtons.Visible = False
        Me.NewChildDialog = Me.m_WpfHostDlg
      Else
        ' Errors from the second phase surface here as the command's error text instead of a
        ' feature view.
        Me.CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Init the used feature for profile buffer reading 
  ''' </summary>
  ''' <param name="aFeatureTitle">Title for the feature</param>
  ''' <remarks>Useful for multiselection</remarks>
  Protected Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    ' The parameters are read again from the header so that the feature receives its current
    ' values, and CommandType is added once more.
    Me.m_CommandParameters = Me.GetParameters(CmdHeader.Parameters)
    Me.m_CommandParameters.Add("CommandType", Me.CommandType.ToString())
    If (Me.m_DeviceInfo.IsE355Family(Me.m_DeviceInfo.ModelId, 1, 1)) Then
      ' Both feature types take the same arguments. m_BufferField must already be chosen, because
      ' it decides which rows the view shows.
      Me.Feature = New E355ProfileBufferFeature(aFeatureTitle, _
                                                Me.WpfDeviceInformation, _
                                                Me.MAP110Client, _
                                                Me.GetModelReferences(Me.CmdHeader.ModelMapping), _
                                                Me.m_CommandParameters, _
                                                Me.m_BufferField, _
                                                Me.CommandManager, _
                                                Me.TranslationManager, _
                                                CmdHeader, _
                                                Me.CommandAndTreeTextManager, _
                                                Me.MAP110Client)
    Else
      Me.Feature = New ProfileBufferFeature(aFeatureTitle, _
                                            Me.WpfDeviceInformation, _
                                            Me.MAP110Client, _
                                            Me.GetModelReferences(Me.CmdHeader.ModelMapping), _
                                            Me.m_CommandParameters, _
                                            Me.m_BufferField, _
                                            Me.CommandManager, _
                                            Me.TranslationManager, _
                                            CmdHeader, _
                                            Me.CommandAndTreeTextManager, _
                                            Me.MAP110Client)
    End If
    Return True
  End Function


  Public Overrides Sub SubProcedureToExecute()
    ' Runs the current ActiveBlCommandAction through the business layer. Only the
    ' ReadBufferAttributes result is acted on below.
    Me.GUI2BL(Nothing, Me.BlCommandType)

    If (True = String.IsNullOrEmpty(Me.CommandErrorMessage)) Then
      Select Case CmdHeader.ActiveBlCommandAction
        Case CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBufferAttributes

          ' Resolves the buffer attribute from the data just read. Both branches below take fields
          ' from it.
          Me.m_BufferAttribute = CmdHeader.GetModelObjectReference(Me.CmdData, CmdHeader.CosemAttributeReferences.Buffer)

          ' This is the same condition ExecuteCommand checks, so the dialog created here is the
          ' one it later shows.
          If (CmdHeader.BufferSelector1Supported AndAlso Me.CommandManager.GetBufferSelector1Enabled(Me.CommandName) = True) Then

            ' selector parameter field is read only
            '"DefaultBufferSelectorOption.All, "\Read\Commands\Command[@Id='<CommandName>']/DefaultBufferSelector1Option"
            Me.m_dlgBufferSelector = New dlgProfileBufferSelector1(Me.CmdData.Fields.GetSelectorParameterFieldAt(Me.m_BufferAttribute, 1),
                                           CmdHeaderProfileClassDataSet.CBufferSelector1Options(Me.CommandManager.GetElementString(Me.CommandName, COMMAND_PARAMETER_LABEL_DEFAULTBUFFERSELECTOR1OPTION, CmdHeaderProfileClassDataSet.BufferSelector1Options.All.ToString)),
                                           CmdHeader.TimeBaseEnabled)

            Me.m_dlgBufferSelector.Title = Me.CommandText

            ' GetBufferSelector with StayOpen keeps the session open while the user picks a range.
            ' ExecuteCommand later either sends SetBufferSelector with Close or calls
            ' CloseSession.
            CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.GetBufferSelector
            Tracer.Trace(String.Format("SubProcedureToExecute: execute action '{0}'", CmdHeader.ActiveBlCommandAction.ToString), TracingDataSet.VerboseLevels.HIGH)

            Me.ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.StayOpen
            Me.GUI2BL(Nothing, Me.BlCommandType)

          Else
            '' no selector check
            CmdHeader.BufferSelector1Option = CmdHeaderProfileClassDataSet.BufferSelector1Options.All
            CmdHeader.BufferSelector1FromVisibleValue = String.Empty
            CmdHeader.BufferSelector1ToVisibleValue = String.Empty
            Me.CommandMessage &= (vbTab & MessageCenter.GetMessage("IDS_ALL"))
            Me.m_BufferAttribute.SetAttributeAccessSelectorNull()
            Me.m_BufferField = Me.m_BufferAttribute.ChildFields(0)

            CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBuffer
            Tracer.Trace(String.Format("SubProcedureToExecute: execute action '{0}'", CmdHeader.ActiveBlCommandAction.ToString), TracingDataSet.VerboseLevels.HIGH)
            Me.ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.Close
            Me.GUI2BL(Nothing, Me.BlCommandType)
          End If
        ' The other actions need no follow-up step in this method.
        Case Else
      End Select
    End If
  End Sub
  Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, _
                                              ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
    Dim successful As Boolean = False
    ' A missing loader is reported as invalid file data, with the file-open error title.
    If (aCommandDataLoader Is Nothing) Then
      aErrorPrompt = My.Resources.MAPMessages.IDS_INVALID_FILE_DATA
      aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR

      Return False
    Else
      ' The loader's error text is copied to the out parameters, but loading continues. These
      ' values are cleared only when the view is built successfully.
      If (String.IsNullOrEmpty(aCommandDataLoader.ErrorText) = False) Then
        aErrorPrompt = aCommandDataLoader.ErrorText
        If (String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) = False) Then
          aErrorTitle = aCommandDataLoader.ErrorTitle
        Else
          aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
        End If
      End If

      Dim DataSet As NORLANIA.MAP.Common.DeviceDescriptionDataSet = aCommandDataLoader.ModelDataSet
      ' The message restarts from the command text, and the selector text is appended to it below.
      Me.CommandMessage = Me.CommandText

      If (Not DataSet Is Nothing) Then
        Dim tl_CmdData As DeviceDescriptionDataSet = Me.MAP110Client.ActiveDocument.DeviceDescription
        ' The file is opened onto the active document's device description, which then becomes
        ' CmdData. If this fails, the method returns False with whatever error text was set above.
        If (NORLANIA.MAP.Server.DeviceDescriptionDocument.OpenOnModel(aCommandDataLoader.FileName, _
                                                                 tl_CmdData, Me.Tracer, 0, Nothing, Nothing, True)) Then
          Me.CmdData = tl_CmdData

          ' Only the device id and model id are known from the file. The other device details are
          ' passed as Nothing.
          Me.DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, _
                                                              aCommandDataLoader.DeviceModelID, _
                                                              Nothing, Nothing, Nothing, Nothing)

          Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, Me.CmdData)
          Me.CmdHeader.DeviceInfo.DeviceID = aCommandDataLoader.DeviceID
          Me.CmdHeader.DeviceInfo.ModelID = aCommandDataLoader.DeviceModelID
          ' The header's model mappings are initialized only after the converter loads. Otherwise
          ' nothing is shown and False is returned.
          If (Me.MAP110Client.BlCommandManager.LoadConverterToCmdHeader(Me.CmdHeader, Me.DeviceInfos, False)) Then

            Me.CmdHeader.InitializeModelObjectMappings(Me.CmdData)

            Me.m_BufferAttribute = Me.CmdHeader.GetModelObjectReference(Me.CmdData, Me.CmdHeader.CosemAttributeReferences.Buffer)

            If (Not Me.m_BufferAttribute Is Nothing) Then
              Dim TimeFrom As String = Nothing
              Dim TimeTo As String = Nothing
              Dim dateTimeFromField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
              Dim dateTimeToField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
              ' Stored range values live in fields named after the selector parameter field, with
              ' '.FromValue' and '.ToValue' appended.
              Dim selectorParameterField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = Me.CmdData.Fields.GetSelectorParameterFieldAt(Me.m_BufferAttribute, 1)
              If Not selectorParameterField Is Nothing Then
                dateTimeFromField = Me.CmdData.Fields.FindByFieldName(selectorParameterField.FieldName & ".FromValue")
                dateTimeToField = Me.CmdData.Fields.FindByFieldName(selectorParameterField.FieldName & ".ToValue")

                If Not dateTimeFromField Is Nothing AndAlso Not dateTimeToField Is Nothing Then
                  TimeFrom = dateTimeFromField.FieldValue
                  TimeTo = dateTimeToField.FieldValue
                End If
              End If

              ' From/To is chosen only when both stored values are non-empty. For example, a file
              ' with a FromValue but an empty ToValue shows All and the first child field.
              If (String.IsNullOrEmpty(TimeFrom) = False AndAlso _
                  String.IsNullOrEmpty(TimeTo) = False) Then
                Me.CmdHeader.BufferSelector1Option = NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.From_To
                ' The visible range values are rendered as date-time text from the stored fields.
                Me.CmdHeader.BufferSelector1FromVisibleValue = CosemDateTimeConversion.GetText(dateTimeFromField, Nothing, DlmsDateTimeBase.ToTextResultTypes.DateTime)
                Me.CmdHeader.BufferSelector1ToVisibleValue = CosemDateTimeConversion.GetText(dateTimeToField, Nothing, DlmsDateTimeBase.ToTextResultTypes.DateTime)
                Me.CommandMessage &= vbTab & String.Format("{0}: {1}    {2}: {3}", MessageCenter.GetMessage("IDS_FROM"), CmdHeader.BufferSelector1FromVisibleValue, MessageCenter.GetMessage("IDS_TO"), CmdHeader.BufferSelector1ToVisibleValue)
                Me.m_BufferField = Me.CmdData.Fields.GetSelectorResponseFieldAt(Me.m_BufferAttribute, 1)

              Else
                Me.CmdHeader.BufferSelector1Option = NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.All
                Me.CmdHeader.BufferSelector1FromVisibleValue = String.Empty
                Me.CmdHeader.BufferSelector1ToVisibleValue = String.Empty
                Me.CommandMessage &= vbTab & MessageCenter.GetMessage("IDS_ALL")
                Me.m_BufferField = Me.m_BufferAttribute.ChildFields(0)

              End If
              ' The title is built the same way as in ExecuteCommand, including the E355 device
              ' identifier lookup.
              Dim featureTitle As String = String.Format("{0} - {1}", Me.DeviceInfos.DlmsDeviceId, Me.CommandMessage)

              If (Me.m_DeviceInfo.IsE355Family(Me.m_DeviceInfo.ModelId, 1, 1)) Then
                Dim Device As DeviceDescriptionDataSet.ObjectsRow


                Device = Me.MAP110Client.ActiveDocument.DeviceDescription.Objects.FindByObjectLogicalName(LogicalNameDeviceID2, False)
                If Device IsNot Nothing Then
                  If (Device.ChildAttributes(1).AttributeValueExpression IsNot Nothing) Then
                    Dim DeviceID As String = String.Empty

                    DeviceID = Device.ChildAttributes(1).AttributeValueExpression
                    DeviceID = DeviceID.Replace("'", "")
                    If String.IsNullOrWhiteSpace(DeviceID) = False Then
                      featureTitle = String.Format("{0} - {1} - {2}", Me.DeviceInfos.DlmsDeviceId, DeviceID, Me.CommandMessage)
                    End If
                  End If


                End If
              End If

              If Me.InitFeature(featureTitle) Then
                Me.Feature.LoadFeatureControl()
                Me.Feature.CheckModelRules()
              Else
                Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.IsReadStateMsg)
              End If

              ' A new WPFHost is created here, whereas ExecuteCommand reuses m_WpfHostDlg.
              Dim WPFContainer As New WPFHost(False)
              If (Me.m_DeviceInfo.IsE355Family(Me.m_DeviceInfo.ModelId, 1, 1)) Then
                WPFContainer.WPFElementHost.Child = CType(Me.Feature, E355ProfileBufferFeature).BufferView
              Else
                WPFContainer.WPFElementHost.Child = CType(Me.Feature, ProfileBufferFeature).BufferView
              End If
              WPFContainer.PanelButtons.Visible = False
              Me.NewChildDialog = WPFContainer

              successful = True

              ' Success clears any loader error text set earlier, so the caller sees no error.
              aErrorPrompt = String.Empty
              aErrorTitle = String.Empty

            End If
          End If
        End If
      End If
    End If
    Return successful

  End Function

End Class
