Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.Server.ThreadedExecution
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Write-only command: the command type passed to the constructor is ignored and WriteCmd is
''' always used.
''' </summary>
Public Class GuiCmdCIIClient
	Inherits GuiCmdKeyValueReadWriteBase

#Region "Constructors"

	Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
		MyBase.New(aMainFrame, aCommandName, GuiCmdBase.CommandTypes.WriteCmd)
		Tracer.Name = Me.GetType.Name
	End Sub

#End Region

#Region "ExecuteCommand Methods"

	''' <summary>
	''' Call the GuiCmdKeyValueBase's DoExecute but use a custom Session Action to temporarily close and open.
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub ExecuteCommand()
		'Execute command and ask the Execution Manager to close and open the session at the end.
		DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.WriteCmd)
	End Sub

#End Region

#Region "DisplayCreation Methods"

	''' <summary>
	''' No Windows Forms dialog is created; the write is driven entirely by ExecuteCommand.
	''' </summary>
	Protected Overrides Function CreateDlg(ByRef CmdDataSet As System.Data.DataSet) As Form
		Return Nothing
	End Function

	Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean

	End Function

#End Region

End Class
