' Asks the user for a password in a WPF SecurityLevelPasswordDlg and writes it to the device as
' the command value "MyValue". ExecuteCommand drives the steps: SetDlgData reads the algorithm,
' input type and character set from the input rules of "MyValue", then calls CreateDlg, which
' builds the view model and dialog from them. After the dialog closes with OK, GetDlgData stores
' the password, the command XML is set, and the write runs in a session opened and closed around
' it. The view model field links these steps: when it is Nothing, the dialog is not shown and the
' command ends with its error text.
Option Strict On
Option Explicit On

Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.WPF
Imports NORLANIA.MAP.Common
Imports System.Windows

Public Class GuiCmdWritePassword
    Inherits GuiCmdBaseWrite

#Region "Member variables"

    ''' <summary>
    ''' Both are filled by CreateDlg; whether the view model is set is what SetDlgData and
    ''' GetDlgData test for success.
    ''' </summary>
    Private m_PasswordDlgViewModel As SecurityLevelPasswordViewModel = Nothing
    Private m_PasswordDlg As SecurityLevelPasswordDlg = Nothing

    ''' <summary>
    ''' Enum member names read from the input rules in SetDlgData; CreateDlg skips any that are
    ''' empty or whitespace.
    ''' </summary>
    Private m_PasswordType As String = String.Empty
    Private m_PasswordInputType As String = String.Empty
    Private m_PasswordCharSet As String = String.Empty
    Private m_CommandParameters As String = String.Empty
    Private m_DummyChars As String = String.Empty

#End Region

