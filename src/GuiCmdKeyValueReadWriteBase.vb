' Base for read/write GUI commands whose data is a key-value dataset. SetDlgData stores the
' command's data in m_CmdValueKeyValue when it is a CmdKeyValueDataSet. ContainsValue, GetValue
' and SetValue then read and write through that field. When the field was never set, or the
' dataset throws, they return False or an empty string and trace the error. GetOutputString and
' GetErrorText look up command text in the command-and-tree text manager.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common

Public MustInherit Class GuiCmdKeyValueReadWriteBase
	Inherits GuiCmdBaseReadWriteClass

	''' <summary>
	''' Set only by SetDlgData; it stays Nothing until a key-value dataset has been recognised, and
	''' every accessor except KeyValueList checks for that.
	''' </summary>
	Protected m_CmdValueKeyValue As CmdKeyValueDataSet = Nothing

	Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
		MyBase.New(aMainFrame, aCommandName, aCommandType)

		' Uses the runtime type name, so traces from derived commands carry the concrete class
		' name.
		Tracer.Name = Me.GetType.Name
	End Sub

	''' <summary>
	''' Returns True only when the inherited CmdData is a CmdKeyValueDataSet; the dlg and CmdDataSet
	''' arguments are not read. An exception is traced and gives False.
	''' </summary>
	Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
		Dim Result As Boolean = False

		Tracer.Trace("SetDlgData")

		Try

			If Not (IsNothing(TryCast(CmdData, CmdKeyValueDataSet))) Then
				m_CmdValueKeyValue = DirectCast(CmdData, CmdKeyValueDataSet)
				Result = True
			End If

		Catch Ex As Exception
			Tracer.Trace("ERROR: SetDlgData:  " & Ex.ToString)
		End Try

		Return Result
	End Function

	Protected Overridable Function ContainsValue(ByVal aKey As String) As Boolean
		Dim Result As Boolean = False

		If Not (IsNothing(m_CmdValueKeyValue)) Then
			Result = m_CmdValueKeyValue.Contains(aKey)
		End If

		Return Result
	End Function

	''' <summary>
	''' Gives an empty string both when the dataset is missing and when the lookup throws, so the
	''' result alone cannot tell a failed lookup from an empty value.
	''' </summary>
	Protected Overridable Function GetValue(ByVal aKey As String) As String
		Dim Result As String = String.Empty

		If Not (IsNothing(m_CmdValueKeyValue)) Then
			Try
				Result = m_CmdValueKeyValue.GetValue(aKey)

			Catch Ex As Exception
				Trace(String.Format("ERROR: getValue: {0}    {1}", aKey, Ex.Message))
			End Try

		Else
			Trace("ERROR: m_CmdValueKeyValue does not exist")
		End If

		Return Result
	End Function

	Protected Overridable Function SetValue(ByVal aKey As String, ByVal aValue As String) As Boolean
		Dim Result As Boolean = False

		If Not (IsNothing(m_CmdValueKeyValue)) Then
			Try
				' The third argument, False, is passed through unchanged; Result stays False when
				' the dataset is missing or the call throws.
				Result = m_CmdValueKeyValue.SetValue(aKey, aValue, False)

			Catch Ex As Exception
				Trace(String.Format("ERROR: setValue: {0}    {1}    {2}", Ex.Message, aKey, aValue, Ex.Message))
			End Try

		Else
			Trace("ERROR: m_CmdValueKeyValue does not exist")
		End If

		Return Result
	End Function

	Protected Sub Trace(ByVal aTraceString As String)
		Tracer.Trace(aTraceString)
	End Sub

	''' <summary>
	''' Reads the field without a null check, so SetDlgData must have succeeded before this is used.
	''' </summary>
	Protected ReadOnly Property KeyValueList As CmdKeyValueDataSet.KeyValueListDataTable
		Get
			Return m_CmdValueKeyValue.KeyValueList
		End Get
	End Property

	Protected Overridable Function GetOutputString() As String
		Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
	End Function

	''' <summary>
	''' Unlike GetOutputString, the command name and type are passed in rather than taken from this
	''' command.
	''' </summary>
	Protected Overridable Function GetErrorText(ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes) As String
		Return CommandAndTreeTextManager.GetCommandText(aCommandName, aCommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
	End Function

End Class
