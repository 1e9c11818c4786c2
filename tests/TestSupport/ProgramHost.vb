Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>
''' Test helper: starts the main window through the program's own path (its Load runs
''' HandleFormLoad: licence check, data files, command tree) and, behind the licence check, puts
''' the user into a group by the test's own call, as a licence of that group would.
''' </summary>
Public Module ProgramHost

    ''' <summary>Shows a new main window; the watcher answers the licence message box.</summary>
    Public Function StartMainWindow(ByVal aWatcher As ModalFormWatcher) As dMAP110
        ' The program runs one main window per process, and the commands keep one execution
        ' manager for it in a Shared field; a test's new window gets a new one.
        GetType(GuiCmdBase).GetField("s_ThreadedCommandPartExecutionManager", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        Dim main As New dMAP110()
        main.Show()
        Application.DoEvents()
        aWatcher.Ignore(main)
        Return main
    End Function

    Public Sub SetUserGroup(ByVal aMain As dMAP110, ByVal aGroup As LicenseClass.UserGroups)
        Assert.True(aMain.License.SetUserGroup(aGroup))
        aMain.License.UpdateLicensedApplicationConfiguration(aMain)
        aMain.UpdateActiveUserGroup(aGroup)
        Application.DoEvents()
    End Sub

    ''' <summary>Every node of the command tree, depth first.</summary>
    Public Function TreeNodes(ByVal aMain As dMAP110) As List(Of CommandTreeNodeV1)
        Dim result As New List(Of CommandTreeNodeV1)
        Dim pending As New Stack(Of TreeNode)(aMain.CmdTreeViewControl.CommandTreeView.Nodes.Cast(Of TreeNode)().Reverse())
        While pending.Count > 0
            Dim node As TreeNode = pending.Pop()
            Dim cmdNode As CommandTreeNodeV1 = TryCast(node, CommandTreeNodeV1)
            If cmdNode IsNot Nothing Then result.Add(cmdNode)
            For Each child As TreeNode In node.Nodes.Cast(Of TreeNode)().Reverse()
                pending.Push(child)
            Next
        End While
        Return result
    End Function

    ''' <summary>Runs a command as the tree does; returns the text it added to the command log.</summary>
    Public Function RunCommand(ByVal aMain As dMAP110, ByVal aCommand As String, ByVal aType As GuiCmdBase.CommandTypes, Optional ByVal aProtocol As DeviceCommunicationDataSet.SessionProtocolNames = DeviceCommunicationDataSet.SessionProtocolNames.DLMS) As String
        Dim before As Integer = aMain.rtbCommandLog.TextLength
        aMain.ExecuteCommand(aCommand, aProtocol, aType)
        Application.DoEvents()
        Return aMain.rtbCommandLog.Text.Substring(Math.Min(before, aMain.rtbCommandLog.TextLength))
    End Function

    ''' <summary>The result window that the last command put into the result pane, if any.</summary>
    Public Function ResultWindow(ByVal aMain As dMAP110) As Form
        If aMain.pnlCmdResult.Controls.Count = 0 Then Return Nothing
        Return TryCast(aMain.pnlCmdResult.Controls(0), Form)
    End Function

    Public Sub CloseMainWindow(ByVal aMain As dMAP110)
        aMain.Close()
        aMain.Dispose()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Answers the n-th dialog of type T with the n-th of aAnswers, a dialog beyond them with
    ''' Cancel, and the write confirmation with OK.
    ''' </summary>
    Public Function Answer(Of T As Form)(ByVal ParamArray aAnswers As Action(Of T)()) As Func(Of Form, Boolean)
        Dim count As Integer = 0
        Return Function(f As Form)
                   Dim dialog As T = TryCast(f, T)
                   Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                   If dialog IsNot Nothing Then
                       count += 1
                       If count <= aAnswers.Length Then aAnswers(count - 1)(dialog) Else dialog.DialogResult = DialogResult.Cancel
                   ElseIf confirmation IsNot Nothing Then
                       confirmation.OK_Button.PerformClick()
                   Else
                       Return False
                   End If
                   Return True
               End Function
    End Function

End Module
