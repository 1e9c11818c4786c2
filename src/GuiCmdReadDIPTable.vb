' Reads the DIP table from the device in one session and shows it in a dlgDIPTable child dialog.
' ExecuteCommand closes older children and runs the read. It then either builds and initialises
' the dialog from the typed header, or replaces the message with the error text. CreateCmdHeader
' supplies that header type, and the CmdHeader property casts back to it.
Option Strict Off

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common

Public Class GuiCmdReadDIPTable
    Inherits GuiCmdBaseClass

#Region "Constructors"
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As CommandTypes)

        MyBase.New(aMainForm, aCmdName, aCmdType)

    End Sub

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)

        MyBase.New(aMainForm, aCmdHeader)

    End Sub
#End Region

#Region "BaseClass overrides"
    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderReadDIPTableDataSet
    End Function

    Protected Overrides Function CreateChildDialog() As ICommandResultTool
        Return New dlgDIPTable(Me, CommandManager, CommandAndTreeTextManager)
    End Function

    ''' <summary>
    ''' Just opens the communication to read the defined data, calls the layer 2 functions and shows the information in a dialog.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ExecuteCommand()

        Tracer.Trace("ExecuteCommand", TracingDataSet.VerboseLevels.Detail)

        ' Closed first so a dialog from an earlier run is not left open beside the new one.
        CloseChildren()

        DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.CmdRead)

        ' An empty or Nothing error message means the read succeeded.
        If String.IsNullOrEmpty(CommandErrorMessage) Then
            Dim lCmd = New dlgDIPTable(Me, CommandManager, CommandAndTreeTextManager)

            lCmd.Init(CmdHeader)

            NewChildDialog = lCmd

        Else
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        End If

    End Sub

#End Region

    Protected ReadOnly Property CmdHeader() As CmdHeaderReadDIPTableDataSet
        Get
            ' Throws InvalidCastException if the header given to the second constructor is another
            ' CmdDataSet type.
            Return CType(MyBase.CmdHeader, CmdHeaderReadDIPTableDataSet)
        End Get
    End Property

    Protected Overrides ReadOnly Property ChildDialogExists() As Boolean
        Get
            ' True only when the current child is a dlgDIPTable.
            Return Not IsNothing(NewChildDialog) AndAlso TypeOf NewChildDialog Is dlgDIPTable
        End Get
    End Property
End Class
