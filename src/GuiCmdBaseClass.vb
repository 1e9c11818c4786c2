Imports NORLANIA.eHZ.WPF
Imports NORLANIA.Eura.Client.WPF
Imports NORLANIA.ana.Client.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports System.Reflection
Imports System.IO
Imports System.Linq


''' <summary>Base class of all GUI command classes.</summary>
Public MustInherit Class GuiCmdBaseClass
	Inherits GuiCmdBase
#Region "Instance Members"
	''' <summary>Information about the active device.</summary>
	''' <remarks>This member gives access to the informations retrieved after the establishment of a connection in the "Signing On" procedure of the GUI layer. It has been retrieved from the Lara device and provided to the GUI layer by the OBIS library.</remarks>
	Protected m_DeviceInfo As WpfDeviceInfo = Nothing
	''' <summary>Information about the active device for Picasso</summary>
	''' <remarks>This member gives access to the information retrieved for Picasso, allowing for nested devices</remarks>
	Protected m_DeviceInfoPicasso As WpfDeviceInfoPicasso = Nothing

	''' <summary>Represents the result of the BL2GUI communication.</summary>
	''' <remarks>For every command the BL creates a data set containing the result set of command.</remarks>
	Private m_CmdHeader As CmdDataSet = Nothing
	''' <summary>Represents the result of the BL2GUI communication.</summary>
	''' <remarks>For every command the BL creates a data set containing the result set of command.</remarks>
	Private m_CmdData As DataSet = Nothing

#End Region

#Region "Constructors"
	''' <summary>Creates a new GUI command object in the case that the GUI command handles its own form/dialog object;
	''' this is the case for the majority of the commands.</summary>
	''' <param name="aMainForm">A reference to the one and only main Form of the GUI layer.</param>
	''' <param name="aCmdName">The name of the command.</param>
	''' <param name="aCmdType">The type of the command. This determines the result type of the command.</param>
	''' <remarks>The command action setup inside the main form instantiates a specific component of this class.
	''' Each of these classes (one class for each command) receives parameters, sends them to the BL, receives a result and forwards it to the form.
	''' This form has been created by the command object previously; it's only injected into the GUI command object to be get filled with the result data.</remarks>
	Public Sub New(ByRef aMainForm As dMAP110,
										ByVal aCmdName As String,
										ByVal aCmdType As CommandTypes)
		MyBase.New(aMainForm, aCmdName, aCmdType)

		' initialize members

		'   1. initialize further command result information
		Me.CmdHeader = Me.CreateCmdHeader()

		' The full name is the type text followed by the name, e.g. type "Read" and name "X"
		' give "ReadX".
		Me.CmdHeader.Commands.AddCommandsRow(Me.CommandType.ToString() & Me.CommandName, Me.CommandName, CBlCommandTypes(Me.CommandType).ToString(), String.Empty)
		' The placeholder row guarantees ReadCmdHeader finds a DeviceInfos row even before the
		' BL fills it.
		Me.CmdHeader.DeviceInfos.AddDeviceInfosRow(Me.CmdHeader.Command, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)

		'   2. create a new result data set to receive the data from BL
		Me.CmdData = New DataSet()

		'   3. set BL message type
		Me.m_BlCommandType = CBlCommandTypes(Me.CommandType)

	End Sub

	''' <summary>Creates a new GUI command object; this is the case for the majority of the commands.</summary>
	''' <param name="aMainForm">A reference to the one and only main Form of the GUI layer.</param>
	''' <param name="aCmdHeader">Contains the command's header.</param>
	''' <remarks>The command action setup inside the main form instantiates a specific component of this class.
	''' Each of these classes (one class for each command) receives parameters, sends them to the BL, receives a result and forwards it to the form.
	''' This form has been created by the command object previously; it's only injected into the GUI command object to be get filled with the result data.</remarks>
	Public Sub New(ByRef aMainForm As dMAP110,
										ByVal aCmdHeader As CmdDataSet)
		MyBase.New(aMainForm, aCmdHeader.Command.CommandName, CCommandTypes(aCmdHeader.Command.CommandTypeValue))

		' initialize members

		'   1. initialize further command result information
		Me.CmdHeader = Me.CreateCmdHeader()
		' Merging into a fresh header keeps the derived header type from CreateCmdHeader. Only
		' the caller's rows are copied in.
		Me.CmdHeader.Merge(aCmdHeader)

		'   2. create a new result data set to receive the data from BL
		Me.CmdData = New DataSet()

		'   3. set BL message type
		Me.m_BlCommandType = CBlCommandTypes(Me.CommandType)

	End Sub
#End Region

#Region "GUI2BL and BL2GUI members"
	''' <summary>Overwrite for own <see cref="CmdDataSet">Header data type implementation</see></summary>
	Protected Overridable Function CreateCmdHeader() As CmdDataSet
		Return New CmdDataSet()
	End Function
	''' <summary>Represents the result of the BL2GUI communication.</summary>
	''' <remarks>For every command the BL creates a data set containing the result set of command.</remarks>
	Protected Property CmdHeader() As CmdDataSet
		Get
			Return m_CmdHeader
		End Get
		Set(ByVal value As CmdDataSet)
			m_CmdHeader = value
		End Set
	End Property
	''' <summary>Represents the result of the BL2GUI communication.</summary>
	''' <remarks>For every command the BL creates a data set containing the result set of command.</remarks>
	Protected Property CmdData() As DataSet
		Get
			Return m_CmdData
		End Get
		Set(ByVal value As DataSet)
			m_CmdData = value
		End Set
	End Property


	''' <summary>Use to control what action to take if the child already exists.</summary>
	Protected Overridable ReadOnly Property ChildDialogExists() As Boolean
		Get
			' Both this property and CreateChildDialog must be overridden for a command to
			' support loading saved results.
			Throw New NotSupportedException(My.Resources.IDS_ERROR_GUICMD_XML_DATA_LOADING_NOT_SUPPORTED)
		End Get
	End Property
	Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
		If Not (aCommandDataLoader Is Nothing) Then

			Dim lCmdResultDialog As ICommandResultTool = Nothing

			' An existing dialog is reused without Init. Only a new one receives the header.
			If Me.ChildDialogExists() Then
				lCmdResultDialog = CType(Me.NewChildDialog, ICommandResultTool)
			Else
				Me.CloseChildren()
				Me.NewChildDialog = Nothing
				lCmdResultDialog = Me.CreateChildDialog
				lCmdResultDialog.Init(Me.CmdHeader)
			End If

			lCmdResultDialog.Open(aCommandDataLoader.FileName)
			' The result tool must derive from Form, otherwise the cast throws.
			Me.NewChildDialog = CType(lCmdResultDialog, Form)

			Return True
		Else
			' A missing loader returns False without setting the error prompt or title.
			Return False
		End If
	End Function
	Protected Overridable Function CreateChildDialog() As ICommandResultTool
		Throw New NotSupportedException(My.Resources.IDS_ERROR_GUICMD_XML_DATA_LOADING_NOT_SUPPORTED)
	End Function

	''' <summary>Writes the command result to the file given into an XML file.</summary>
	''' <param name="aFileName">The name of the file to save the command result into.</param>
	''' <param name="aCommandHeader">The header to write into the file.</param>
	''' <param name="aCommandData1">Optional first data set to write into the file.</param>
	''' <param name="aCommandData2">Optional second data set to write into the file.</param>
	''' <param name="aCommandDataXmlWriteMode">The Xml write mode for one of the command data sets.</param>
	''' <remarks>The command header and both data sets are serialized to one Xml file. 
	''' In the event that one of the provided data sets is a typed data set the thesaurus filter is used to adapt to the user's language.</remarks>
	Public Shared Sub WriteXmlCommandResult(ByVal aFileName As String,
																					ByVal aCommandHeader As CmdDataSet,
																					Optional ByVal aCommandData1 As DataSet = Nothing,
																					Optional ByVal aCommandData2 As DataSet = Nothing,
																					Optional ByVal aCommandDataXmlWriteMode As XmlWriteMode = XmlWriteMode.IgnoreSchema)
		' DiffGram is rejected for the data sets. The header is always written with
		' IgnoreSchema.
		Select Case aCommandDataXmlWriteMode
			Case XmlWriteMode.DiffGram
				Throw New ArgumentOutOfRangeException("aCommandDataXmlWriteMode")
			Case Else
				' The dictionary is keyed by data set instance, so passing the same instance
				' twice makes Add throw.
				Dim dd As New System.Collections.Generic.Dictionary(Of DataSet, XmlWriteMode)
				' The save/load folder is updated before the file is touched, so it changes
				' even if writing or reading fails.
				dMAP110.MySaveAsDataPath = System.IO.Path.GetDirectoryName(aFileName)
				dd.Add(aCommandHeader, XmlWriteMode.IgnoreSchema)
				If Not (IsNothing(aCommandData1)) Then dd.Add(aCommandData1, aCommandDataXmlWriteMode)
				If Not (IsNothing(aCommandData2)) Then dd.Add(aCommandData2, aCommandDataXmlWriteMode)
				DataSetUtility.WriteXmlDataSetBundle(aFileName, dd, AppDataPath.TechnicalProductName)
		End Select
	End Sub
	''' <summary>Reads the command result from the Xml file named with the data grouped 
	''' in the one command data set and in thesecond command data set and the header applied to the latter one.</summary>
	''' <param name="aFileName">The name of the Xml file to read from.</param>
	''' <param name="aCommandData1">The data set into which to read the command data.</param>
	''' <param name="aCommandData2">Optional second data set into which to read secondary command data.</param>
	''' <param name="aCommandDataXmlReadMode">The Xml read mode for one of the command data sets.</param>
	''' <remarks>All data sets must have been de-serialized from one Xml bundle file in synch with the WriteXmlCommandResult(...) method.</remarks>
	Public Shared Sub ReadXmlCommandResult(ByVal aFileName As String,
																					ByVal aCommandData1 As DataSet,
																					Optional ByVal aCommandData2 As DataSet = Nothing,
																					Optional ByVal aCommandDataXmlReadMode As XmlReadMode = XmlReadMode.IgnoreSchema)
		Select Case aCommandDataXmlReadMode
			' Only IgnoreSchema and ReadSchema are accepted. Every other read mode throws.
			Case XmlReadMode.IgnoreSchema, XmlReadMode.ReadSchema
				Dim dd As New System.Collections.Generic.Dictionary(Of Integer, DataSet)
				dMAP110.MySaveAsDataPath = System.IO.Path.GetDirectoryName(aFileName)
				dd.Add(1, aCommandData1)
				If Not (IsNothing(aCommandData2)) Then dd.Add(2, aCommandData2)
				DataSetUtility.ReadXmlDataSetBundle(aFileName, dd, AppDataPath.TechnicalProductName)
			Case Else
				Throw New ArgumentOutOfRangeException("aCommandDataXmlReadMode")
		End Select
	End Sub
	''' <summary>Reads the command result from the Xml file named with the data grouped 
	''' in the one command data set and in thesecond command data set and the header applied to the latter one.</summary>
	''' <param name="aFileName">The name of the Xml file to read from.</param>
	''' <param name="aBundleDataSetIndex">First data set into which to read the command data.</param>
	''' <param name="aCommandData">Second data set into which to read secondary command data.</param>
	''' <param name="aCommandDataXmlReadMode">The Xml read mode for one of the command data sets.</param>
	''' <remarks>All data sets must have been de-serialized from one Xml bundle file in synch with the WriteXmlCommandResult(...) method.</remarks>
	Public Shared Sub ReadXmlCommandResult(ByVal aFileName As String,
																					ByVal aBundleDataSetIndex As Integer,
																					ByVal aCommandData As DataSet,
																					Optional ByVal aCommandDataXmlReadMode As XmlReadMode = XmlReadMode.IgnoreSchema)
		Select Case aCommandDataXmlReadMode
			Case XmlReadMode.IgnoreSchema, XmlReadMode.ReadSchema
				dMAP110.MySaveAsDataPath = System.IO.Path.GetDirectoryName(aFileName)
				DataSetUtility.ReadXmlDataSetBundle(aFileName, aBundleDataSetIndex, aCommandData, AppDataPath.TechnicalProductName)
			Case Else
				Throw New ArgumentOutOfRangeException("aCommandDataXmlReadMode")
		End Select
	End Sub
	''' <summary>Returns the data for one BL command.</summary>
	''' <param name="aNewBlCmdName">The name of the BL command.</param>
	''' <param name="aNewBlCmdType">The type of the BL command.</param>
	''' <remarks>This is a utility function used for communicating with the BL.
	''' This function collects all parameters from the GUI form and passes them to the BL through the separated message handlers used by the BL.
	''' It also retrieves the result data coming from the BL.</remarks>
	Protected Sub GUI2BL(Optional ByVal aNewBlCmdName As String = Nothing,
											Optional ByVal aNewBlCmdType As CmdDataSet.CmdTypes = CmdDataSet.CmdTypes.Write)

		'   2. clear the header data
		Me.CmdHeader.Errors.Clear()

		'   3. adjust the BL message information to the current action
		If Not (aNewBlCmdName Is Nothing) Then Me.CmdHeader.Command.CommandName = aNewBlCmdName
		Me.CmdHeader.Command.CommandType = aNewBlCmdType.ToString
		' When no name is given, CommandFullName is not rebuilt and keeps its previous value
		' even if the type changed.
		If Not (aNewBlCmdName Is Nothing) Then Me.CmdHeader.Command.CommandFullName = Me.CmdHeader.Command.CommandType & Me.CmdHeader.Command.CommandName

		'   4. start RPC client
		If MAP110Client.Options.GuiBlCommandsTracingEnabled Then
			' Trace files are written before execution and overwritten on every call.
			Me.CmdHeader.WriteXml(MAPUserDataFile.GetFullUserDataFileName("GUI2BL_Header.xml", False), XmlWriteMode.IgnoreSchema)
			Me.CmdData.WriteXml(MAPUserDataFile.GetFullUserDataFileName("GUI2BL_Data.xml", False), XmlWriteMode.IgnoreSchema)
		End If
		' In simulation mode the BL and ConfirmCommand are bypassed, and CmdData comes from a
		' file.
		If MAP110Client.bBlGuiSimulationFile Then
			If MAP110Client.sBlGuiSimulationFileName.Length = 0 Then
				Dim lfDlg As New OpenFileDialog
				lfDlg.Title = "BL->GUI Data File"
				lfDlg.InitialDirectory = AppDataPath.VersionedLocalUserApplicationData
				lfDlg.FileName = "GUI2BL_Data.xml"
				lfDlg.DefaultExt = "xml"
				lfDlg.Filter = FileFilterUtility.FileFilterXML
				' The chosen file is remembered for all later calls. Cancelling leaves the
				' name empty, so the dialog appears again next time and CmdData stays
				' unchanged.
				If lfDlg.ShowDialog = DialogResult.OK Then MAP110Client.sBlGuiSimulationFileName = lfDlg.FileName
			End If

			If 0 < MAP110Client.sBlGuiSimulationFileName.Length Then
				' CmdData is cleared before reading. A read error is only shown, leaving
				' CmdData empty or partly filled.
				Me.CmdData.Clear()
				Try
					Me.CmdData.ReadXml(MAP110Client.sBlGuiSimulationFileName)
				Catch ex As Exception
					MsgBox(ex.Message, MsgBoxStyle.Exclamation)
				End Try
			End If
		Else
			Tracer.Trace("GUI2BL: Confirm BL command execution", TracingDataSet.VerboseLevels.Production)
			ConfirmCommand(Me, Me.BlCommandGroup, Me.BlCommandType)
			MAP110Client.BlCommandManager.ExecuteCmd(Me.CmdHeader, Me.CmdData)
		End If

		' The header must be read first so device info and error state are available to
		' ReadCmdData overrides.
		ReadCmdHeader()
		ReadCmdData()
	End Sub

	Private Sub ReadCmdHeader()
		Dim sErrType As String = ""
		Dim sErrLevel As String = ""
		Dim sErrText As String = ""
		Dim lModelID As String = ""
		Dim lFirmware As String = ""
		Dim lDeviceID As String = ""
		Dim lConfigID As String = ""
		Dim lSWConfigID As String = ""
		Dim lTranspContacts As String = ""

		Me.CommandErrorMessage = ""

		' Requires at least one DeviceInfos row linked to the command, otherwise indexing
		' throws. The first constructor adds one. The second relies on the merged header
		' carrying one.
		Dim lDeviceInformation As CmdDataSet.DeviceInfosRow = Me.CmdHeader.Command.GetDeviceInfosRows()(0)
		Me.m_CommandProtocol = lDeviceInformation.Protocol
		' An empty protocol from the BL is treated as DLMS.
		If Me.m_CommandProtocol.Length = 0 Then Me.m_CommandProtocol = "DLMS"
		lModelID = lDeviceInformation.ModelID
		lFirmware = lDeviceInformation.Firmware
		' Backslashes and dots in the device ID become underscores, e.g. "A\B.C" gives
		' "A_B_C".
		lDeviceID = lDeviceInformation.DeviceID.Replace("\", "_")
		lDeviceID = lDeviceID.Replace(".", "_")
		lConfigID = lDeviceInformation.ConfigID
		lSWConfigID = lDeviceInformation.SWConfigID
		lTranspContacts = lDeviceInformation.TransmittingContacts
		lDeviceInformation = Nothing
		Me.DeviceInfos = New DeviceInformation(lDeviceID, lModelID, lFirmware, lConfigID, lSWConfigID, lTranspContacts)
		Dim lErrRow As CmdDataSet.ErrorsRow
		For Each lErrRow In Me.CmdHeader.Errors
			sErrType = lErrRow.ErrorType
			sErrLevel = lErrRow.ErrorParameter
			sErrText = lErrRow.ErrorText

			'check errors
			If sErrType = "INFO" Then
				Try
					If sErrText = "ERROR" Then
						Me.CommandErrorMessage = "NoData"
					Else
						If System.Diagnostics.Debugger.IsAttached Then
							If 0 < sErrLevel.Length Then
								Me.CommandErrorMessage += vbCrLf & sErrLevel & " : " & sErrText
							Else
								Me.CommandErrorMessage += vbCrLf & sErrText
							End If
						Else
							Me.CommandErrorMessage = ""
						End If
					End If
				Catch ex As Exception
					' nothing!!
				End Try
			ElseIf sErrType = "MAP" Or sErrType = "COM" Then
				Me.CommandErrorMessage = sErrText
				If Me.ThrowGUIException Then
					Throw New GUIException(Me, Me.CommandErrorMessage)
				Else
					Me.HasGuiLayerError = True
				End If
			End If
		Next
		' The default output text is used only when no message was set beforehand. Any error
		' text is then appended to it and cleared.
		If Me.CommandMessage.Length = 0 Then
			Me.CommandMessage = Me.CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
		End If
		If 0 < Me.CommandErrorMessage.Length Then
			Me.CommandMessage += Me.CommandErrorMessage
			Me.CommandErrorMessage = ""
		End If
	End Sub

	''' <summary>Determines whether the errors should be thrown as <see cref="GUIException">Gui layer exceptions</see>, or else, the errors should just be disregarded.</summary>
	Public Property ThrowGUIException As Boolean = True

	''' <summary>Returns the data form the GUI command object that BL command interpreter needs.</summary>
	Protected Overridable Sub ReadCmdData()
	End Sub

	Protected Function GetModelID(ByVal aModel As DeviceDescriptionDataSet, ByVal aConverterModelID As String) As String
		Dim lDevDescStatus As New DeviceDescriptionStatus(aModel.SingletonDD)

		Dim lModelID As String = Nothing

		Select Case lDevDescStatus.DeviceObjectListSource

			Case DeviceDescriptionStatus.DeviceObjectListSources.Device

				' Expects "<number>_<text>.<suffix>". For example "3_ABC.2" gives
				' FindByLnAddress(3, "ABC", True).ObjectName & ".2". Parts after the second
				' dot are dropped. A missing "." or "_" makes indexing throw, and a
				' non-numeric first part makes CInt throw.
				Dim lSplitModelID As String() = aConverterModelID.Split("."c)
				Dim lSplitOneModelID As String() = lSplitModelID(0).Split("_"c)
				lModelID = aModel.Objects.FindByLnAddress(CInt(lSplitOneModelID(0)), lSplitOneModelID(1), True).ObjectName & "." & lSplitModelID(1)

			Case DeviceDescriptionStatus.DeviceObjectListSources.DeviceDescription
				' IDs from the device description are only prefixed with "DD.", never
				' resolved.
				lModelID = "DD." & aConverterModelID
			Case Else
				Throw New NotSupportedException
		End Select

		Return lModelID

	End Function


	''' <summary>The one and only procedure shared by all specific GUI command objects.</summary>
	''' <remarks>This procedure is to be executed depending on the setting of the command execution policy evaluated 
	''' by the GuiCmdExecManager.Execute() method.</remarks>
	Public Overrides Sub SubProcedureToExecute()

		' The name argument is omitted, so the constructor's command name stays in place.
		Me.GUI2BL(, Me.BlCommandType)

	End Sub

	''' <summary>Procedure to be injected into the thread-geared command execution provided by the GuiCmdExecManagerClass object.</summary>
	''' <param name="aSessionAction">Tell whether a session is to be opened before the command execution or not, or 
	''' closed after command execution. This determines whether a dialog to select the communication interface is needed in 
	'''		 IDLE and CONNECTED state of the GUI layer.</param>
	''' <param name="aBlCommandType">Gives the option to describe BL command result type for all specific commands -- except GUI and CUSTOM commands.</param>
	''' <remarks>The procedure checks the sign-on command policy and evaluates the Session.IsOpen state 
	''' to decide if a session is to be closed or alternatively opened.
	''' </remarks>
	Protected Sub DoExecute(ByVal aSessionAction As ExecutionManager.SessionActions,
													Optional ByVal aBlCommandType As CmdDataSet.CmdTypes = Nothing)

		Dim lSessionAction As ExecutionManager.SessionActions = aSessionAction
		Select Case aSessionAction
			Case ExecutionManager.SessionActions.EvaluateSignOnCmdPolicy
				' A command with an alternative opens even on an unsupported device. An
				' alternative command keeps the current session. With neither flag the action
				' stays EvaluateSignOnCmdPolicy.
				If Me.HasAlternativeCommand Then
					lSessionAction = ExecutionManager.SessionActions.OpenDespiteUnsupportedDevice
				ElseIf Me.IsAlternativeCommand Then
					lSessionAction = ExecutionManager.SessionActions.StayOpen
				End If
			Case Else
				' if another current session is running keep it running
		End Select

		'    base for all commands -- MAP110Device, MAP110CustomCommand, MAP110Gui...
		Me.m_BlCommandType = aBlCommandType

		' Rights are checked on the calling thread before any dispatch, so a refusal surfaces
		' here. The session must be a dMAPClientSession or the cast throws.
		Me.ValidateCommandExecutionRights(MAP110Client.License, CType(MAP110Client.Session, dMAPClientSession).DeviceConnectionSettings.SelectedConnection, lSessionAction)

		'depends on cmd policy and System.Xml.dll local thread storage -> ExecutionManager.Options.ThreadedExecutionRequired:
		'    the following method invokes a separate thread to execute the command automatically 
		'    or forwards the command execution to the main thread depending on the system option setting ( dMAP110.GuiCmdThreadedExecutionEnabled)
		ThreadedCommandPartExecutionManager.DoExecute(New ExecutionManager.CmdExecDelegate(AddressOf SubProcedureToExecute), lSessionAction, Me.BlCommandGroup)

	End Sub

