' Reads a device description XML file into a DeviceDescriptionDataSet and picks a read command
' from the objects it lists. An object with LOG_NAME_ACTIVITY_CALENDAR leads to a time-of-use
' command. Otherwise, an object with LOG_NAME_DISPLAY_LIST leads to a display list command. The
' shared CreateCommand builds a short-lived instance that carries the main frame and file name to
' the private overload. The chosen name goes back through the ByRef aCommandName, and Nothing is
' returned when no branch matches.
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common


''' <summary>
''' Instanciates commands corresponding to a device description.
''' </summary>
Public Class CommandFromFileFactory
	Private Const LOG_NAME_ACTIVITY_CALENDAR As String = "00000D0000FF"
	Private Const LOG_NAME_DISPLAY_LIST As String = "0000F00EFFFF"

	Private m_MainFrame As dMAP110 = Nothing
	Private m_FileName As String = String.Empty


	Private Sub New(ByRef aMainFrame As dMAP110, ByVal aFileName As String)
		MyBase.New()
		m_MainFrame = aMainFrame
		m_FileName = aFileName
	End Sub

	''' <summary>
	''' aCommandName is overwritten just before a command is built, so it keeps the caller's value
	''' when nothing matches.
	''' </summary>
	Public Shared Function CreateCommand(ByRef aMainFrame As dMAP110, ByVal aFileName As String, ByRef aCommandName As String) As GuiCmdBaseClass
		Dim lFactory As CommandFromFileFactory = New CommandFromFileFactory(aMainFrame, aFileName)
		Return lFactory.CreateCommand(aCommandName)
	End Function

	Private Function CreateCommand(ByRef aCommandName As String) As GuiCmdBaseClass
		Dim lCommand As GuiCmdBaseClass = Nothing
		' Any exception, including a failed ReadXml, is only traced, so callers get Nothing
		' instead of an error.
		Try
			Using lDDS As MAP.Common.DeviceDescriptionDataSet = New MAP.Common.DeviceDescriptionDataSet
				lDDS.ReadXml(Me.m_FileName, Data.XmlReadMode.IgnoreSchema)
				If (Not lDDS.SingletonDD Is Nothing AndAlso Not lDDS.SingletonDD.IsStatusNull) Then
					' This call is paired with EndFindByObjectLogicalName in the inner Finally,
					' which also runs when Exit Try leaves the block.
					lDDS.Objects.BeginFindByObjectLogicalName()
					Try
						Select Case lDDS.SingletonDD.StatusValue.DeviceDescriptionType
							Case MAP.Common.DeviceDescriptionStatus.DeviceDescriptionTypes.IDIS_Standard
								If (Not lDDS.Objects.FindByObjectLogicalName(LOG_NAME_ACTIVITY_CALENDAR, False) Is Nothing) Then
									Dim lModelId As String = Nothing
									Dim lModelName As String = Nothing
									lModelId = lDDS.SingletonDD.DDModelID
									If Not String.IsNullOrEmpty(lModelId) Then
										' Example: model id "K12" gives IEC_TimeOfUse, "E7" gives
										' the E branch below, and "A1" or an empty id gives
										' TimeOfUseModel. Exit Try keeps the E test from replacing
										' the command.
										If lModelId.StartsWith("M") OrElse lModelId.StartsWith("K") Then
											aCommandName = "IEC_TimeOfUse"
											lCommand = New NORLANIA.dMAP110.Client.Forms.GuiCmdIECTimeOfUse(Me.m_MainFrame, aCommandName, GuiCmdBase.CommandTypes.ReadCmd)
											Exit Try
										End If
									End If
									If Not String.IsNullOrEmpty(lModelId) AndAlso lModelId.StartsWith("E") Then
										aCommandName = "TimeOfUse_Picasso"
										lCommand = New NORLANIA.dMAP110.Client.Forms.GuiCmdTimeOfUseModel(Me.m_MainFrame, aCommandName, GuiCmdBase.CommandTypes.ReadCmd)
									Else
										aCommandName = "TimeOfUseModel"
										lCommand = New NORLANIA.dMAP110.Client.Forms.GuiCmdTimeOfUseModel(Me.m_MainFrame, aCommandName, GuiCmdBase.CommandTypes.ReadCmd)
									End If
								Else
									Dim lDisplayListObjectRow As MAP.Common.DeviceDescriptionDataSet.ObjectsRow = Nothing
									lDisplayListObjectRow = lDDS.Objects.FindByObjectLogicalName(LOG_NAME_DISPLAY_LIST, False)
									If Not lDisplayListObjectRow Is Nothing Then
										aCommandName = "IEC_NormalModeDisplayList"
										' Versions 11 to 14 pick their own name; any other version
										' keeps the normal-mode name set above.
										Select Case lDisplayListObjectRow.ClassSubtypeVersion
											Case 11
												aCommandName = "IEC_CertificationModeDisplayList"
											Case 12, 14
												aCommandName = "IEC_ReadoutList"
											Case 13
												aCommandName = "IEC_NoPowerReadoutList"
										End Select
										lCommand = New NORLANIA.dMAP110.Client.Forms.GuiCmdDisplayList(Me.m_MainFrame, aCommandName, GuiCmdBase.CommandTypes.ReadCmd)
									End If
								End If
						End Select
					Finally
						lDDS.Objects.EndFindByObjectLogicalName()
					End Try
				End If

			End Using
		Catch ex As Exception
			Trace.WriteLine("CommandFromFileFactroy.CreateCommand: " & ex.Message)
		End Try
		Return lCommand
	End Function
End Class
