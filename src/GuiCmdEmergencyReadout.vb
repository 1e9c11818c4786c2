' Runs an emergency readout and exports the result. ExecuteCommand opens a session and lists every
' profile object in the device model. It then shows a dialog in which the user picks profiles and
' selector options, reads those profile buffers from the device, and writes the device description
' to an XML file. The dialog and this class share m_EmergencyReadoutDataSet:
' UpdateListOfSelectabelProfiles fills its SelectableModelData table, and the dialog's Selected
' flags drive ReadValuesFromDevice and DoExport. A selected profile is marked by setting its
' ModelMapping Value to "Export". Every session step goes through DoExecute, which puts the
' business-logic action on the header first.
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.OBIS.LogicalNamesUtility
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows

Public Class GuiCmdEmergencyReadout
    Inherits GuiCmdBaseClass

    ''' <summary>
    ''' Value written into a ModelMapping row to mark that profile for the read and the export.
    ''' </summary>
    Private Const EXPORT_MARKER As String = "Export"

    ''' <summary>
    ''' Holds the selectable profile list that is passed to the dialog and read back after it
    ''' closes.
    ''' </summary>
    Private m_EmergencyReadoutDataSet As EmergencyReadoutDataSet

    ''' <summary>
    ''' Shadows the base header with its concrete type. DirectCast works because CreateCmdHeader
    ''' always creates a CmdHeaderEmergencyReadoutDataSet.
    ''' </summary>
    Private ReadOnly Property CmdHeader() As CmdHeaderEmergencyReadoutDataSet
        Get
            Return DirectCast(MyBase.CmdHeader, CmdHeaderEmergencyReadoutDataSet)
        End Get
    End Property

    ''' <summary>
    ''' DirectCast throws if the base command data is not a DeviceDescriptionDataSet.
    ''' </summary>
    Private ReadOnly Property CmdData() As DeviceDescriptionDataSet
        Get
            Return DirectCast(MyBase.CmdData, DeviceDescriptionDataSet)
        End Get
    End Property

    Public Sub New(ByRef aMainForm As NORLANIA.dMAP110.Client.Forms.dMAP110, ByVal aCmdName As String, ByVal aCmdType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)

        m_EmergencyReadoutDataSet = New EmergencyReadoutDataSet()

        m_EmergencyReadoutDataSet.DataSetName = "EmergencyReadoutDataSet"
        ' A fixed en-US locale and an embedded schema keep the dataset independent of the user's
        ' culture.
        m_EmergencyReadoutDataSet.Locale = New Globalization.CultureInfo("en-US")
        m_EmergencyReadoutDataSet.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    End Sub

    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderEmergencyReadoutDataSet()
    End Function

    ''' <summary>
    ''' Builds "description (display OBIS code)" from the object's logical name; a Nothing row gives
    ''' an empty string.
    ''' </summary>
    Private Function GetObjectDescription(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow) As String
        Dim objectDescription As New Text.StringBuilder()
        If aObjectRow IsNot Nothing Then
            Dim logicalName As String = aObjectRow.ObjectLogicalName
            objectDescription.Append(GetDescription(logicalName, 0, 0, Nothing, 0, DeviceInfos.ModelId))
            objectDescription.AppendFormat(" ({0})", GetDisplayObisCode(logicalName, 0, Nothing))
        End If
        Return objectDescription.ToString()
    End Function

    ''' <summary>
    ''' Prefixes a model ID with "DD.", so "X" becomes "DD.X", which is the object name looked up in
    ''' CmdData.Objects. A null or empty ID gives an empty string.
    ''' </summary>
    Private Function GetObjectRefString(ByVal aModelID As String) As String
        Dim theObjectRef As String
        If (Not String.IsNullOrEmpty(aModelID)) Then
            theObjectRef = String.Format("{0}.{1}", "DD", aModelID)
        Else
            theObjectRef = String.Empty
        End If
        Return theObjectRef
    End Function

    ''' <summary>
    ''' Rebuilds the selectable list from scratch. Only model IDs without a dot are used, so "A.B"
    ''' is skipped. The matching object must exist, have no row errors, have class ID 7 and a
    ''' logical name. Later steps find the mapping and the object again through the row's ModelID,
    ''' so that value must match a ModelMapping ModelID.
    ''' </summary>
    Private Sub UpdateListOfSelectabelProfiles()
        Dim theSelectableModelDataDataTable As EmergencyReadoutDataSet.SelectableModelDataDataTable = GetSelectableModelDataDataTable()
        If m_EmergencyReadoutDataSet IsNot Nothing Then
            ' Clearing first prevents profiles from an earlier run from appearing twice.
            theSelectableModelDataDataTable.Clear()
            For Each modelRow As CmdDataSet.ModelMappingRow In CmdHeader.ModelMapping
                Dim theKeys As String() = modelRow.ModelID.Split("."c)
                If (1 = theKeys.Length) Then
                    Dim theObjectRef As String = GetObjectRefString(theKeys(0))
                    Dim theObjectRow As DeviceDescriptionDataSet.ObjectsRow = CmdData.Objects.FindByObjectName(theObjectRef)
                    If Not IsNothing(theObjectRow) AndAlso Not theObjectRow.HasErrors Then
                        Const EXPECTED_PROFILE_CLASS_ID As Integer = 7
                        If EXPECTED_PROFILE_CLASS_ID = theObjectRow.ClassID AndAlso Not theObjectRow.IsObjectLogicalNameNull() Then
                            theSelectableModelDataDataTable.AddSelectableModelDataRow(theObjectRow.ObjectLocalName, GetObjectDescription(theObjectRow), False)
                        End If
                    End If
                End If
            Next modelRow
        End If
    End Sub

    Private Function GetSelectableModelDataDataTable() As EmergencyReadoutDataSet.SelectableModelDataDataTable
        Dim theSelectableModelDataDataTable As EmergencyReadoutDataSet.SelectableModelDataDataTable
        If m_EmergencyReadoutDataSet IsNot Nothing Then
            theSelectableModelDataDataTable = m_EmergencyReadoutDataSet.SelectableModelData
        Else
            theSelectableModelDataDataTable = Nothing
        End If
        Return theSelectableModelDataDataTable
    End Function

    Private Function GetFileName() As String
        ' The file name has the form CommandName_DeviceID_yyyyMMdd_HHmmss.xml with zero-padded
        ' parts, so month 3 gives "03". It is placed in DDSubsetInitialDirectory, which
        ' ReadValuesFromDevice sets to the dialog's working folder.
        Dim theDate As DateTime = DateTime.Now
        Dim aFileName As String = String.Format("{0}_{1}_{2:D4}{3:D2}{4:D2}_{5:D2}{6:D2}{7:D2}.xml", CmdHeader.Command.CommandName, CmdHeader.DeviceInfo.DeviceID, theDate.Year, theDate.Month, theDate.Day, theDate.Hour, theDate.Minute, theDate.Second)
        Return System.IO.Path.Combine(MAP110Client.DDSubsetInitialDirectory, aFileName)
    End Function

    ''' <summary>
    ''' Runs after a successful read. It marks the selected profiles again and selects their buffer
    ''' structures, then writes CmdData to the XML file. The file path, and any model error report,
    ''' are appended to CommandMessage.
    ''' </summary>
    Private Sub DoExport()
        ' - reset all current selections
        CmdEmergencyReadoutExtension.ResetAllSelections(CmdData)
        ' - select the profile to export 
        For Each theSelectedRow As EmergencyReadoutDataSet.SelectableModelDataRow In GetSelectableModelDataDataTable()
            If theSelectedRow.Selected Then
                ' Takes the first ModelMapping row whose ModelID matches the selected row.
                Dim aModelMapping As CmdDataSet.ModelMappingRow = DirectCast(CmdHeader.ModelMapping.Select(String.Format("ModelID = '{0}'", theSelectedRow.ModelID))(0), CmdDataSet.ModelMappingRow)
                If Not IsNothing(aModelMapping) Then
                    aModelMapping.Value = EXPORT_MARKER
                End If
            End If
        Next theSelectedRow
        ' - select the buffer structures
        CmdEmergencyReadoutExtension.SelectAttributes(CmdData, CmdHeader, CmdEmergencyReadoutExtension.EmergencyReadoutSelectionOptions.BufferStructs)
        Dim theFileName As String = GetFileName()
        DeviceDescriptionFileUtility.WriteXmlFile(theFileName, CmdData, DeviceDescriptionFileUtility.WriteModes.WriteSchema, Tracer, False, Nothing, 32, Nothing, DeviceDescriptionFileUtility.ModelFilterResolutions.None, DeviceDescriptionDataSet.Subsets.Default, False, False)
        CommandMessage = CommandMessage & vbTab & theFileName
        If CmdData.HasErrors Then
            CommandMessage = CommandMessage & vbCrLf & "Device model warnings:" & vbCrLf & CmdData.GetErrorReport()
        End If
    End Sub

    Private Sub DeleteChildFields(theFieldsRow As DeviceDescriptionDataSet.FieldsRow)
        ' Deletes each child of the given field recursively; the field itself stays in place.
        For Each fieldsRow As DeviceDescriptionDataSet.FieldsRow In theFieldsRow.ChildFields
            fieldsRow.DeleteRecursive()
        Next fieldsRow
    End Sub

    ''' <summary>
    ''' Prepares the device model for reading. For each selected profile, attribute 2 is treated as
    ''' the buffer and attribute 3 as the capture objects. The buffer's selector 1 setup is taken
    ''' from the dialog or cleared. Then the marked attributes are selected, their old values
    ''' cleared, and the read is run, which also closes the session.
    ''' </summary>
    Private Sub ReadValuesFromDevice(ByVal aDlg As dlgEmergencyReadout)
        Dim theObject As DeviceDescriptionDataSet.ObjectsRow = Nothing
        Dim theBuffer As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim theBufferField As DeviceDescriptionDataSet.FieldsRow = Nothing
        Dim theSelectorParameterField1 As DeviceDescriptionDataSet.FieldsRow = Nothing
        Dim theSelectorField1 As DeviceDescriptionDataSet.FieldsRow = Nothing
        Dim theReadParameterField1 As DeviceDescriptionDataSet.FieldsRow = Nothing
        Dim theReadPartialAttribute As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim thedMAPTypeModelMapping As CmdDataSet.ModelMappingRow = Nothing

        ' - reset all current selections
        CmdEmergencyReadoutExtension.ResetAllSelections(CmdData)
        ' - select the profile to export 
        For Each theSelectedRow As EmergencyReadoutDataSet.SelectableModelDataRow In GetSelectableModelDataDataTable()
            If theSelectedRow.Selected Then
                theObject = CmdData.Objects.FindByObjectName(GetObjectRefString(theSelectedRow.ModelID))
                thedMAPTypeModelMapping = DirectCast(CmdHeader.ModelMapping.Select(String.Format("ModelID = '{0}'", theSelectedRow.ModelID))(0), CmdDataSet.ModelMappingRow)
                If Not IsNothing(thedMAPTypeModelMapping) Then
                    thedMAPTypeModelMapping.Value = EXPORT_MARKER
                End If

                ' If the buffer or capture-objects attribute is missing, a row error is added to
                ' the object and neither attribute is selected for it.
                theBuffer = theObject.FindAttributeBy(2, False, False)
                If Not IsNothing(theBuffer) Then
                    theReadPartialAttribute = theObject.FindAttributeBy(3, False, False)
                    If Not IsNothing(theReadPartialAttribute) Then
                        theSelectorParameterField1 = CmdData.Fields.GetSelectorParameterFieldAt(theBuffer, 1)
                        ' The dialog's selector 1 parameter decides between a ranged read with
                        ' access selector "1" and a read of the whole buffer.
                        If String.Equals("1", aDlg.Selector1ParameterField.ParentAttribute.AttributeAccessSelector) Then
                            If Not IsNothing(theSelectorParameterField1) Then
                                theBuffer.AttributeAccessSelector = "1"
                                ' Old result children under the selector field and the parameter's
                                ' fourth child are deleted, and the dialog's parameter values are
                                ' merged in, so the read starts from the user's range.
                                theSelectorField1 = theBuffer.ChildFields(0)
                                DeleteChildFields(theSelectorField1)
                                theSelectorParameterField1.MergeCurrentValuesRecursive(aDlg.Selector1ParameterField, DeviceDescriptionDataSet.SourceDataSetTypes.NotSpecified)
                                theBufferField = theSelectorParameterField1.ChildFields(3)
                                DeleteChildFields(theBufferField)
                                theBuffer.Selected = True
                            Else
                                ' Without a selector parameter field, the buffer is left
                                ' unselected and gets a column error; the capture-objects
                                ' attribute is still selected below.
                                theBuffer.SetColumnError(CmdData.Attributes.AttributeAccessSelectorColumn, "Selector 1 model item missing!")
                            End If
                        Else
                            If Not IsNothing(theSelectorParameterField1) Then
                                ' For a whole-buffer read, the access selector and every selector
                                ' parameter value are cleared, and the from and to entries get the
                                ' Undefined type.
                                theBuffer.SetAttributeAccessSelectorNull()
                                theSelectorField1 = CmdData.Fields.GetSelectorResponseFieldAt(theBuffer, 1)
                                DeleteChildFields(theSelectorField1)
                                Dim theSelectorParamField As DeviceDescriptionDataSet.FieldsRow = theSelectorParameterField1.ChildFields(0)
                                theSelectorParamField.ChildFields(0).SetFieldValueNull()
                                theSelectorParamField.ChildFields(1).SetFieldValueNull()
                                theSelectorParamField.ChildFields(2).SetFieldValueNull()
                                theSelectorParamField.ChildFields(3).SetFieldValueNull()
                                Dim theFromEntry As DeviceDescriptionDataSet.FieldsRow = theSelectorParameterField1.ChildFields(1)
                                theFromEntry.SetFieldValueNull()
                                theFromEntry.FieldTypeValue = CosemTypes.CosemDataTypes.Undefined
                                Dim theToEntry As DeviceDescriptionDataSet.FieldsRow = theSelectorParameterField1.ChildFields(2)
                                theToEntry.SetFieldValueNull()
                                theToEntry.FieldTypeValue = CosemTypes.CosemDataTypes.Undefined
                                theBufferField = theSelectorParameterField1.ChildFields(3)
                                DeleteChildFields(theBufferField)
                            End If
                            theBuffer.Selected = True
                        End If

                        theReadPartialAttribute.Selected = True
                    Else
                        theObject.AddRowError("Captured objects attribute missing!")
                    End If
                Else
                    theObject.AddRowError("Buffer attribute missing!")
                End If
            End If
        Next theSelectedRow
        ' - select the buffer and capture objects (if they exist), generate external childfields
        CmdEmergencyReadoutExtension.SelectAttributes(CmdData, CmdHeader, CmdEmergencyReadoutExtension.EmergencyReadoutSelectionOptions.LogicalNameCaptureObject)
        Try
            ' If BeginLoadData fails, EndLoadData is still attempted and any error from it is
            ' ignored, so the original exception is rethrown. On success EndLoadData is called
            ' right away.
            CmdData.Fields.BeginLoadData(True, False)
        Catch ex As Exception
            Try
                CmdData.Fields.EndLoadData(False, False)
            Catch exEnd As Exception
            End Try
            Throw
        End Try
        CmdData.Fields.EndLoadData(False, False)
        ' Stored before the read so that GetFileName in DoExport writes into the folder the user
        ' chose.
        MAP110Client.DDSubsetInitialDirectory = aDlg.WorkingFolder
        ' - the attribute data need to be reset
        Try
            For Each theAttribute As DeviceDescriptionDataSet.AttributesRow In CmdData.Attributes
                ' Current values of every selected attribute with child fields are cleared,
                ' raising change events, so the export holds only values from this read.
                If theAttribute.Selected AndAlso theAttribute.ChildFieldsCount > 0 Then
                    theAttribute.ClearValue(DeviceDescriptionDataSet.AttributeValueSelectionTypes.Current, DeviceDescriptionDataSet.FieldValueSettingNotificationMode.RaiseEvent, False)
                End If
            Next theAttribute
        Catch ex As Exception
            Throw
        End Try

        ' Reads the selected data and closes the session opened in ExecuteCommand.
        DoExecute(ExecutionManager.SessionActions.Close, CmdHeaderEmergencyReadoutDataSet.BlCmdActions.DoUpdate)
    End Sub

    Private Function CreateEmergencyReadoutDialog() As dlgEmergencyReadout
        ' Passes the shared dataset so the dialog shows the selectable profiles and writes the
        ' user's choices back into it. From/to entries are offered as the selector 1 option.
        Return New dlgEmergencyReadout(CmdData.SingletonDD.DDCalendarObject, CmdHeaderProfileClassDataSet.BufferSelector1Options.FromToEntries, MAP110Client.DDSubsetInitialDirectory, m_EmergencyReadoutDataSet)
    End Function

    ''' <summary>
    ''' Opens the session first. If that sets an error or the user cancels, the session is closed
    ''' here. On OK, ReadValuesFromDevice closes it, and the export runs only if the read set no
    ''' error.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        ' - block the session
        DoExecute(ExecutionManager.SessionActions.Open, CmdHeaderEmergencyReadoutDataSet.BlCmdActions.SelectDDObjects)
        If String.IsNullOrEmpty(CommandErrorMessage) Then
            UpdateListOfSelectabelProfiles()
            ' Using disposes the dialog after the read and export, both of which still read its
            ' fields.
            Using theEmergencyReadoutDialog As dlgEmergencyReadout = CreateEmergencyReadoutDialog()
                If DialogResult.OK = theEmergencyReadoutDialog.ShowDialog(MAP110Client) Then
                    ReadValuesFromDevice(theEmergencyReadoutDialog)
                    If String.IsNullOrEmpty(CommandErrorMessage) Then
                        ' - export the selected profile
                        DoExport()
                    End If
                Else
                    ' - release the session
                    DoExecute(ExecutionManager.SessionActions.Close, CmdHeaderEmergencyReadoutDataSet.BlCmdActions.CloseSession)
                End If
            End Using
        Else
            ' - release the session
            DoExecute(ExecutionManager.SessionActions.Close, CmdHeaderEmergencyReadoutDataSet.BlCmdActions.CloseSession)
        End If
    End Sub

    ''' <summary>
    ''' Every session step in this class uses the Veto command type, with the action placed on the
    ''' header just before the base call.
    ''' </summary>
    Private Sub DoExecute(ByVal aSessionAction As ExecutionManager.SessionActions, ByVal aBlCmdAction As CmdHeaderEmergencyReadoutDataSet.BlCmdActions)
        CmdHeader.BlCmdAction = aBlCmdAction
        MyBase.DoExecute(aSessionAction, CmdDataSet.CmdTypes.Veto)
    End Sub

End Class
