''' <summary>
''' Runs a time-of-use read or write with a TOUForm over a TOUDataSet. ExecuteCommand first executes
''' the command to load CmdData and sizes the form's control from the limits in the
''' CmdHeaderTimeOfUseDataSet header. A plain read then hands the form on for display. Other
''' commands show it modally and, on confirmation, write the edited data back with a second
''' execution.
''' </summary>
Public Class GuiCmdTimeOfUseDS
    Inherits GuiCmdBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateCmdHeader() As Common.CmdDataSet
        ' Create command header
        Return New Common.CmdHeaderTimeOfUseDataSet()
    End Function

    Protected Overrides Sub ExecuteCommand()
        ' create the dialog
        Dim aTouForm As MAP.Client.GUILayer.Windows.TimeOfUse.TOUForm = Nothing
        Dim aDialogResult As DialogResult = Windows.Forms.DialogResult.None
        ' Only ReadCmd makes the control read-only. FastReadCmd, ReadStructCmd and
        ' ReadServerlistCmd also load as a read but later reach the modal editing branch.
        Dim aReadOnly As Boolean = (Me.CommandType = CommandTypes.ReadCmd)

        ' With KeepDialog set, existing child dialogs are closed before the new form is created.
        If (Me.KeepDialog) Then
            Me.CloseChildren()
        End If
        aTouForm = New MAP.Client.GUILayer.Windows.TimeOfUse.TOUForm()
        MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(aTouForm, "")

        Select Case Me.CommandType
            Case CommandTypes.ReadCmd, CommandTypes.FastReadCmd, CommandTypes.ReadStructCmd, CommandTypes.ReadServerlistCmd
                DoExecute(ExecutionManager.SessionActions.OpenAndClose, Common.CmdDataSet.CmdTypes.ReadCmd)

            Case CommandTypes.WriteCmd, CommandTypes.WriteStructCmd, CommandTypes.Action
                DoExecute(ExecutionManager.SessionActions.OpenAndClose, Common.CmdDataSet.CmdTypes.WriteCmd)

            ' Unsupported command types end here with a message. The form is disposed because it
            ' is never shown.
            Case Else
                Me.CommandMessage = "There is no implementation for the command " & Me.CommandName & " of type " & Me.CommandType.ToString & "!"
                aTouForm.Dispose()
                Return
        End Select

        ' An error message from the first execution skips the dialog and falls through to
        ' disposal.
        If (Me.CommandErrorMessage.Length = 0) Then
            ' set data
            Dim aOriginalData As MAP.Common.TOUDataSet = Nothing
            Using New General.Client.GUILayer.Windows.ActiveFormWaitCursor(Nothing)
                aTouForm.TimeOfUseControl.InitializeTOU(Me.DeviceInfos.Calendar, My.Application.UICulture, _
                                CInt(CType(Me.CmdHeader, Common.CmdHeaderTimeOfUseDataSet).NumberOfDayTables), _
                                CInt(CType(Me.CmdHeader, Common.CmdHeaderTimeOfUseDataSet).NumberOfControlSignals), _
                                CType(Me.CmdHeader, Common.CmdHeaderTimeOfUseDataSet).ControlSignalList, _
                                CInt(CType(Me.CmdHeader, Common.CmdHeaderTimeOfUseDataSet).NumberOfDayTableItems), _
                                CInt(CType(Me.CmdHeader, Common.CmdHeaderTimeOfUseDataSet).NumberOfDayTableItemsOverAll), _
                                CInt(CType(Me.CmdHeader, Common.CmdHeaderTimeOfUseDataSet).NumberOfSeasonTableItems), _
                                CInt(CType(Me.CmdHeader, Common.CmdHeaderTimeOfUseDataSet).NumberOfSpecialDays), _
                                Me.DeviceInfos.isAdvantisFirmware(), aReadOnly, Me.DeviceInfos)
                aOriginalData = CType(Me.CmdData, MAP.Common.TOUDataSet)
                ' Marks the loaded rows as unchanged before the form's control receives them.
                aOriginalData.AcceptChanges()

                aTouForm.TimeOfUseControl.Data = aOriginalData
                aTouForm.TimeOfUseControl.Data.AcceptChanges()
            End Using

            ' get data and perform changes
            Select Case Me.CommandType
                ' A plain read keeps the form alive for the command agent and returns without
                ' disposing it.
                Case CommandTypes.ReadCmd
                    'actual.dialog will be handled from command agent
                    Me.NewChildDialog = aTouForm
                    Return
                Case Else
                    aDialogResult = aTouForm.ShowDialog(Me.NewChild)
                    Using New General.Client.GUILayer.Windows.ActiveFormWaitCursor(Nothing)
                        Dim aSCHR As String
                        If (DialogResult.OK = aDialogResult) Then
                            aSCHR = Nothing
                            Me.HasGuiLayerError = False
                            ' The returned string is stored as the header's Modified value. In the
                            ' test below, VB treats Nothing the same as an empty string.
                            aSCHR = MAP.Common.TouConversionUtility.HasChanges(aOriginalData, aTouForm.TimeOfUseControl.Data)
                            CType(Me.CmdHeader, Common.CmdHeaderTimeOfUseDataSet).Modified = aSCHR

                            ' A write is sent when there are changes or a command trace file is
                            ' initialised. CmdData is replaced by the edited data, and the command
                            ' name gets the WriteCmd prefix, so TOU becomes WriteCmdTOU.
                            If (MAP.Common.CommandTraceFile.IsInitialized OrElse (aSCHR <> String.Empty)) Then
                                ' inclusive additional command messages
                                CType(Me.CmdData, MAP.Common.TOUDataSet).Clear()
                                CType(Me.CmdData, MAP.Common.TOUDataSet).Merge(aTouForm.TimeOfUseControl.Data)
                                Me.CmdHeader.Command.CommandName = CommandTypes.WriteCmd.ToString & Me.CommandName
                                Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, Common.CmdDataSet.CmdTypes.WriteCmd)
                            Else
                                ' discard all additional command messages (e.g. by correction of syntax errors)
                            End If
                            ' The confirmed form is handed on like a read and is not disposed
                            ' here.
                            Me.NewChildDialog = aTouForm
                            Return
                        Else
                            ' Canceled
                            Dim aLangPos As Integer = 0
                            Me.HasGuiLayerError = True
                            ' Everything from the first tab onward is dropped before the cancel
                            ' text is added. For example, "TOU" + tab + "result" becomes "TOU", a
                            ' new line and the cancelled message.
                            aLangPos = Me.CommandMessage.IndexOf("" & ControlChars.Tab)
                            If (-1 = aLangPos) Then
                                Me.CommandMessage = String.Concat(Me.CommandMessage, ControlChars.NewLine, Common.MessageCenter.GetMessage("IDS_CANCELLED"))
                            Else
                                Me.CommandMessage = String.Concat(Me.CommandMessage.Substring(0, aLangPos), ControlChars.NewLine, Common.MessageCenter.GetMessage("IDS_CANCELLED"))
                            End If
                        End If
                    End Using
            End Select
        End If
        ' Reached only after a cancel or an error message, so forms handed to NewChildDialog are
        ' never disposed here.
        aTouForm.Dispose()
    End Sub
End Class
