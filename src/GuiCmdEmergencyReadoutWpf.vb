' Runs an emergency readout: the object list is read from the device, its profile-generic objects
' are offered in a WPF dialog, and after confirmation the chosen profile buffers are read and
' written to an XML file. ExecuteCommand drives the order DoExecuteRead, InitFeature, ShowDialog,
' InitializeProfileBufferSelector1Model, ReadValuesFromDevice, DoExport. The selectable profile
' list lives in m_EmergencyReadoutDataSet, which is filled here and handed to the feature, while
' m_Selector1ParameterField holds a range-selector template that ReadValuesFromDevice copies into
' each chosen buffer. Every execution first stores a BlCmdAction on the specialised header.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.OBIS
Imports NORLANIA.MAP.Server
Imports System.Text

Public Class GuiCmdEmergencyReadoutWpf
  Inherits GuiCmdWpfFeatureDialogBaseClass

  ''' <summary>
  ''' Value stored in the model mapping row of each chosen profile before SelectAttributes runs over
  ''' CmdData and CmdHeader.
  ''' </summary>
  Private Const EXPORT_MARKER As String = "Export"

  ' In order to be able to display a dialog before the standard feature dialog,
  ' this additional support data must be handled here:
  Private m_EmergencyReadoutDataSet As New EmergencyReadoutDataSet
  ''' <summary>
  ''' Receives the model loaded by InitializeProfileBufferSelector1Model; it outlives the temporary
  ''' data set used for loading, and m_Selector1ParameterField points into it.
  ''' </summary>
  Private m_ProfileBufferSelector1Model As New DeviceDescriptionDataSet

  ''' <summary>
  ''' Stays Nothing until a model load succeeds, which ExecuteCommand checks before reading values.
  ''' </summary>
  Private m_Selector1ParameterField As DeviceDescriptionDataSet.FieldsRow = Nothing

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
    ' A fixed en-US locale keeps string comparison and sorting in this data set independent of the
    ' user's culture, and the schema is serialized together with the data.
    m_EmergencyReadoutDataSet.DataSetName = "EmergencyReadoutDataSet"
    m_EmergencyReadoutDataSet.Locale = New Globalization.CultureInfo("en-US")
    m_EmergencyReadoutDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
  End Sub

  ''' <summary>
  ''' Opens the session and fetches the object list. The selectable profile list is rebuilt only
  ''' when no error message resulted, and the session stays open for the later steps.
  ''' </summary>
  Protected Overrides Sub DoExecuteRead()
    DoExecute(ExecutionManager.SessionActions.Open, CmdHeaderEmergencyReadoutDataSet.BlCmdActions.GetObjectList)
    If String.IsNullOrEmpty(CommandErrorMessage) Then
      UpdateListOfSelectabelProfiles()
    End If
  End Sub

  Protected Overrides Sub ExecuteCommand()
    If KeepDialog Then
      CloseChildren()
    End If

    DoExecuteRead()

    ' Everything below runs only when the object list read left no error message; otherwise
    ' nothing further happens here.
    If String.IsNullOrEmpty(CommandErrorMessage) Then
      Dim aCmdData As NORLANIA.MAP.Common.DeviceDescriptionDataSet = CmdData
      If Not aCmdData Is Nothing Then
        ' The WPF device information is rebuilt from the current device identifiers and the
        ' freshly read object list before the feature is created from it.
        WpfDeviceInformation = NORLANIA.dMAP110.Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, aCmdData)

        If InitFeature(GetCommandTitle()) Then
          Feature.LoadFeatureControl()
          Feature.CheckModelRules() 'just for displaying the model warnings
          InitFeatureDialog()
          ' Makes the main frame window the owner of the WPF dialog, so the dialog stays above
          ' it. (InitFeatureDialog does it through SetFeatureDialogOwner; a WindowInteropHelper
          ' named here would stop this whole method from loading where WPF is missing.)

          DirectCast(Feature, EmergencyReadoutFeature).UpdateMembers()

          ' On confirmation the session stays open for the profile read; both failure branches
          ' close it themselves and set HasGuiLayerError.
          If ShowDialog() Then
            ' Loaded only after the user has chosen profiles. It is checked for Nothing because a
            ' failed model load leaves the template unset.
            InitializeProfileBufferSelector1Model()
            If m_Selector1ParameterField Is Nothing Then
              CloseSession()
              HasGuiLayerError = True
              CommandMessage &= vbCrLf & "Selector 1 model item missing!"
            Else
              ' The read ends with the Close action. DoExport then works on the data already in
              ' CmdData, and only if the read left no error message.
              ReadValuesFromDevice(Nothing)
              If String.IsNullOrEmpty(CommandErrorMessage) Then
                DoExport()
              End If
            End If
          Else
            CloseSession()
            HasGuiLayerError = True
            CommandMessage &= vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
          End If
        Else
          Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Message)
        End If
      Else
        Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Message)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Adds an INTERFACE_INDEX entry of "1" and hands the shared selection data set plus the client's
  ''' save path to the feature. This is what links the profile list built by
  ''' UpdateListOfSelectabelProfiles to the dialog.
  ''' </summary>
  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Dim aParamList As Dictionary(Of String, String) = GetCommandParameters()
    aParamList.Add("INTERFACE_INDEX", "1")
    Feature = New EmergencyReadoutFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(Me.CmdHeader.ModelMapping), aParamList, m_EmergencyReadoutDataSet, MAP110Client.MySaveAsDataPath)
    Return True
  End Function

  Private ReadOnly Property EmergencyReadoutFeature() As EmergencyReadoutFeature
    Get
      Return DirectCast(Feature, EmergencyReadoutFeature)
    End Get
  End Property

  Private ReadOnly Property CmdHeader() As CmdHeaderEmergencyReadoutDataSet
    Get
      Return DirectCast(MyBase.CmdHeader, CmdHeaderEmergencyReadoutDataSet)
    End Get
  End Property

  Private ReadOnly Property CmdData() As NORLANIA.MAP.Common.DeviceDescriptionDataSet
    Get
      Return DirectCast(MyBase.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
    End Get
  End Property

  ''' <summary>
  ''' Supplies the specialised header that the CmdHeader property casts to and that DoExecute stores
  ''' BlCmdAction on.
  ''' </summary>
  Protected Overrides Function CreateCmdHeader() As CmdDataSet
    Return New CmdHeaderEmergencyReadoutDataSet
  End Function

  ''' <summary>
  ''' Builds "description (display OBIS code)" from the object's logical name and the device model;
  ''' a Nothing row yields an empty string.
  ''' </summary>
  Private Function GetObjectDescription(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow) As String
    Dim aDescriptionBuilder As New StringBuilder
    If Not aObjectRow Is Nothing Then
      Dim aObjectLogicalName As String = aObjectRow.ObjectLogicalName
      aDescriptionBuilder.Append(LogicalNamesUtility.GetDescription(aObjectLogicalName, 0, 0, Nothing, 0, DeviceInfos.ModelId))
      aDescriptionBuilder.AppendFormat(" ({0})", LogicalNamesUtility.GetDisplayObisCode(aObjectLogicalName, 0, Nothing))
    End If
    Return aDescriptionBuilder.ToString
  End Function

  ''' <summary>
  ''' Forms the object name looked up in CmdData: model ID "P1" gives "DD.P1", and a null or empty
  ''' ID gives an empty string.
  ''' </summary>
  Private Function GetObjectRefString(ByVal aModelID As String) As String
    If Not String.IsNullOrEmpty(aModelID) Then
      Return String.Format("{0}.{1}", "DD", aModelID)
    End If
    Return String.Empty
  End Function

  ''' <summary>
  ''' Rebuilds the selectable list from the header's model mapping. IDs containing a dot are skipped
  ''' ("A.B" splits into two parts); the rest are looked up as "DD.&lt;id&gt;". Only error-free
  ''' profile-generic objects with a logical name are added, each initially unselected.
  ''' </summary>
  Private Sub UpdateListOfSelectabelProfiles()
    With GetSelectableModelDataDataTable()
      If Not m_EmergencyReadoutDataSet Is Nothing Then
        .Clear()
        For Each aModelMappingRow As CmdDataSet.ModelMappingRow In CmdHeader.ModelMapping
          Dim t As String() = aModelMappingRow.ModelID.Split("."c)
          If 1 = t.Length Then
            Dim aObjectRow = CmdData.Objects.FindByObjectName(GetObjectRefString(t(0)))
            If Not IsNothing(aObjectRow) AndAlso Not aObjectRow.HasErrors Then
              Select Case aObjectRow.ClassID
                Case DeviceDescriptionDataSet.ClassIDs.ProfileGeneric
                  If Not aObjectRow.IsObjectLogicalNameNull Then
                    .AddSelectableModelDataRow(aObjectRow.ObjectLocalName, GetObjectDescription(aObjectRow), False)
                  End If
              End Select
            End If
          End If
        Next
      End If
    End With
  End Sub

  Private Function GetSelectableModelDataDataTable() As EmergencyReadoutDataSet.SelectableModelDataDataTable
    If Not m_EmergencyReadoutDataSet Is Nothing Then
      Return m_EmergencyReadoutDataSet.SelectableModelData
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' Names the file from the command name, device ID and current local time with zero padding, so
  ''' month 3 becomes "03" and second 9 becomes "09". It places the file in
  ''' DDSubsetInitialDirectory, which ReadValuesFromDevice sets to the feature's working folder just
  ''' before.
  ''' </summary>
  Private Function GetFileName() As String
    Dim aNow As Date = Date.Now
    Dim aFileName As String = String.Format("{0}_{1}_{2:D4}{3:D2}{4:D2}_{5:D2}{6:D2}{7:D2}.xml", CmdHeader.Command.CommandName, CmdHeader.DeviceInfo.DeviceID, aNow.Year, aNow.Month, aNow.Day, aNow.Hour, aNow.Minute, aNow.Second)
    Return IO.Path.Combine(MAP110Client.DDSubsetInitialDirectory, aFileName)
  End Function

  ''' <summary>
  ''' Flags every profile chosen in the feature and lets SelectAttributes pick the export
  ''' attributes. It then writes CmdData as XML and appends the tab-separated path to the message,
  ''' followed by a report of any model errors.
  ''' </summary>
  Private Sub DoExport()
    ' Selections left from the read are cleared first, so only this export pass decides what is
    ' written.
    CmdEmergencyReadoutExtension.ResetAllSelections(CmdData)
    For Each aProfileSelection In Me.EmergencyReadoutFeature.ProfileSelections
      If aProfileSelection.ProfileSelected Then
        Dim aObjectRow = aProfileSelection.ObjectRow
        ' The mapping row is found by the profile's LogicalID, and the first match is used.
        Dim aModelMappingRow = CType(CmdHeader.ModelMapping.Select(String.Format("LogicalID = '{0}'", aProfileSelection.LogicalID))(0), CmdDataSet.ModelMappingRow)
        If Not IsNothing(aModelMappingRow) Then
          aModelMappingRow.Value = EXPORT_MARKER
        End If
      End If
    Next

    CmdEmergencyReadoutExtension.SelectAttributes(CmdData, CmdHeader, CmdEmergencyReadoutExtension.EmergencyReadoutSelectionOptions.OnlyExportSelections)

    Dim aFileName As String = GetFileName()
    DeviceDescriptionFileUtility.WriteXmlFile(aFileName, CmdData, DeviceDescriptionFileUtility.WriteModes.Relativ, Tracer, False, Nothing, 32, Nothing, DeviceDescriptionFileUtility.ModelFilterResolutions.Full, DeviceDescriptionDataSet.Subsets.All, False, False)
    CommandMessage &= vbTab & aFileName
    If CmdData.HasErrors Then
      CommandMessage &= vbCrLf & "Device model warnings:" & vbCrLf & CmdData.GetErrorReport()
    End If
  End Sub

  ''' <summary>
  ''' Removes the children of the given field recursively but keeps the field itself, so it can be
  ''' refilled.
  ''' </summary>
  Private Sub DeleteChildFields(ByVal theFieldsRow As DeviceDescriptionDataSet.FieldsRow)
    For Each aFieldsRow As DeviceDescriptionDataSet.FieldsRow In theFieldsRow.ChildFields
      aFieldsRow.DeleteRecursive()
    Next
  End Sub

  ''' <summary>
  ''' Builds a throw-away device description holding one profile-generic object named after the DD
  ''' plus ".Profile", using the device's calendar, and loads the standard model for it into
  ''' m_ProfileBufferSelector1Model. On success the template becomes selector parameter 1 of the
  ''' buffer attribute on that model's first object; on failure the template keeps its previous
  ''' value.
  ''' </summary>
  Private Sub InitializeProfileBufferSelector1Model()
    Using aTempDataSet As New DeviceDescriptionDataSet
      Dim aSelectorTemplate As New DeviceDescriptionStatus(aTempDataSet.DDs.AddDDsRow("ObjectList_ProfileBufferSelector1Model", Nothing, Nothing, Nothing, Nothing, m_DeviceInfo.Calendar, Nothing))
      aSelectorTemplate.DeviceDescriptionType = DeviceDescriptionStatus.DeviceDescriptionTypes.ModelDD

      aTempDataSet.Objects.AddObjectsRow(aTempDataSet.SingletonDD, aTempDataSet.SingletonDD.DDName & ".Profile", Nothing, Nothing, Nothing, Nothing, Nothing, DeviceDescriptionDataSet.ClassIDs.ProfileGeneric, 1, 0, 0, True, Nothing)
      aTempDataSet.Attributes.BeginFindByAttribute()

      Dim aResult As Boolean = DeviceDescriptionFileUtility.LoadModel(aTempDataSet.SingletonDD.DDModelID, Nothing, aTempDataSet.SingletonDD.DDFirmware, DeviceDescriptionDataSet.ModelTypes.Standard, aTempDataSet.SingletonDD.DDCalendarObject, 0L, DeviceDescriptionFileUtility.TemplatesReloadingModes.None, m_ProfileBufferSelector1Model, Tracer, aTempDataSet, Nothing, Nothing, True, False, False)

      If aResult Then
        m_Selector1ParameterField = m_ProfileBufferSelector1Model.Fields.GetSelectorParameterFieldAt(m_ProfileBufferSelector1Model.SingletonDD.ChildObjects(0).FindAttributeBy(NORLANIA.MAP.Common.CosemTypes.ObjectAttributeIDs.Buffer, False, False), 1)
      End If
    End Using
  End Sub

  ''' <summary>
  ''' Returns Nothing when the feature asks for the whole buffer, otherwise "1".
  ''' ReadValuesFromDevice compares against "1" to choose between a range read and a full read.
  ''' </summary>
  Private Function GetAttributeSelector() As String
    Return If(EmergencyReadoutFeature.IsAll, Nothing, "1")
  End Function

  ''' <summary>
  ''' Fills the template. Its first three children are taken as the restricting structure, the start
  ''' and the end of the range. The structure gets fixed values, and both range ends are forced to
  ''' octet strings holding the feature's UTC from and to values.
  ''' </summary>
  Private Sub InitSelector1ParameterField()
    Dim aEmergencyFeature = EmergencyReadoutFeature
    Dim aParameterDefinitionFromDescription = m_Selector1ParameterField
    Dim aSelector1Profile1Structure = aParameterDefinitionFromDescription.ChildFields(0)
    Dim aSelector1Profile1From = aParameterDefinitionFromDescription.ChildFields(1)
    Dim aSelector1Profile1To = aParameterDefinitionFromDescription.ChildFields(2)
    m_Selector1ParameterField.ParentAttribute.AttributeAccessSelector = GetAttributeSelector()

    aSelector1Profile1Structure.ChildFields(0).FieldValue = "8"
    aSelector1Profile1Structure.ChildFields(1).FieldValue = "0000010000FF"
    aSelector1Profile1Structure.ChildFields(2).FieldValue = "2"
    aSelector1Profile1Structure.ChildFields(3).FieldValue = "0"
    ' Debug.Assert stops only debug builds; in every build the type is then corrected to octet
    ' string before the value is set.
    If CosemTypes.CosemDataTypes.OctetString <> aSelector1Profile1From.FieldTypeValue Then
      Debug.Assert(False) 'preinit value is octet string
      aSelector1Profile1From.FieldTypeValue = CosemTypes.CosemDataTypes.OctetString
    End If
    aSelector1Profile1From.FieldValue = aEmergencyFeature.FromDateUTC

    If CosemTypes.CosemDataTypes.OctetString <> aSelector1Profile1To.FieldTypeValue Then
      Debug.Assert(False) 'preinit value is octet string
      aSelector1Profile1To.FieldTypeValue = CosemTypes.CosemDataTypes.OctetString
    End If
    aSelector1Profile1To.FieldValue = aEmergencyFeature.ToDateUTC

  End Sub

  Private Sub MarkForExport(ByVal aProfileSelection As ProfileSelection)
    Dim aObjectRow = aProfileSelection.ObjectRow
    Dim aModelMappingRow = CType(CmdHeader.ModelMapping.Select(String.Format("LogicalID = '{0}'", aProfileSelection.LogicalID))(0), CmdDataSet.ModelMappingRow)
    If Not IsNothing(aModelMappingRow) Then
      aModelMappingRow.Value = EXPORT_MARKER
    End If
  End Sub

  ''' <summary>
  ''' A Nothing object row gives Nothing without a lookup.
  ''' </summary>
  Private Function GetAttributeRow(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow, ByVal aAttributeIndex As Integer) As DeviceDescriptionDataSet.AttributesRow
    If Not aObjectRow Is Nothing Then
      Return aObjectRow.FindAttributeBy(aAttributeIndex, False, False)
    End If
    Return Nothing
  End Function

  Private Function GetBufferAttributeRow(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow) As DeviceDescriptionDataSet.AttributesRow
    Return GetAttributeRow(aObjectRow, CosemTypes.ObjectAttributeIDs.Buffer)
  End Function

  Private Function GetCaptureObjectsAttributeRow(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow) As DeviceDescriptionDataSet.AttributesRow
    Return GetAttributeRow(aObjectRow, CosemTypes.ObjectAttributeIDs.CaptureObjects)
  End Function

  ''' <summary>
  ''' Prepares CmdData for the profile read and runs it, which also closes the session. After the
  ''' selections are reset and the template filled, each chosen profile whose buffer and capture
  ''' objects attributes both exist gets either a range selector copied from the template or a
  ''' cleared selector. A missing attribute is recorded as a row error instead.
  ''' </summary>
  Private Sub ReadValuesFromDevice(ByVal aDlg As dlgEmergencyReadout)
    CmdEmergencyReadoutExtension.ResetAllSelections(CmdData)
    InitSelector1ParameterField()

    For Each aProfileSelection In Me.EmergencyReadoutFeature.ProfileSelections
      If aProfileSelection.ProfileSelected Then
        MarkForExport(aProfileSelection)

        Dim aBufferAttributeRow = GetBufferAttributeRow(aProfileSelection.ObjectRow)
        Dim aCaptureObjectsAttributeRow = GetCaptureObjectsAttributeRow(aProfileSelection.ObjectRow)
        Dim BufferCasting As DeviceDescriptionDataSet.FieldsRow = Nothing

        If Not aBufferAttributeRow Is Nothing AndAlso Not aCaptureObjectsAttributeRow Is Nothing Then
          BufferCasting = CmdData.Fields.GetSelectorParameterFieldAt(aBufferAttributeRow, 1)
          ' The template's parent attribute selector, set by InitSelector1ParameterField, decides
          ' the branch: "1" means a range read.
          If String.Equals("1", m_Selector1ParameterField.ParentAttribute.AttributeAccessSelector) Then
            Dim expectedstructure As DeviceDescriptionDataSet.FieldsRow

            If Not IsNothing(BufferCasting) Then
              aBufferAttributeRow.AttributeAccessSelector = "1"
              ' Old children below the buffer's first field are removed before the template values
              ' are merged in. The child fields of the fourth parameter entry are then cleared as
              ' well.
              DeleteChildFields(aBufferAttributeRow.ChildFields(0))
              BufferCasting.MergeCurrentValuesRecursive(m_Selector1ParameterField, DeviceDescriptionDataSet.SourceDataSetTypes.Description)
              expectedstructure = BufferCasting.ChildFields(3)
              DeleteChildFields(expectedstructure)
              aBufferAttributeRow.Selected = True
            Else
              ' Without a selector parameter field the buffer stays unselected, and the error is
              ' attached to its selector column.
              aBufferAttributeRow.SetColumnError(CmdData.Attributes.AttributeAccessSelectorColumn, "Selector 1 model item missing!")
            End If
          Else
            ' For a full read, the selector and the previous response children are cleared, all
            ' four structure values and both range ends are nulled, and the range types are set to
            ' -1. The buffer is selected even when no parameter field exists.
            If Not IsNothing(BufferCasting) Then
              aBufferAttributeRow.SetAttributeAccessSelectorNull()
              DeleteChildFields(CmdData.Fields.GetSelectorResponseFieldAt(aBufferAttributeRow, 1))

              Dim expectedstructure As DeviceDescriptionDataSet.FieldsRow

              Dim aProfile1Structure = BufferCasting.ChildFields(0)
              aProfile1Structure.ChildFields(0).SetFieldValueNull()
              aProfile1Structure.ChildFields(1).SetFieldValueNull()
              aProfile1Structure.ChildFields(2).SetFieldValueNull()
              aProfile1Structure.ChildFields(3).SetFieldValueNull()

              Dim aProfile1From = BufferCasting.ChildFields(1)
              aProfile1From.SetFieldValueNull()
              aProfile1From.FieldTypeValue = CType(-1, CosemTypes.CosemDataTypes)

              Dim aProfile1To = BufferCasting.ChildFields(2)
              aProfile1To.SetFieldValueNull()
              aProfile1To.FieldTypeValue = CType(-1, CosemTypes.CosemDataTypes)

              expectedstructure = BufferCasting.ChildFields(3)
              DeleteChildFields(expectedstructure)
            End If
            aBufferAttributeRow.Selected = True
          End If
          aCaptureObjectsAttributeRow.Selected = True
        Else
          ' Only one error is added per object, and a missing buffer is reported ahead of a
          ' missing capture objects attribute.
          If aBufferAttributeRow Is Nothing Then
            DataSetExtension.AddRowError(aProfileSelection.ObjectRow, "Buffer attribute missing!")
          ElseIf aCaptureObjectsAttributeRow Is Nothing Then
            DataSetExtension.AddRowError(aProfileSelection.ObjectRow, "Captured objects attribute missing!")
          End If
        End If
      End If
    Next

    CmdEmergencyReadoutExtension.SelectAttributes(CmdData, CmdHeader, CmdEmergencyReadoutExtension.EmergencyReadoutSelectionOptions.OnlyReadSelections)

    Try
      ' If BeginLoadData fails, EndLoadData is still attempted with its own failure ignored, and
      ' then the original exception is rethrown.
      CmdData.Fields.BeginLoadData(True, False)
    Catch ex As Exception
      Try
        CmdData.Fields.EndLoadData(False, False)
      Catch ex2 As Exception
      End Try
      Throw
    End Try
    CmdData.Fields.EndLoadData(False, False)

    ' Setting the directory here is what makes GetFileName in DoExport place the file in the
    ' feature's working folder.
    MAP110Client.DDSubsetInitialDirectory = EmergencyReadoutFeature.WorkingFolder

    Try
      For Each aAttributeRow In CmdData.Attributes
        ' Values of selected attributes that have child fields are cleared before the read, so
        ' results from an earlier run do not remain.
        If aAttributeRow.Selected AndAlso aAttributeRow.ChildFieldsCount > 0 Then
          aAttributeRow.ClearValue(DeviceDescriptionDataSet.AttributeValueSelectionTypes.All, DeviceDescriptionDataSet.FieldValueSettingNotificationMode.None, False)
        End If
      Next
    Catch ex As Exception
      Throw
    End Try

    ' This last execution loads the profiles and closes the session opened by DoExecuteRead.
    DoExecute(ExecutionManager.SessionActions.Close, CmdHeaderEmergencyReadoutDataSet.BlCmdActions.LoadProfiles)
  End Sub

  Private Function CreateEmergencyReadoutDialog() As dlgEmergencyReadout
    Return New dlgEmergencyReadout(CmdData.SingletonDD.DDCalendarObject, CmdHeaderProfileClassDataSet.BufferSelector1Options.SelectProfiles, MAP110Client.DDSubsetInitialDirectory, m_EmergencyReadoutDataSet)
  End Function

  ''' <summary>
  ''' The action is stored on the header first, so the base execution with the emergency readout
  ''' type sees the step chosen by the caller.
  ''' </summary>
  Private Sub DoExecute(ByVal aSessionAction As ExecutionManager.SessionActions, ByVal aBlCmdAction As CmdHeaderEmergencyReadoutDataSet.BlCmdActions)
    CmdHeader.BlCmdAction = aBlCmdAction
    MyBase.DoExecute(aSessionAction, CmdDataSet.CmdTypes.emergencyReadout)
  End Sub
End Class