#Region "WpfDeviceInfo"
	''' <summary>Object carrying and storing WPF data for this GUI command object during the processing of an individual command instance.</summary>
	Public Property WpfDeviceInformation() As WpfDeviceInfo
		Get
			Return Me.m_DeviceInfo
		End Get
		Set(ByVal value As WpfDeviceInfo)
			Me.m_DeviceInfo = value
		End Set
	End Property

	''' <summary>Object carrying and storing WPF data for this Picasso GUI command object during the processing of an individual command instance.</summary>
	Public Property WpfDeviceInformationPicasso() As WpfDeviceInfoPicasso
		Get
			Return Me.m_DeviceInfoPicasso
		End Get
		Set(ByVal value As WpfDeviceInfoPicasso)
			Me.m_DeviceInfoPicasso = value
		End Set
	End Property
	Protected Overridable Function GetModelReferences(ByVal aModelTable As CmdDataSet.ModelMappingDataTable,
																										Optional ByVal aAccessRight As String = Nothing) As Dictionary(Of String, DataRow)
		Dim lResult As New Dictionary(Of String, DataRow)
		Dim lModelRow As CmdDataSet.ModelMappingRow = Nothing
		For Each lModelRow In aModelTable
			' The number of dot-separated parts selects the row kind: "A" is an object, "A.2"
			' an attribute, and "A.2.1" or longer a field. A LogicalID that appears twice
			' makes Add throw. WpfDeviceInformation must be set.
			Select Case lModelRow.ModelID.Split("."c).Count
				Case 1
					If aAccessRight IsNot Nothing Then
						If lModelRow.AccessRight = aAccessRight Then lResult.Add(lModelRow.LogicalID, Me.WpfDeviceInformation.GetObjectRow(lModelRow.ModelID))
					Else
						lResult.Add(lModelRow.LogicalID, Me.WpfDeviceInformation.GetObjectRow(lModelRow.ModelID))
					End If
				Case 2
					If aAccessRight IsNot Nothing Then
						If lModelRow.AccessRight = aAccessRight Then lResult.Add(lModelRow.LogicalID, Me.WpfDeviceInformation.GetAttributeRow(lModelRow.ModelID))
					Else
						lResult.Add(lModelRow.LogicalID, Me.WpfDeviceInformation.GetAttributeRow(lModelRow.ModelID))
					End If
				Case Else
					If aAccessRight IsNot Nothing Then
						' For field rows an empty AccessRight never matches, even when
						' aAccessRight is empty.
						If Not String.IsNullOrEmpty(lModelRow.AccessRight) AndAlso lModelRow.AccessRight = aAccessRight Then lResult.Add(lModelRow.LogicalID, Me.WpfDeviceInformation.GetFieldRow(lModelRow.ModelID))
					Else
						lResult.Add(lModelRow.LogicalID, Me.WpfDeviceInformation.GetFieldRow(lModelRow.ModelID))
					End If
			End Select
		Next
		Return lResult
	End Function

	Protected Overridable Function GetDeviceSpecificDeviceInfo(ByVal aFirmware As String, ByVal aDeviceDescriptionDataSet As DeviceDescriptionDataSet) As DeviceInfo
		Dim lModel As String = aFirmware
		Dim lFeatureLibFile As FileInfo
		Dim lLoadedAssemblyList As New Dictionary(Of String, Assembly)
		lLoadedAssemblyList.Clear()
		' Tries every prefix of the model string, longest first. For "AB12" it looks for
		' NORLANIA.AB12.Client.WPF.dll, then AB1, AB and A. Each prefix has a different
		' length, so the dictionary keys never collide.
		While lModel.Length >= 1
			lFeatureLibFile = New FileInfo($"{AppDataPath.LocalToProgramFiles}\NORLANIA.{lModel}.Client.WPF.dll")
			If lFeatureLibFile.Exists Then lLoadedAssemblyList.Add(lModel, Assembly.LoadFile(lFeatureLibFile.FullName))
			lModel = lModel.Remove(lModel.Length - 1, 1)
		End While

		lModel = Me.DeviceInfos.ModelId

		' Only an assembly whose prefix equals the full DeviceInfos.ModelId can supply the
		' device info type. Shorter-prefix assemblies only end up in
		' SpecificDeviceAssemblyList. If ModelId is not a prefix of aFirmware, the result is
		' Nothing.
		If lLoadedAssemblyList.ContainsKey(lModel) Then
			Dim lDeviceInfoType As Type = lLoadedAssemblyList(lModel).GetType($"NORLANIA.{lModel}.Client.WPF.{lModel}DeviceInfo", False)
			If lDeviceInfoType IsNot Nothing Then
				' The type needs a public constructor taking (DeviceDescriptionDataSet, one
				' more argument). If it is missing, Activator throws, and nothing here catches
				' it. If the instance is not a DeviceInfo, TryCast yields Nothing and Nothing
				' is returned.
				Dim lDeviceInfo As DeviceInfo = TryCast(Activator.CreateInstance(lDeviceInfoType, New Object() {aDeviceDescriptionDataSet, Nothing}), DeviceInfo)
				If lDeviceInfo IsNot Nothing Then
					lDeviceInfo.SpecificDeviceAssemblyList.Clear()
					For Each lLoadedAssembly In lLoadedAssemblyList
						lDeviceInfo.SpecificDeviceAssemblyList.Add(lLoadedAssembly.Key, lLoadedAssembly.Value)
					Next
				End If
				Return lDeviceInfo
			End If
		End If

		Return Nothing
	End Function

	Protected Function GetDeviceInfoObject() As Object
		Dim lDeviceDescriptionDataset As DeviceDescriptionDataSet = TryCast(Me.CmdData, DeviceDescriptionDataSet)
		' Because ModelId is passed as the firmware string, ModelId itself is always among the
		' tried prefixes.
		Dim lDeviceInfo As DeviceInfo = Me.GetDeviceSpecificDeviceInfo(Me.DeviceInfos.ModelId, lDeviceDescriptionDataset)
		If lDeviceInfo IsNot Nothing Then
			lDeviceInfo.ConfigurationString = Me.DeviceInfos.ConfigId
			Return lDeviceInfo
		End If

		' Falls back to the generic WPF device info when no device-specific type exists.
		Return Me.WpfDeviceInformation
	End Function
	Protected Overridable Sub InitDeviceInfos()
		Dim lDeviceDescriptionDataset As DeviceDescriptionDataSet = TryCast(Me.CmdData, DeviceDescriptionDataSet)
		If lDeviceDescriptionDataset IsNot Nothing Then
			Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(Me.DeviceInfos.DlmsDeviceId, Me.DeviceInfos.ModelId, Me.DeviceInfos.Firmware,
																																				 Me.DeviceInfos.ConfigId, Me.DeviceInfos.SoftwareConfigId, Me.DeviceInfos.TransmittingContacts,
																																				 lDeviceDescriptionDataset)
		End If
	End Sub
	Protected Overridable Function InitConfigFeatureBase() As NORLANIA.dMAP.Client.WPF.ConfigurationBaseFeature

		' InitDeviceInfos only fills m_DeviceInfo when CmdData is a DeviceDescriptionDataSet.
		' Otherwise this method returns Nothing.
		If Me.m_DeviceInfo Is Nothing Then Me.InitDeviceInfos()
		If Me.m_DeviceInfo IsNot Nothing Then
			' The list is emptied so LookUpFeatureType refills it for the current model only.
			Me.m_DeviceInfo.SpecificDeviceAssemblyList.Clear()

			Dim lFeatureType As Type = Me.LookUpFeatureType(Me.DeviceInfos.ModelId, "ConfigurationFeature")

			If Not IsNothing(lFeatureType) Then
				' Look Up dynamic Config feature
				Dim lFeature As NORLANIA.dMAP.Client.WPF.ConfigurationBaseFeature = Nothing
				Try
					' The feature needs a constructor of (device info object, model reference
					' dictionary). Construction errors are only traced, so callers get Nothing
					' both on failure and on a wrong type.
					lFeature = TryCast(Activator.CreateInstance(lFeatureType, New Object() {Me.GetDeviceInfoObject(), Me.GetModelReferences(Me.CmdHeader.ModelMapping, Nothing)}), NORLANIA.dMAP.Client.WPF.ConfigurationBaseFeature)
				Catch ex As Exception
					Trace.WriteLine($"Error on initiating Feature:  {lFeatureType.ToString}  ({Me.DeviceInfos.ModelId})")
					Trace.WriteLine("ExceptionInfo: " & ex.Message)
				End Try
				Return lFeature
			End If
		End If
		Return Nothing
	End Function

	Protected Overridable Function LookUpFeatureType(ByVal aDeviceModelID As String, ByVal aFeatureClassName As String) As Type
		Dim lModelIDFeatureClassType As Type = Nothing
		Dim lDeviceModelID As String = aDeviceModelID
		' The longest prefix with a matching class wins, because the type is only taken while
		' still Nothing. Every prefix assembly that exists is still registered in
		' SpecificDeviceAssemblyList. m_DeviceInfo must not be Nothing here.
		While lDeviceModelID.Length >= 1
			Dim lDeviceAssemblyFeatureLibFile = New FileInfo($"{AppDataPath.LocalToProgramFiles}\NORLANIA.{lDeviceModelID}.Client.WPF.dll")
			If lDeviceAssemblyFeatureLibFile.Exists Then
				If Not Me.m_DeviceInfo.SpecificDeviceAssemblyList.ContainsKey(lDeviceModelID) Then Me.m_DeviceInfo.SpecificDeviceAssemblyList.Add(lDeviceModelID, Assembly.LoadFile(lDeviceAssemblyFeatureLibFile.FullName))
				If lModelIDFeatureClassType Is Nothing Then lModelIDFeatureClassType = Assembly.LoadFile(lDeviceAssemblyFeatureLibFile.FullName).GetType($"NORLANIA.{lDeviceModelID}.Client.WPF.{aFeatureClassName}", False)
			End If
			lDeviceModelID = lDeviceModelID.Remove(lDeviceModelID.Length - 1, 1)
		End While

		' Fallback order matters: the dMAP.Client.WPF library is searched before dMAP110.WPF.
		' A class of the same name in both resolves to the first.
		If lModelIDFeatureClassType Is Nothing Then
			' first try the old eHZ implementation (NORLANIA.dMAP.Client.WPF...)
			Dim lFeatureLibFile As FileInfo = New FileInfo(AppDataPath.LocalToProgramFiles & "\NORLANIA.dMAP.Client.WPF.dll")
			If lFeatureLibFile.Exists Then lModelIDFeatureClassType = Assembly.LoadFile(lFeatureLibFile.FullName).GetType("NORLANIA.dMAP.Client.WPF." & aFeatureClassName, False)
		End If
		If lModelIDFeatureClassType Is Nothing Then
			' next try the dMAP110 implementation (NORLANIA.dMAP110.WPF...)
			Dim lFeatureLibFile As FileInfo = New FileInfo(AppDataPath.LocalToProgramFiles & "\NORLANIA.dMAP110.WPF.dll")
			If lFeatureLibFile.Exists Then lModelIDFeatureClassType = Assembly.LoadFile(lFeatureLibFile.FullName).GetType("NORLANIA.dMAP110.WPF." & aFeatureClassName, False)
		End If

		Return lModelIDFeatureClassType

	End Function

	Public Overrides ReadOnly Property MeterType As String
		Get
			' Each read of this property rebuilds the configuration feature and reloads the
			' prefix assemblies.
			If Me.DeviceInfos.isVaderFirmware() Then
				Dim lConfigB = Me.InitConfigFeatureBase
				If lConfigB IsNot Nothing Then
					Return lConfigB.MeterTypeString
				Else
					Trace.WriteLine($"==>>> missing firmware specific configuration feature (missing assembly: {Me.DeviceInfos.ModelId})")
					' well at least, try eHZ feature
					Return MyBase.MeterType
				End If

			Else
				' return eHZ feature
				Return MyBase.MeterType
			End If
		End Get
	End Property
#End Region

#End Region

End Class
