' Runs a load profile analysis as three threaded command parts in one device session. Reading
' device info opens the session. Reading the capture objects of the load profile and event log
' buffers keeps it open. After the user picks a range in a selector dialog, reading both buffers
' closes it. ExecuteCommand sets CommandAction before each part and SubProcedureToExecute
' dispatches on it; the read helpers switch CommandName to a buffer's converter name, and a
' Finally restores it. The buffer fields and per-buffer capture-object factors are exported to an
' Excel template, or a no-data or error message is built.
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdLoadProfileAnalysis
	Inherits GuiCmdBaseClass

#Region " m_CmdParameter "

	''' <summary>
	''' Parameter key holding the dialog's default selector option; when it is absent,
	''' ProfileSelectorForConventionalMeters is used.
	''' </summary>
	Private Const COMMAND_PARAMETER_LABEL_DEFAULTBUFFERSELECTOR1OPTION = "DefaultBufferSelector1Option"

	Private WithEvents m_dlgBuffer As dlgProfileBuffer = Nothing
#End Region

	''' <summary>
	''' Phase read by SubProcedureToExecute; ExecuteCommand sets it before each
	''' ExecuteThreadedCommandPart call.
	''' </summary>
	Private Enum CommandActions
		GetDeviceInfo
		GetCaptureObjects
		GetProfileData
	End Enum

	''' <summary>
	''' Collects the lines appended after the output or error text: one per buffer read plus either
	''' the chosen from/to range or the "all" text.
	''' </summary>
	Private Property AssembledOutputText As String = Nothing

	Private Property CommandAction As CommandActions = CommandActions.GetDeviceInfo

	''' <summary>
	''' The load profile attribute supplies the selector parameter field for the dialog; the event
	''' log attribute supplies the one for the second selector model.
	''' </summary>
	Private Property LoadProfileBufferAttribute As MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
	Private Property EventLogBufferAttribute As MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
	Private Property LoadProfileBufferField As MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
	Private Property EventLogBufferField As MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
	''' <summary>
	''' CmdHeader.CaptureObjectsFactors is replaced by each buffer read, so each buffer's list is
	''' kept here and put back on the header before that buffer's model is initialised in
	''' ExportToExcel.
	''' </summary>
	Private Property FactorsLoadProfile As List(Of CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes) = Nothing
	Private Property FactorsEventLog As List(Of CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes) = Nothing

	Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
		MyBase.New(aMainFrame, aCommandName, aCommandType)
	End Sub

	''' <summary>
	''' Typed view of the base header; the DirectCast matches the type that CreateCmdHeader returns.
	''' </summary>
	Protected Overloads Property CmdHeader As CmdHeaderLoadProfileAnalysisDataSet
		Get
			Return DirectCast(MyBase.CmdHeader, CmdHeaderLoadProfileAnalysisDataSet)
		End Get
		Set(value As CmdHeaderLoadProfileAnalysisDataSet)
			MyBase.CmdHeader = value
		End Set
	End Property

	Protected Overrides Function CreateCmdHeader() As CmdDataSet
		Return New CmdHeaderLoadProfileAnalysisDataSet
	End Function

	Protected Overloads ReadOnly Property CmdData As MAP.Common.DeviceDescriptionDataSet
		Get
			Return DirectCast(MyBase.CmdData, MAP.Common.DeviceDescriptionDataSet)
		End Get
	End Property

	''' <summary>
	''' GetDeviceInfo defers to the base class. The other two actions read the load profile buffer,
	''' then the event log buffer. Each result is taken from the header right after its read,
	''' because the next read overwrites it.
	''' </summary>
	Public Overrides Sub SubProcedureToExecute()
		Select Case CommandAction
			Case CommandActions.GetDeviceInfo
				MyBase.SubProcedureToExecute()

			Case CommandActions.GetCaptureObjects, CommandActions.GetProfileData
				With CmdHeader
					' Saved because the helpers overwrite CommandName; the Finally restores it
					' even when a read throws, and the exception is rethrown unchanged.
					Dim StoredCommandName As String = CommandName

					Try
						Select Case CommandAction
							Case CommandActions.GetCaptureObjects

								ReadCaptureObjects(CmdHeader.LoadProfileBufferConverter)
								' Taken straight after the read, because the next
								' ReadCaptureObjects call clears the header's model mappings.
								LoadProfileBufferAttribute = CmdHeader.GetModelObjectReference(CmdData, CmdHeader.CosemAttributeReferences.Buffer)
								ReadCaptureObjects(CmdHeader.EventLogBufferConverter)
								EventLogBufferAttribute = CmdHeader.GetModelObjectReference(CmdData, CmdHeader.CosemAttributeReferences.Buffer)

							Case CommandActions.GetProfileData
								LoadProfileBufferField = ReadBufferField(CmdHeader.LoadProfileBufferConverter)
								FactorsLoadProfile = CmdHeader.CaptureObjectsFactors
								AssembledOutputText &= vbNewLine & CommandText

								EventLogBufferField = ReadBufferField(CmdHeader.EventLogBufferConverter)
								FactorsEventLog = CmdHeader.CaptureObjectsFactors
								AssembledOutputText &= vbNewLine & CommandText
						End Select

					Catch ex As Exception
						Throw

					Finally
						CommandName = StoredCommandName
					End Try
				End With
		End Select
	End Sub

	''' <summary>
	''' Mappings are cleared before each read so that the header does not keep references from the
	''' previous buffer; the request goes to the business layer as GetProfileBuffer.
	''' </summary>
	Private Sub ReadCaptureObjects(ByVal aCommandName As String)
		CommandName = aCommandName
		CmdHeader.DeinitializeModelObjectMappings()
		CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadCaptureObjects
		Tracer.Trace(String.Format("ReadCaptureObjects '{0}'", CmdHeader.ActiveBlCommandAction.ToString))
		GUI2BL(CommandName, CmdDataSet.CmdTypes.GetProfileBuffer)
	End Sub

	Private Function ReadBufferField(ByVal aCommandName As String) As MAP.Common.DeviceDescriptionDataSet.FieldsRow
		CommandName = aCommandName
		CmdHeader.DeinitializeModelObjectMappings()
		CmdHeader.ActiveBlCommandAction = CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBufferField
		Tracer.Trace(String.Format("ReadBufferField '{0}'", CmdHeader.ActiveBlCommandAction.ToString))
		GUI2BL(CommandName, CmdDataSet.CmdTypes.GetProfileBuffer)

		' After the read, picks the field that holds the entries: the first child of the buffer
		' attribute for the conventional selector, otherwise the selector response field at index
		' 1.
		Dim BufferAttribute As MAP.Common.DeviceDescriptionDataSet.AttributesRow = CmdHeader.GetModelObjectReference(CmdData, CmdHeader.CosemAttributeReferences.Buffer)

		Dim TopField As MAP.Common.DeviceDescriptionDataSet.FieldsRow
		If CmdHeader.BufferSelector1Option = CmdHeaderProfileClassDataSet.BufferSelector1Options.ProfileSelectorForConventionalMeters Then
			TopField = BufferAttribute.ChildFields(0)
		Else
			TopField = CmdData.Fields.GetSelectorResponseFieldAt(BufferAttribute, 1)
		End If

		Return TopField
	End Function

	''' <summary>
	''' If the capture-object phase sets CommandErrorMessage, only the error text is shown and the
	''' selector dialog does not appear.
	''' </summary>
	Protected Overrides Sub ExecuteCommand()
		Tracer.Trace("ExecuteCommand")

		CommandAction = CommandActions.GetDeviceInfo
		ExecuteThreadedCommandPart(ExecutionManager.SessionActions.Open)

		' Reset after the device-info part so that fields left over from an earlier run cannot
		' make HasData true.
		AssembledOutputText = String.Empty
		LoadProfileBufferField = Nothing
		EventLogBufferField = Nothing

		CommandAction = CommandActions.GetCaptureObjects
		ExecuteThreadedCommandPart(ExecutionManager.SessionActions.StayOpen)

		If String.IsNullOrEmpty(CommandErrorMessage) Then
			MAP110Client.CheckNewDevice(Me)

			Dim DeviceDescriptionRoot As MAP.Common.DeviceDescriptionDataSet.AttributesRow
			Dim Selector1Parameter As MAP.Common.DeviceDescriptionDataSet.FieldsRow
			DeviceDescriptionRoot = LoadProfileBufferAttribute
			Selector1Parameter = CmdData.Fields.GetSelectorParameterFieldAt(DeviceDescriptionRoot, 1)

			' The default option comes from the command parameter string, converted by
			' CBufferSelector1Options.
			Using dlg As New dlgProfileBufferSelector1(Selector1Parameter,
				CmdHeaderProfileClassDataSet.CBufferSelector1Options(CommandManager.GetElementString(CommandName,
					COMMAND_PARAMETER_LABEL_DEFAULTBUFFERSELECTOR1OPTION,
					CmdHeaderProfileClassDataSet.BufferSelector1Options.ProfileSelectorForConventionalMeters.ToString)),
				False)

				If dlg.ShowDialog(MAP110Client) = DialogResult.OK Then
					CmdHeader.BufferSelector1Option = dlg.BufferSelector1Option

					' The "all" option clears both visible bounds and appends the "all" text;
					' otherwise the from/to values are appended, as in "From: a    To: b".
					If dlg.BufferSelector1Option = CmdHeaderProfileClassDataSet.BufferSelector1Options.ProfileSelectorForConventionalMeters Then
						CmdHeader.BufferSelector1FromVisibleValue = String.Empty
						CmdHeader.BufferSelector1ToVisibleValue = String.Empty

						AssembledOutputText &= vbNewLine & MessageCenter.GetMessage("IDS_ALL")
					Else
						CmdHeader.BufferSelector1FromVisibleValue = dlg.ctrlProfileBufferSelector1.Selector1ParameterFromVisibleValue
						CmdHeader.BufferSelector1ToVisibleValue = dlg.ctrlProfileBufferSelector1.Selector1ParameterToVisibleValue

						AssembledOutputText &= vbNewLine &
							String.Format("{0}: {1}    {2}: {3}",
							MessageCenter.GetMessage("IDS_FROM"), CmdHeader.BufferSelector1FromVisibleValue,
							MessageCenter.GetMessage("IDS_TO"), CmdHeader.BufferSelector1ToVisibleValue)
					End If

					' Applies the dialog's access selector to the event log buffer's attribute and
					' copies its from/to dates into a selector model for that buffer.
					DeviceDescriptionRoot = EventLogBufferAttribute
					Dim Model As New dMAP110ProfileBufferSelector1Model
					Model.Selector1ParameterField = CmdData.Fields.GetSelectorParameterFieldAt(DeviceDescriptionRoot, 1)
					Model.Selector1ParameterField.ParentAttribute.AttributeAccessSelector = dlg.ctrlProfileBufferSelector1.Selector1ParameterField.ParentAttribute.AttributeAccessSelector

					Model.FromDateTimeField.FieldValue = dlg.ctrlProfileBufferSelector1.FromDateTimeField.FieldValue
					Model.ToDateTimeField.FieldValue = dlg.ctrlProfileBufferSelector1.ToDateTimeField.FieldValue

					CommandAction = CommandActions.GetProfileData
					ExecuteThreadedCommandPart(ExecutionManager.SessionActions.Close)

					' True when either buffer has at least one entry; for example, an empty load
					' profile with 3 event log entries still exports, and the load profile model
					' stays Nothing.
					If HasData() Then
						CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT) & AssembledOutputText
						ExportToExcel()
					Else
						CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT) &
										 AssembledOutputText & vbNewLine &
										 MessageCenter.GetMessage("IDS_NoData")
					End If

				Else
					' On cancel the session is closed here, and the message is cut at its first
					' tab. For example, "Load profile<tab>details" becomes "Load profile", a new
					' line, and the cancelled text. HasGuiLayerError then marks the command as not
					' completed.
					Dim Index As Integer = 0

					CloseSession()

					Index = CommandMessage.IndexOf(vbTab)
					If (-1 = Index) Then
						CommandMessage &= vbNewLine & MessageCenter.GetMessage("IDS_CANCELLED")
					Else
						CommandMessage = CommandMessage.Substring(0, Index) & vbNewLine & MessageCenter.GetMessage("IDS_CANCELLED")
					End If

					HasGuiLayerError = True
				End If
			End Using
		Else
			CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
		End If
	End Sub

	Private Function HasData() As Boolean
		Return (HasLoadProfileData() OrElse HasEventLogData())
	End Function

	''' <summary>
	''' A field that was never read (Nothing) counts as having no data.
	''' </summary>
	Private Function HasLoadProfileData() As Boolean
		If Not (IsNothing(LoadProfileBufferField)) Then
			Return (0 < LoadProfileBufferField.ChildFields.Count)
		End If
		Return False
	End Function

	Private Function HasEventLogData() As Boolean
		If Not (IsNothing(EventLogBufferField)) Then
			Return (0 < EventLogBufferField.ChildFields.Count)
		End If
		Return False
	End Function

	''' <summary>
	''' A model is built only for a buffer with data. The header's factors are switched to that
	''' buffer's list before Init, because both models are initialised from the same header.
	''' </summary>
	Private Sub ExportToExcel()
		Try
			Dim ModelLoadProfile As dMAP110ProfileBufferModel = Nothing
			Dim ModelEventLog As dMAP110ProfileBufferModel = Nothing

			If HasLoadProfileData() Then
				ModelLoadProfile = New dMAP110ProfileBufferModel(MAP110Client)
				CmdHeader.CaptureObjectsFactors = FactorsLoadProfile
				ModelLoadProfile.Init(CommandManager, TranslationManager, CommandAndTreeTextManager, CmdHeader)
				ModelLoadProfile.ArrayField = LoadProfileBufferField
			End If

			If HasEventLogData() Then
				ModelEventLog = New dMAP110ProfileBufferModel(MAP110Client)
				CmdHeader.CaptureObjectsFactors = FactorsEventLog
				ModelEventLog.Init(CommandManager, TranslationManager, CommandAndTreeTextManager, CmdHeader)
				ModelEventLog.ArrayField = EventLogBufferField
			End If

			Dim TemplateFileName As String = GetExcelTemplateFileName()
			Dim Expport As New LoadProfileAnalysisExcelExport(TemplateFileName, DeviceInfos, ModelLoadProfile, ModelEventLog)
			Expport.OpenWithExcel(MAP110Client)

		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Falls back to a fixed template name when the base returns null or empty.
	''' </summary>
	Protected Overrides Function GetExcelTemplateName() As String
		Dim Result As String = MyBase.GetExcelTemplateName

		If String.IsNullOrEmpty(Result) Then
			Result = "EventLogAndLoadProfile"
		End If

		Return Result
	End Function

End Class