#Region "Estates"
    ''' <summary>
    ''' Appended to the password in GetDlgData.
    ''' </summary>
    Private ReadOnly Property DummyChars As String
        Get
            Return m_DummyChars
        End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        Tracer.Trace(Me.GetType.Name)
    End Sub

#End Region

#Region "Implementation"

    ''' <summary>
    ''' Always returns Nothing; the dialog and view model are kept in the fields instead. A
    ''' PasswordAlgorithm that Enum.Parse rejects is only traced, which leaves the view model unset.
    ''' </summary>
    Protected Overrides Function CreateDlg(ByRef values As Specialized.NameValueCollection) As Form

        If Not String.IsNullOrWhiteSpace(m_PasswordType) Then
            Try
                Dim mAlg As SecurityLevelPasswordViewModel.PasswordMechanismTypes = CType([Enum].Parse(GetType(SecurityLevelPasswordViewModel.PasswordMechanismTypes), m_PasswordType), SecurityLevelPasswordViewModel.PasswordMechanismTypes)
                m_PasswordDlgViewModel = New SecurityLevelPasswordViewModel(mAlg, -1, Nothing, Nothing)
            Catch ex As Exception
                Trace.WriteLine("GuiCmdWritePassword.CreateDlg: " & ex.Message)
            End Try
        End If

        If Not IsNothing(m_PasswordDlgViewModel) Then
            m_PasswordDlg = New SecurityLevelPasswordDlg
            m_PasswordDlg.DataContext = m_PasswordDlgViewModel
            m_PasswordDlg.Title = CommandAndTreeTextManager.GetCommandText(CommandName, MyBase.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)

            If Not String.IsNullOrWhiteSpace(m_PasswordInputType) Then
                ' Unlike the algorithm, a bad input type or character set is not caught here; the
                ' exception reaches the Try in SetDlgData, which then returns False.
                Dim mPWEditType As SecurityLevelPasswordViewModel.PasswortEditTypes = CType([Enum].Parse(GetType(SecurityLevelPasswordViewModel.PasswortEditTypes), m_PasswordInputType), SecurityLevelPasswordViewModel.PasswortEditTypes)
                m_PasswordDlgViewModel.PasswordEditTypes = mPWEditType
            End If
            If Not String.IsNullOrWhiteSpace(m_PasswordCharSet) Then
                Dim mPWCharType As SecurityLevelPasswordViewModel.PasswortCharSetTypes = CType([Enum].Parse(GetType(SecurityLevelPasswordViewModel.PasswortCharSetTypes), m_PasswordCharSet), SecurityLevelPasswordViewModel.PasswortCharSetTypes)
                m_PasswordDlgViewModel.PasswordCharSetType = mPWCharType
            End If

        End If

        Return Nothing
    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef values As Specialized.NameValueCollection) As Boolean

        m_CommandParameters = CommandManager.GetElementString(CommandName, "Parameters", "")

        Dim mValue As Object = Nothing
        ' Comamnd gives back mAlgorithm with entries
        Try
            If Not String.IsNullOrEmpty(values.Item("PasswordAlgorithm")) Then
                mValue = values.Item("PasswordAlgorithm")
            End If
        Catch ex As Exception
            Trace.WriteLine("GuiCmdWriteSimple.CreateDlg: " & ex.Message)
        End Try

        ' These fields must be set before CreateDlg is called below, since it reads them.
        m_PasswordType = GetInputRuleParameter("PasswordAlgorithm")
        m_PasswordInputType = GetInputRuleParameter("PasswordInputType")
        m_PasswordCharSet = GetInputRuleParameter("PasswordCharSet")

        Try
            Me.CreateDlg(values)
            ' True only when CreateDlg built a view model.
            Return Not IsNothing(m_PasswordDlgViewModel)
        Catch ex As Exception
            Trace.WriteLine("GuiCmdWritePassword.SetDlgData: " & ex.Message)
            Return False
        End Try

    End Function


    Protected Overrides Function ValidateDlgData(ByRef dlg As Form) As Boolean

        Return True
    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef values As Specialized.NameValueCollection) As Boolean

        Dim mOk As Boolean = False

        If Not IsNothing(m_PasswordDlgViewModel) Then

            ' Adds the key if absent, otherwise replaces its values.
            If values.Item("MyValue") Is Nothing Then
                values.Add("MyValue", m_PasswordDlgViewModel.Password + DummyChars)
            Else
                values.Item("MyValue") = m_PasswordDlgViewModel.Password + DummyChars
            End If

            mOk = True
        End If

        Return mOk

    End Function

    Private Function GetInputRuleParameter(ByVal aParameterName As String) As String

        ' The first rule whose key matches wins; with no match, the result is an empty string.
        For Each lKeyValuePair As KeyValueItem In CommandManager.GetInputRules(CommandName, "MyValue")
            If aParameterName = lKeyValuePair.Key Then
                GetInputRuleParameter = CType(lKeyValuePair.Value, String)
                Exit Function
            End If
        Next
        GetInputRuleParameter = String.Empty

    End Function

    Protected Overrides Sub ExecuteCommand()
        ' to avoid compiler error on msCmdValues aren't intialized warning
        Dim msCmdValues As Specialized.NameValueCollection = Nothing
        Dim lContinue As Boolean = True


        Tracer.Trace("Execute")
        CloseChildren()

        ' Preset to the output text so the cancel path below has a message to trim.
        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, MyBase.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

        msCmdValues = Util.CastCollection(BlValues)

        ' If this fails, no dialog appears and the command ends with the error text and the
        ' error flag set.
        lContinue = SetDlgData(Nothing, msCmdValues)
        If Not lContinue Then
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, MyBase.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            HasGuiLayerError = True
        End If

        If lContinue Then
            ' Setting Owner to the main window handle makes the WPF dialog owned by the main
            ' window.
            Dim lWinInteropHelper = New Interop.WindowInteropHelper(m_PasswordDlg) With {.Owner = MAP110Client.Handle}

            m_PasswordDlg.ShowDialog()

            ' The outcome comes from the view model's DialogResult, not from the ShowDialog return
            ' value.
            lContinue = m_PasswordDlgViewModel.DialogResult

            If lContinue Then

                ' ValidateDlgData in this class returns True unconditionally.
                If ValidateDlgData(Nothing) Then
                    lContinue = GetDlgData(Nothing, msCmdValues)
                    ' Written back before lContinue is checked, so BlValues is updated from
                    ' msCmdValues even when GetDlgData returns False.
                    BlValues = Util.CastNameValueCollection(msCmdValues)
                    If lContinue Then
                        SetXmlCommand(CommandName, CBlCommandTypes(MyBase.CommandType), Nothing, msCmdValues)
                        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)

                        ' On a failed write, the message becomes the error text and the output
                        ' string is not built.
                        If Not String.IsNullOrWhiteSpace(CommandErrorMessage) Then
                            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, MyBase.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                            Exit Sub
                        End If

                        CommandMessage = GetOutputString(msCmdValues)
                    End If

                End If
            Else
                ' On cancel, text after the first tab is cut and the cancelled message is added;
                ' for example, "Set password<Tab>xyz" becomes "Set password", a new line and the
                ' IDS_CANCELLED text.
                Dim lIdx As Integer = Me.CommandMessage.IndexOf(ControlChars.Tab)

                If -1 = lIdx Then
                    CommandMessage = CommandMessage & ControlChars.NewLine & MessageCenter.GetMessage("IDS_CANCELLED")
                Else
                    CommandMessage = CommandMessage.Substring(0, lIdx) & ControlChars.NewLine & MessageCenter.GetMessage("IDS_CANCELLED")
                End If

                HasGuiLayerError = True

            End If

        End If 'new ..() and SetdlgData


    End Sub


#End Region

End Class
