' Runs a read command for a vector data set and reports a translated result line. Both
' constructors put a CmdVectorDataSet into the base CmdData, and the shadowed CmdData property
' returns it with that type. The cockpit framework gets dlgVector2 from GetDialogType and passes
' the created dialog back through SetDialog. ExecuteCommand opens and closes the session around
' the read. It then picks the output text or the error text, depending on whether the base set an
' error message.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common

Public Class GuiCmdReadVector2
    Inherits GuiCmdCockpitBase
    Implements Forms.ICmdCockpitBase


    Private _Dialog As dlgVector2 = Nothing
    Protected Property Dialog() As dlgVector2
        Get
            Return _Dialog
        End Get
        Set(value As dlgVector2)
            _Dialog = value
        End Set
    End Property

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Replaces the base data set so that the shadowed CmdData property below can return it as
        ' CmdVectorDataSet.
        MyBase.CmdData = New CmdVectorDataSet()
    End Sub

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet)

        MyBase.New(aMainForm, aCmdHeader)

        MyBase.CmdData = New CmdVectorDataSet()
    End Sub


    Public Function GetDialogType() As System.Type Implements ICmdCockpitBase.GetDialogType
        Return GetType(NORLANIA.dMAP110.Client.Forms.dlgVector2)
    End Function

    Public Sub SetDialog(ByRef aDialog As dlgCockpitBase) Implements ICmdCockpitBase.SetDialog
        Dialog = aDialog
    End Sub

    ''' <summary>
    ''' Converts the base value to CmdVectorDataSet; this holds because both constructors store that
    ''' type.
    ''' </summary>
    Public Shadows ReadOnly Property CmdData() As CmdVectorDataSet
        Get
            Return MyBase.CmdData
        End Get
    End Property

    Protected Overrides ReadOnly Property ChildDialogExists() As Boolean
        Get
            ' A missing child dialog and a child dialog of any other type both report False.
            If IsNothing(Me.NewChildDialog) OrElse Not TypeOf (Me.NewChildDialog) Is dlgVector2 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' The new dialog receives this command's translation manager and the command itself.
    ''' </summary>
    Protected Overrides Function CreateChildDialog() As Forms.ICommandResultTool
        Return New dlgVector2(Me.TranslationManager, Me)
    End Function


    Private Delegate Sub Init(ByVal aHeader As NORLANIA.dMAP110.Common.CmdDataSet)
    Private Delegate Sub UpdateVectorData()
    Private Delegate Sub UpdateStatus(ByVal aStatus As ICmdCockpitBase.CmdStates)

    Protected Overrides Sub ExecuteCommand()
        Tracer.Trace("ExecuteCommand", TracingDataSet.VerboseLevels.Normal)
        DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.ReadCmd)

        ' An empty or missing error message counts as success; the output text gets the argument
        ' "0", and the error text gets none.
        If String.IsNullOrEmpty(MyBase.CommandErrorMessage) Then
            CommandMessage = TranslationManager.GetCommandText(CommandName, CommandType, "OutputText", "0", Nothing)

        Else
            CommandMessage = TranslationManager.GetCommandText(CommandName, CommandType, "ErrorText", Nothing, Nothing)
        End If
    End Sub


End Class
