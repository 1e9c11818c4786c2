' Reads an IEC profile buffer for a date range the user picks and shows the returned stream in a
' profile-buffer dialog. ExecuteCommand opens a date-range selector and copies the chosen range
' and block size into the typed header. It then runs the read with an open-and-close session and
' appends the range to the command message. When the header holds a result stream, it creates the
' child dialog. The calendar from the connection options drives both the selector and the date
' formatting.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP.Common.Interface

Public Class GuiCmdIECReadProfileBuffer
    Inherits GuiCmdBaseClass

#Region "- - - - - Constructors - - - - - - - - - - - - - - - - - - - - - - - -"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub
#End Region

#Region "- - - - - Declarations - - - - - - - - - - - - - - - - - - - - - - - -"

    ''' <summary>
    ''' Block size written to the header when the selector reports no IEC block size.
    ''' </summary>
    Const ZERO_BLOCK_SIZE As String = "0"

    ''' <summary>
    ''' Text for a bounded range: from-label, from-date, to-label, to-date, with four spaces between
    ''' the two pairs.
    ''' </summary>
    Const FROM_TO_FORMAT As String = "{0}: {1}    {2}: {3}"

#End Region

#Region "- - - - - Properties - - - - - - - - - - - - - - - - - - - - - - - - -"

    ''' <summary>
    ''' Calendar taken from the client's connection options. The DirectCast throws if Options is
    ''' another type.
    ''' </summary>
    Private ReadOnly Property ActiveCalendar() As Globalization.Calendar
        Get
            Dim options As NORLANIA.MAP.Common.DeviceConnectionOptions = DirectCast(Me.MAP110Client.Options, NORLANIA.MAP.Common.DeviceConnectionOptions)
            Return options.CalendarBase
        End Get
    End Property


    ''' <summary>
    ''' The cast succeeds only when the base header is a CmdHeaderReadIecProfileBufferDataSet, the
    ''' type CreateCmdHeader returns.
    ''' </summary>
    Protected Shadows ReadOnly Property CmdHeader() As CmdHeaderReadIecProfileBufferDataSet
        Get
            Return DirectCast(MyBase.CmdHeader, CmdHeaderReadIecProfileBufferDataSet)
        End Get
    End Property

#End Region

#Region "- - - - - Methods - - - - - - - - - - - - - - - - - - - - - - - - - -"

    Overrides Protected Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderReadIecProfileBufferDataSet
    End Function

    ''' <summary>
    ''' True only when a child dialog is set and it is an IEC profile-buffer dialog, as
    ''' ExecuteCommand assigns after a read that returns a stream.
    ''' </summary>
    Protected Overrides ReadOnly Property ChildDialogExists() As Boolean
        Get
            Return Not IsNothing(NewChildDialog) AndAlso TypeOf NewChildDialog Is dlgIECProfileBuffer
        End Get
    End Property

    ''' <summary>
    ''' Creates the dialog with no profile stream and the connection calendar. The one
    ''' ExecuteCommand builds uses the read result and the device calendar instead.
    ''' </summary>
    Protected Overrides Function CreateChildDialog() As ICommandResultTool
        Return New dlgIECProfileBuffer(Me.CommandManager, Me.TranslationManager, Me.CommandAndTreeTextManager, Nothing, Me.ActiveCalendar)
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Method can be overridden when really necessary
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Overrides Protected Sub ExecuteCommand()
        ' The selector's initial option comes from the command's DefaultBufferSelector1Option
        ' element, with the complete-profile option name as the default argument. The Using block
        ' keeps the selector's values readable for the whole run.
        Using dlg As New dlgDateRangeSelector(ActiveCalendar, CmdHeaderProfileClassDataSet.CBufferSelector1Options(Me.CommandManager.GetElementString(Me.CommandName, "DefaultBufferSelector1Option", NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.COMPLETE_PROFILE.ToString)))
            dlg.Title = Me.CommandText

            'REV 1.30
            dlg.ShowDialog(Me.MAP110Client)

            ' Any result other than OK goes to the cancel branch, which reads nothing.
            If Windows.Forms.DialogResult.OK = dlg.DialogResult Then
                Me.CloseChildren()
                Dim tmpDateFrom, tmpDateTo As String


                ' Both bounds use the connection calendar. An empty result leaves that header
                ' field unset below.
                tmpDateFrom = NORLANIA.dMAP110.Common.MapDateTime.s_GetFormatedProfileDateTime(dlg.DateFrom, dlg.TimeFrom, ActiveCalendar)
                tmpDateTo = NORLANIA.dMAP110.Common.MapDateTime.s_GetFormatedProfileDateTime(dlg.DateTo, dlg.TimeTo, ActiveCalendar)


                ' Clearing first keeps parameters from an earlier run of this command out of the
                ' new request.
                Me.CmdHeader.Parameters.Clear()
                ' With "all" selected, no date bounds are written to the header.
                If Not dlg.ctrlDateSelector.RadioButtonAll_Checked Then
                    If Not String.IsNullOrEmpty(tmpDateFrom) Then Me.CmdHeader.DateFrom = tmpDateFrom
                    If Not String.IsNullOrEmpty(tmpDateTo) Then Me.CmdHeader.DateTo = tmpDateTo
                End If

                Me.CmdHeader.HasBlockSize = dlg.HasIecBlockSize

                ' Without a block size the header carries "0" and HasBlockSize is False.
                If (dlg.HasIecBlockSize) Then
                    Me.CmdHeader.BlockSize = dlg.IecBlockSize
                Else
                    Me.CmdHeader.BlockSize = ZERO_BLOCK_SIZE
                End If

                ' The result is read from the header right after this returns. Errors are seen
                ' through CommandErrorMessage below.
                Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.ReadCmd)


                ' The range text is appended whether or not the read succeeded. On error, the
                ' whole message is overwritten below.
                If dlg.ctrlDateSelector.RadioButtonAll_Checked Then
                    Me.CommandMessage += vbTab & MessageCenter.GetMessage("IDS_ALL")
                Else
                    Me.CommandMessage += vbTab & String.Format(FROM_TO_FORMAT, MessageCenter.GetMessage("IDS_FROM"), tmpDateFrom, MessageCenter.GetMessage("IDS_TO"), tmpDateTo)
                End If

                ' If write to log or read profiles start, then do not show dialog
                If String.IsNullOrEmpty(Me.CommandErrorMessage) Then
                    Dim profileStr As String = Me.CmdHeader.IecStreamResult
                    'prevent displaying of dialog that has no data
                    If String.IsNullOrEmpty(profileStr) Then
                        'no reading => no profile
                        Me.CommandMessage += vbTab & vbNewLine & MessageCenter.GetMessage("IDS_NoData")

                    Else
                        ' Takes the text after the first "(", strips trailing newline characters,
                        ' then trailing ")". For example, "ABC()" plus a newline reduces to empty
                        ' and reports no data. Without any "(", IndexOf gives -1 and the whole
                        ' string is tested.
                        If String.IsNullOrEmpty(profileStr.Substring(profileStr.IndexOf("("c) + 1).TrimEnd(vbNewLine.ToCharArray()).TrimEnd(")"c)) Then
                            'reading => empty profile
                            Me.CommandMessage += vbTab & vbNewLine & MessageCenter.GetMessage("IDS_NoData")
                        End If
                    End If

                    ' An empty profile still opens the dialog. Only a missing stream suppresses
                    ' it.
                    If Not String.IsNullOrEmpty(profileStr) Then
                        ' Uses the device calendar, not the connection one, and passes the typed
                        ' header to Init before the dialog becomes the new child.
                        Dim pb As New dlgIECProfileBuffer(Me.CommandManager, Me.TranslationManager, Me.CommandAndTreeTextManager, profileStr, DeviceInfos.Calendar)
                        pb.Init(CmdHeader)
                        Me.NewChildDialog = pb
                    End If

                Else
                    Me.CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                End If
            Else
                ' Cancel replaces the message with the output text plus the cancelled note and
                ' flags a GUI-layer error.
                Me.CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT) & vbNewLine & MessageCenter.GetMessage("IDS_CANCELLED")
                Me.HasGuiLayerError = True
            End If
        End Using
    End Sub

#End Region

End Class
