Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Message boxes of the clients, shown in front of the active form of the application.
    ''' </summary>
    Public NotInheritable Class MAPInteraction

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Like Interaction.MsgBox, with the active form as owner; an empty title becomes the
        ''' application title.
        ''' </summary>
        Public Shared Function MsgBox(ByVal aPrompt As Object, Optional ByVal aButtons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal aTitle As Object = Nothing) As MsgBoxResult
            ' Falls back to the entry assembly's simple name when the title is Nothing or empty.
            ' GetEntryAssembly returns Nothing when the process was not started from a managed
            ' executable, which leaves the title empty.
            Dim title As String = If(aTitle Is Nothing, Nothing, CStr(aTitle))
            If String.IsNullOrEmpty(title) Then
                Dim asm As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
                title = If(asm IsNot Nothing, asm.GetName().Name, String.Empty)
            End If
            Dim prompt As String = If(aPrompt Is Nothing, String.Empty, CStr(aPrompt))

            Dim buttons As MessageBoxButtons = MessageBoxButtons.OK
            ' MsgBoxStyle packs three groups into one value, and each Select masks one out: bits
            ' 0-2 pick the buttons, &H70 the icon and &H300 the default button. For example, YesNo
            ' + Question = 4 + 32 = 36 gives 36 And 7 = 4 (YesNo) and 36 And &H70 = 32 (Question);
            ' an unmatched group keeps OK, no icon or the first button.
            Select Case aButtons And CType(7, MsgBoxStyle)
                Case MsgBoxStyle.OkCancel : buttons = MessageBoxButtons.OKCancel
                Case MsgBoxStyle.AbortRetryIgnore : buttons = MessageBoxButtons.AbortRetryIgnore
                Case MsgBoxStyle.YesNoCancel : buttons = MessageBoxButtons.YesNoCancel
                Case MsgBoxStyle.YesNo : buttons = MessageBoxButtons.YesNo
                Case MsgBoxStyle.RetryCancel : buttons = MessageBoxButtons.RetryCancel
            End Select
            Dim icon As MessageBoxIcon = MessageBoxIcon.None
            Select Case aButtons And CType(&H70, MsgBoxStyle)
                Case MsgBoxStyle.Critical : icon = MessageBoxIcon.Error
                Case MsgBoxStyle.Question : icon = MessageBoxIcon.Question
                Case MsgBoxStyle.Exclamation : icon = MessageBoxIcon.Warning
                Case MsgBoxStyle.Information : icon = MessageBoxIcon.Information
            End Select
            Dim defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1
            Select Case aButtons And CType(&H300, MsgBoxStyle)
                Case MsgBoxStyle.DefaultButton2 : defaultButton = MessageBoxDefaultButton.Button2
                Case MsgBoxStyle.DefaultButton3 : defaultButton = MessageBoxDefaultButton.Button3
            End Select

            ' ActiveForm is Nothing when no form of the application is active, and the box then
            ' has no owner. When the active form belongs to another thread, Invoke runs Show on
            ' that form's thread and blocks until the user answers.
            Dim owner As Form = Form.ActiveForm
            Dim result As DialogResult
            If owner IsNot Nothing AndAlso owner.InvokeRequired Then
                result = CType(owner.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(owner, prompt, title, buttons, icon, defaultButton))), DialogResult)
            ElseIf owner IsNot Nothing Then
                result = MessageBox.Show(owner, prompt, title, buttons, icon, defaultButton)
            Else
                result = MessageBox.Show(prompt, title, buttons, icon, defaultButton)
            End If
            ' DialogResult and MsgBoxResult share their numeric values (OK 1 through No 7), so the
            ' cast maps the answer directly.
            Return CType(result, MsgBoxResult)
        End Function

        ''' <summary>
        ''' Like <see cref="MsgBox(Object, MsgBoxStyle, Object)"/>, for button styles added together
        ''' (MsgBoxStyle.OkOnly + MsgBoxStyle.Information gives an Integer).
        ''' </summary>
        Public Shared Function MsgBox(ByVal aPrompt As Object, ByVal aButtons As Integer, Optional ByVal aTitle As Object = Nothing) As MsgBoxResult
            ' Casts the summed Integer back, so the masks above see the same bits as with a
            ' MsgBoxStyle argument.
            Return MsgBox(aPrompt, CType(aButtons, MsgBoxStyle), aTitle)
        End Function

    End Class

End Namespace
