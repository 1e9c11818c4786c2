' Reads a device profile buffer in steps that are shared between ExecuteCommand on the GUI side
' and SubProcedureToExecute on the business-layer side. ExecuteCommand sets the OpenSession action
' and calls DoExecute. SubProcedureToExecute then looks up the buffer attribute. If selector 1 is
' supported and enabled, it prepares a range dialog and keeps the session open; otherwise it
' requests all data and closes the session. ExecuteCommand then shows that dialog, writes the
' choice into the header, closes the session and builds a dlgProfileBuffer on the chosen buffer
' field. CmdHeader.ActiveBlCommandAction, m_BufferAttribute, m_BufferField and m_dlgBufferSelector
' carry the state between these steps.
Option Explicit On

Imports System
Imports System.Security.Permissions
Imports System.Windows.Forms

Public Class GuiCmdReadProfileBuffer
    Inherits GuiCmdBaseClass
#Region " Private Constants/ObjectsVariables/Properties "
    ''' <summary>
    ''' Key looked up in the command configuration for the selector option the dialog preselects;
    ''' ShowAllData is used when the key yields nothing else.
    ''' </summary>
    Private Const COMMAND_PARAMETER_LABEL_DEFAULTBUFFERSELECTOR1OPTION As String = "DefaultBufferSelector1Option"

    ''' <summary>
    ''' variable which will represent the field of type buffer
    ''' </summary>
    Protected m_BufferAttribute As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
    ''' <summary>
    ''' Field the child dialog displays: child field 0 of the buffer attribute for all data, or
    ''' selector response field 1 for a range.
    ''' </summary>
    Private m_BufferField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
    ''' <summary>
    ''' Created in SubProcedureToExecute only when selector 1 is supported and enabled, then shown
    ''' and disposed by the Using block in ExecuteCommand.
    ''' </summary>
    Private m_dlgBufferSelector As dlgProfileBufferSelector1 = Nothing
    ''' <summary>
    ''' Narrows the base header to the profile-buffer type; DirectCast throws if the base holds
    ''' another header type.
    ''' </summary>
    Protected Overloads ReadOnly Property CmdHeader() As Common.CmdHeaderReadProfileBufferDataSet
        Get
            Return DirectCast(MyBase.CmdHeader, Common.CmdHeaderReadProfileBufferDataSet)
        End Get
    End Property
    Protected Overloads ReadOnly Property CmdData() As NORLANIA.MAP.Common.DeviceDescriptionDataSet
        Get
            Return DirectCast(MyBase.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
        End Get
    End Property

    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property
    ''' <summary>
    ''' Counts as existing only when NewChildDialog is set and is a dlgProfileBuffer, so other form
    ''' types are ignored.
    ''' </summary>
    Protected Overrides ReadOnly Property ChildDialogExists() As Boolean
        Get
            Return (Not IsNothing(NewChildDialog) AndAlso TypeOf NewChildDialog Is dlgProfileBuffer)
        End Get
    End Property
#End Region

#Region "Part A: Instantiation"
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub
    ''' <summary>
    ''' Builds the command from an existing header instead of a name and type.
    ''' </summary>
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As Common.CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub

    ''' <summary>
    ''' Gives the base class a profile-buffer header, which the CmdHeader cast above relies on.
    ''' </summary>
    Protected Overrides Function CreateCmdHeader() As Common.CmdDataSet
        Return New Common.CmdHeaderReadProfileBufferDataSet()
    End Function
#End Region

#Region "Part B: Execute the command"
    ''' <summary>
    ''' Passes no buffer field, so the dialog gets neither the Load handler nor Init.
    ''' </summary>
    Protected Overloads Overrides Function CreateChildDialog() As ICommandResultTool
        Return CreateProfileBufferChildDialog(Me.CommandManager, Me.TranslationManager, Me.CommandAndTreeTextManager, Nothing)
    End Function

    Protected Overridable Function CreateProfileBufferChildDialog(ByVal aCommandManager As Commands, _
                                                                  ByVal aTranslationManager As Translation, _
                                                                  ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
                                                                  ByVal aBufferField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow) As System.Windows.Forms.Form
        Dim mProfileBuffer As New dlgProfileBuffer(aCommandManager, aTranslationManager, aCommandAndTreeTextManager, aBufferField)
        ' Only a dialog built on a real buffer field is wired for load checks and initialised with
        ' the header.
        If Not IsNothing(aBufferField) Then
            AddHandler mProfileBuffer.Load, AddressOf ChildDialog_Load
            ' Takes the per-command setting for skipping entries with invalid time stamps.
            mProfileBuffer.ctrlProfileBuffer.SkipEntryByInvalidTimeStamp = Me.CommandManager.HasSkipEntryByInvalidTimeStamp(Me.CommandName)
            mProfileBuffer.Init(Me.CmdHeader)
        End If
        Return mProfileBuffer
    End Function

    Protected Overrides Sub ExecuteCommand()
        Tracer.Trace("ExecuteCommand", NORLANIA.General.Common.TracingDataSet.VerboseLevels.All)
        ' Closes earlier child dialogs before a new read starts.
        CloseChildren()

        Me.CmdHeader.ActiveBlCommandAction = Common.CmdHeaderReadProfileBufferDataSet.BlCommandActions.OpenSession
        Tracer.Trace(String.Format("ExecuteCommand: execute action '{0}'", Me.CmdHeader.ActiveBlCommandAction.ToString()), NORLANIA.General.Common.TracingDataSet.VerboseLevels.All)
        ' Opens the session; SubProcedureToExecute acts on the OpenSession action set just above.
        Me.DoExecute(ExecutionManager.SessionActions.Open)

        ' An error from the open step skips the selector and the child dialog and shows the
        ' read-error text instead.
        If String.IsNullOrEmpty(Me.CommandErrorMessage) Then
            ' show the selector selection dialog
            Dim myDialogResult As DialogResult = DialogResult.Cancel
            If Me.CmdHeader.BufferSelector1Supported Then
                If Me.CommandManager.GetBufferSelector1Enabled(Me.CommandName) Then
                    Me.MAP110Client.CheckNewDevice(CType(Me, GuiCmdBase))
                    ' show the selector dialog and return the result
                    Using Me.m_dlgBufferSelector
                        ' Shown modally over the main client; the Using block disposes the dialog
                        ' whatever the result.
                        myDialogResult = Me.m_dlgBufferSelector.ShowDialog(Me.MAP110Client)
                        If myDialogResult = DialogResult.OK Then
                            ' parse result
                            Me.CmdHeader.BufferSelector1Option = Me.m_dlgBufferSelector.BufferSelector1Option
                            ' Copies the visible range into the header and appends it to the
                            ' message, e.g. a tab followed by "From: a    To: b".
                            Select Case Me.m_dlgBufferSelector.BufferSelector1Option
                                Case Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.ShowAllData
                                    Me.CmdHeader.BufferSelector1FromVisibleValue = String.Empty
                                    Me.CmdHeader.BufferSelector1ToVisibleValue = String.Empty
                                    Me.CommandMessage = Me.CommandMessage & vbTab & Common.MessageCenter.GetMessage("IDS_ALL")
                                    ' For all data, the displayed field is child 0 of the buffer
                                    ' attribute.
                                    Me.m_BufferField = Me.m_BufferAttribute.ChildFields(0) ' Selector Parameter
                                Case Else
                                    Me.CmdHeader.BufferSelector1FromVisibleValue = Me.m_dlgBufferSelector.ctrlProfileBufferSelector1.Selector1ParameterFromVisibleValue
                                    Me.CmdHeader.BufferSelector1ToVisibleValue = Me.m_dlgBufferSelector.ctrlProfileBufferSelector1.Selector1ParameterToVisibleValue
                                    Me.CommandMessage = Me.CommandMessage & vbTab _
                                        & String.Format("{0}: {1}    {2}: {3}", _
                                                        Common.MessageCenter.GetMessage("IDS_FROM"), Me.CmdHeader.BufferSelector1FromVisibleValue, _
                                                        Common.MessageCenter.GetMessage("IDS_TO"), Me.CmdHeader.BufferSelector1ToVisibleValue)
                                    ' For a range, the displayed field is selector response field
                                    ' 1 rather than child 0.
                                    Me.m_BufferField = Me.CmdData.Fields.GetSelectorResponseFieldAt(Me.m_BufferAttribute, 1) ' Return Value Parameter
                            End Select

                            Me.CmdHeader.ActiveBlCommandAction = Common.CmdHeaderReadProfileBufferDataSet.BlCommandActions.GuiLayer1
                            Tracer.Trace(String.Format("ExecuteCommand: execute action '{0}'", Me.CmdHeader.ActiveBlCommandAction.ToString()), NORLANIA.General.Common.TracingDataSet.VerboseLevels.All)
                            ' Runs the GuiLayer1 action and closes the session that
                            ' SubProcedureToExecute left open.
                            Me.DoExecute(ExecutionManager.SessionActions.Close)
                        Else
                            ' cancel: exit
                            Dim mSeparator As Integer = 0
                            ' On cancel, the open session is closed here because no GuiLayer1 step
                            ' follows.
                            Me.CloseSession()
                            ' Cuts the message at the first tab, dropping anything appended after
                            ' it, before adding the cancelled text; with no tab the whole message
                            ' is kept.
                            mSeparator = Me.CommandMessage.IndexOf(vbTab)
                            If -1 = mSeparator Then
                                Me.CommandMessage = Me.CommandMessage & vbNewLine + Common.MessageCenter.GetMessage(Common.MessageCenter.TextIds.IDS_CANCELLED)
                            Else
                                Me.CommandMessage = Me.CommandMessage.Substring(0, mSeparator) & vbNewLine + Common.MessageCenter.GetMessage(Common.MessageCenter.TextIds.IDS_CANCELLED)
                            End If
                            ' Marks the GUI step as failed; this branch builds no child dialog,
                            ' because the condition below needs OK when the selector is used.
                            Me.HasGuiLayerError = True
                        End If
                    End Using
                End If
            End If

            ' Continues when the selector dialog was skipped or confirmed.
            ' GetBufferSelector1Enabled is read again here, so it must answer the same as in the
            ' check above.
            If Not Me.CmdHeader.BufferSelector1Supported OrElse Not Me.CommandManager.GetBufferSelector1Enabled(Me.CommandName) OrElse DialogResult.OK = myDialogResult Then
                ' m_BufferField must already be set, either by the show-all branch of
                ' SubProcedureToExecute or by the OK branch above.
                If String.IsNullOrEmpty(Me.CommandErrorMessage) Then
                    ' create and show the child dialog
                    If Me.m_BufferField.ChildFields.Length = 0 Then
                        ' An empty buffer still gets a child dialog, but the message adds the
                        ' no-data text after a tab.
                        Me.CommandMessage = Me.CommandMessage & vbTab & vbNewLine + Common.MessageCenter.GetMessage(Common.MessageCenter.TextIds.IDS_NoData)
                    End If

                    Me.NewChildDialog = CreateProfileBufferChildDialog(Me.CommandManager, Me.TranslationManager, Me.CommandAndTreeTextManager, Me.m_BufferField)
                Else
                    ' An error raised by the close step replaces the whole message with the
                    ' command's error text.
                    Me.CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                End If
            End If
        Else
            ' Uses the ReadCmd error text whatever this command's own type is.
            Me.CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        End If
    End Sub

    Public Overrides Sub SubProcedureToExecute()
        ' Runs the business-layer part for the current action first; the branch below only acts
        ' when that call set no error message.
        Me.GUI2BL(Nothing, Me.BlCommandType)

        If String.IsNullOrEmpty(Me.CommandErrorMessage) Then
            Select Case Me.CmdHeader.ActiveBlCommandAction
                Case Common.CmdHeaderReadProfileBufferDataSet.BlCommandActions.OpenSession
                    ' Resolves the buffer attribute that both branches below use.
                    Me.m_BufferAttribute = Me.CmdHeader.GetModelObjectReference(Me.CmdData, Me.CmdHeader.CosemAttributeReferences.Buffer)

                    ' BufferSelector1
                    If Me.CmdHeader.BufferSelector1Supported AndAlso Me.CommandManager.GetBufferSelector1Enabled(Me.CommandName) Then
                        ' ask the user for the selector parameter
                        Me.m_dlgBufferSelector = New dlgProfileBufferSelector1(Me.CmdData.Fields.GetSelectorParameterFieldAt(Me.m_BufferAttribute, 1), _
                                                                                          Common.CmdHeaderProfileClassDataSet.CBufferSelector1Options(Me.CommandManager.GetElementString(Me.CommandName, COMMAND_PARAMETER_LABEL_DEFAULTBUFFERSELECTOR1OPTION, Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.ShowAllData.ToString)), _
                                                                                          Me.CmdHeader.TimeBaseEnabled)
                        ' The selector dialog carries the command's own text as its title.
                        Me.m_dlgBufferSelector.Title = Me.CommandText

                        ' SetSelector runs with StayOpen, so the session is still open when
                        ' ExecuteCommand shows the dialog.
                        Me.CmdHeader.ActiveBlCommandAction = Common.CmdHeaderReadProfileBufferDataSet.BlCommandActions.SetSelector
                        Tracer.Trace(String.Format("SubProcedureToExecute: execute action '{0}'", Me.CmdHeader.ActiveBlCommandAction.ToString()), NORLANIA.General.Common.TracingDataSet.VerboseLevels.All)
                        Me.ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.StayOpen
                        Me.GUI2BL(Nothing, Me.BlCommandType)
                    Else
                        ' no GuiLayer is involved: show the data directly
                        Me.CmdHeader.BufferSelector1Option = Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.ShowAllData
                        ' Without a selector, the header records all data with empty from and to
                        ' values, like the ShowAllData case in ExecuteCommand.
                        Me.CmdHeader.BufferSelector1FromVisibleValue = String.Empty
                        Me.CmdHeader.BufferSelector1ToVisibleValue = String.Empty
                        Me.CommandMessage = Me.CommandMessage & vbTab & Common.MessageCenter.GetMessage("IDS_ALL")
                        ' Clears any access selector so the buffer is read without a range.
                        Me.m_BufferAttribute.SetAttributeAccessSelectorNull()
                        Me.m_BufferField = Me.m_BufferAttribute.ChildFields(0)

                        ' continue the command chain with the action CloseSession
                        Me.CmdHeader.ActiveBlCommandAction = Common.CmdHeaderReadProfileBufferDataSet.BlCommandActions.CloseSession
                        Tracer.Trace(String.Format("SubProcedureToExecute: execute action '{0}'", Me.CmdHeader.ActiveBlCommandAction.ToString()), NORLANIA.General.Common.TracingDataSet.VerboseLevels.All)
                        ' Here the session is closed within this same chain, so ExecuteCommand
                        ' goes straight on to create the child dialog.
                        Me.ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.Close
                        Me.GUI2BL(Nothing, Me.BlCommandType)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Load handler, attached only to dialogs built with a buffer field; it adds warnings to
    ''' CommandMessage.
    ''' </summary>
    Protected Sub ChildDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Adds the incomplete-column-info note when the capture object list or any captured object
        ' value is missing.
        If Not HasAllCapturedObjectInfos(CType(sender, System.Windows.Forms.Form)) Then
            CommandMessage &= vbNewLine & My.Resources.MAPMessages.IDS_PROFILE_BUFFER_INCOMPLETE_COLUMN_INFOS
        End If
        ' display error report (test code)
        If MAP110Client.ReportTestInfoAllowed AndAlso CmdData.HasErrors Then
            ' Appends the device model error report only when the client allows test info and the
            ' data set has errors.
            CommandMessage &= vbNewLine & "Device model error report (shown only to 'NORLANIA Development' user!):" & vbNewLine & CmdData.GetErrorReport
        End If
    End Sub

    ''' <summary>
    ''' True only when both the capture object list and all captured object values are present.
    ''' DirectCast throws for any form that is not a dlgProfileBuffer.
    ''' </summary>
    Protected Overridable Function HasAllCapturedObjectInfos(ByVal aChildDialog As System.Windows.Forms.Form) As Boolean
        Return DirectCast(aChildDialog, dlgProfileBuffer).HasCaptureObjectListValue AndAlso DirectCast(aChildDialog, dlgProfileBuffer).HasAllCapturedObjectValues
    End Function
#End Region

End Class
