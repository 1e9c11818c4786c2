' Holds several GUI command classes built on shared key-value and WPF feature dialog base classes.
' GuiCmdReadIDISFunctionControl rebuilds the command message after a read into aligned
' Enabled/Disabled lines for three keys. GuiCmdSpecialFunctions runs a key-value write session
' with no dialog. GuiCmdMeterData opens a session, lists class 7 objects, and shows a feature
' dialog. After OK it reads a comma-separated file, selects the matching attributes, hands them to
' the business layer and swaps in a second feature to show the values. The other three classes
' pick a feature by class name and make it read-only for read commands.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.OBIS
Imports NORLANIA.General.Common.EnumType
Imports NORLANIA.dMAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.General.Client.GUILayer.Windows

''' <summary>
''' Read IDIS function Control value
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdReadIDISFunctionControl
    Inherits GuiCmdKeyValueReadWriteBase

    ''' <summary>
    ''' Initialize this object with the corresponding parameters
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Naming the tracer after the runtime type makes trace output show the concrete command
        ' class, including any subclass.
        Me.Tracer.Name = Me.GetType.Name
    End Sub

    ''' <summary>
    ''' Creates the Windows Form to be displayed.
    ''' </summary>
    ''' <param name="aCmdDataSet">The data set of command data.</param>
    ''' <returns>Returns the <see cref="T:System.Windows.Forms.Form"/> which will be shown.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As Form
        ' No form is built for this command; the values it reads are reported only through the
        ' command message built in SetOutString.
        Return Nothing
    End Function

    ''' <summary>
    ''' Set data from data set to dialog. 
    ''' </summary>
    ''' <param name="aDlg"></param>
    ''' <param name="CmdDataSet"></param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        ' The base call runs first so the key values are in place before SetOutString formats
        ' them; its result is returned unchanged, so formatting never affects success.
        Dim Result As Boolean = MyBase.SetDlgData(aDlg, CmdDataSet)
        SetOutString()
        Return Result
    End Function

    ''' <summary>
    ''' Gets the dialog data.
    ''' </summary>
    ''' <param name="dlg"></param>
    ''' <param name="CmdDataSet"></param>
    ''' <returns>Always returns true in this case.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Gets a formatted output line.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLine(ByVal aHeader As String, ByVal aHeaderWidth As Integer, ByVal aValue As String) As String
        ' Pads the label so the values line up. For example, with "2 Way Communication" (19
        ' characters) present, "Load Profile 1" (14 characters) gets 5 trailing spaces, then a
        ' space, a tab and the status text.
        Return String.Format("{0} {1}{2}", aHeader.PadRight(aHeaderWidth), vbTab, aValue)
    End Function

    ''' <summary>
    ''' Gets the width of the longest header whose key is contained in the value list.
    ''' </summary>
    ''' <param name="aHeaders"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetHeaderWidth(ByVal aHeaders As Dictionary(Of String, String)) As Integer
        ' Starting at -1 means any header found, even an empty one, sets the width; -1 is returned
        ' only when none of the keys is in KeyValueList.
        Dim Result As Integer = -1
        For Each Item As String In aHeaders.Keys
            If MyBase.KeyValueList.Contains(Item) Then
                If aHeaders(Item).Length > Result Then
                    Result = aHeaders(Item).Length
                End If
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Sets the output string of this object.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetOutString()
        ' Maps key-value keys to display labels; the same dictionary drives the width calculation
        ' and the lookups below, so a new row needs both an entry here and a matching If block.
        Dim ValueHeaders As New Dictionary(Of String, String)()
        ValueHeaders.Add("LPCAP_1", "Load Profile 1")
        ValueHeaders.Add("LPCAP_2", "Load Profile 2")
        ValueHeaders.Add("IF_LO_2W", "2 Way Communication")
        Dim HeaderWidth As Integer = GetHeaderWidth(ValueHeaders)
        Dim ResultStrBuilder As New System.Text.StringBuilder
        ' The existing command message is kept as a prefix, and the first table line follows the
        ' tab on the same line; later lines start at column zero.
        ResultStrBuilder.Append(MyBase.CommandMessage)
        ResultStrBuilder.Append(vbTab)

        ' Each flag is added only when the read returned it, always in this fixed order.
        If MyBase.ContainsValue("LPCAP_1") Then
            ResultStrBuilder.AppendLine(GetLine(ValueHeaders("LPCAP_1"), HeaderWidth, GetActivationStatus("LPCAP_1")))
        End If

        If MyBase.ContainsValue("LPCAP_2") Then
            ResultStrBuilder.AppendLine(GetLine(ValueHeaders("LPCAP_2"), HeaderWidth, GetActivationStatus("LPCAP_2")))
        End If

        If MyBase.ContainsValue("IF_LO_2W") Then
            ResultStrBuilder.AppendLine(GetLine(ValueHeaders("IF_LO_2W"), HeaderWidth, GetActivationStatus("IF_LO_2W")))
        End If

        ' Because the previous message is embedded, running this twice on the same message would
        ' repeat the whole table.
        MyBase.CommandMessage = ResultStrBuilder.ToString
    End Sub

    ''' <summary>
    ''' Turns a read value into display text; only a value equal to the text of True gives Enabled,
    ''' and any other value, including a missing one, gives Disabled.
    ''' </summary>
    Public Function GetActivationStatus(ByVal Input As String) As String
        Dim Result As String = "Disabled"
        If MyBase.GetValue(Input) = True.ToString Then
            Result = "Enabled"
        End If
        Return Result
    End Function
End Class

''' <summary>
''' Reads the meter data objects listed in an input file
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdMeterData
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Written into ModelMapping.Value for each selected profile so the export selection step can
    ''' tell which mappings to include.
    ''' </summary>
    Private Const EXPORT_MARKER As String = "Export"
    ''' <summary>
    ''' Shared with MeterDataFeature through InitFeature; its SelectableModelData table holds the
    ''' profile list filled by UpdateListOfSelectabelProfiles.
    ''' </summary>
    Private m_MeterData As New MeterDataSet
    ''' <summary>
    ''' Filled by LoadModel in InitializeMeterDataModel; the selector parameter field below is taken
    ''' from it.
    ''' </summary>
    Private m_MeterDataModel As New DeviceDescriptionDataSet
    ''' <summary>
    ''' Stays Nothing until InitializeMeterDataModel loads the model; InitSelector1ParameterField
    ''' dereferences it, so that load must come first.
    ''' </summary>
    Private m_Selector1ParameterField As DeviceDescriptionDataSet.FieldsRow = Nothing

    ''' <summary>
    ''' Keyed by each accepted input file line, with the line also as value, and handed to
    ''' BillingValuesFeatureV3 for display. A duplicate line makes Add throw, which the file loop's
    ''' Try catches.
    ''' </summary>
    Private parameter As New Dictionary(Of String, String)

    ''' <summary>
    ''' Initialize
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <param name="aCommandType"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        Me.m_CommandType = aCommandType
        Me.UseScrollView = False

        ' A fixed en-US locale keeps number and date text in the dataset the same whatever the
        ' machine culture is; the schema is serialized along with the data.
        Me.m_MeterData.DataSetName = "MeterData"
        Me.m_MeterData.Locale = New CultureInfo("en-US")
        Me.m_MeterData.SchemaSerializationMode = (System.Data.SchemaSerializationMode.IncludeSchema)
    End Sub

#Region " 110 Client Execute Command "


    ''' <summary>
    ''' Execute the command (Open in GUI)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DoExecuteRead()
        ' Opens the session without closing it, so the dialog can work on the open connection;
        ' ExecuteCommand closes it after OK or cancel.
        Me.DoExecute(ExecutionManager.SessionActions.Open, CmdHeaderMeterDataSet.BlCmdActions.None)

        ' The profile list needs CmdData.Objects and the model mappings, which exist only after a
        ' read with no error.
        If String.IsNullOrEmpty(Me.CommandErrorMessage) Then
            Me.UpdateListOfSelectabelProfiles()
        End If
    End Sub

    ''' <summary>
    ''' Execute command
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ExecuteCommand()
        ' When dialogs are kept open, children from an earlier run are closed before a new one
        ' starts.
        If Me.KeepDialog Then
            Me.CloseChildren()
        End If

        Me.DoExecuteRead()

        ' On a read error nothing else runs and no exception is raised; the error stays in
        ' CommandErrorMessage for the caller.
        If String.IsNullOrEmpty(Me.CommandErrorMessage) Then
            Dim aCmdData = Me.CmdData

            If Not aCmdData Is Nothing Then
                ' The device info must be built from the read data before InitFeature, which
                ' passes WpfDeviceInformation to the new feature.
                Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(Me.DeviceInfos.DlmsDeviceId, Me.DeviceInfos.ModelId, Me.DeviceInfos.Firmware, Me.DeviceInfos.ConfigId, Me.DeviceInfos.SoftwareConfigId, Me.DeviceInfos.TransmittingContacts, aCmdData)

                ' In this class InitFeature always returns True, so only the Nothing check on
                ' CmdData can lead to the IDS_NoDevice exception here.
                If Me.InitFeature(Me.GetCommandTitle) Then
                    Me.Feature.LoadFeatureControl()
                    Me.Feature.CheckModelRules()
                    Me.InitFeatureDialog()
                    ' Setting the WPF dialog's owner to the main client window handle keeps the
                    ' dialog above that window and tied to it.
                    Dim _
                        helper As _
                            New System.Windows.Interop.WindowInteropHelper(Me.m_FeatureDlg)
                    helper.Owner = CType(Me.MAP110Client, System.Windows.Forms.Control).Handle

                    ' This cast holds only while Feature is still the MeterDataFeature created by
                    ' InitFeature.
                    CType(Me.Feature, NORLANIA.dMAP110.WPF.MeterDataFeature).UpdateMembers()

                    ' The order matters on OK. processInputFile reads
                    ' MeterDataFeature.WorkingFolder, and DisplayObjectList then replaces Feature
                    ' with BillingValuesFeatureV3, after which the MeterDataFeature property cast
                    ' would throw.
                    If Me.ShowDialog() Then
                        Me.processInputFile()
                        Me.DisplayObjectList()
                        Me.CloseSession()
                    Else
                        ' On cancel the session is closed, the GUI-layer error flag is set and the
                        ' cancel text is appended to the message.
                        Me.CloseSession()
                        Me.HasGuiLayerError = True
                        Me.CommandMessage += vbNewLine + MessageCenter.GetMessage("IDS_CANCELLED")
                    End If
                Else
                    Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Info)
                End If
            Else
                Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Info)
            End If
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Builds a hex logical name from OBIS text in A-B:C.D.E form by splitting on '-', ':' and '.',
    ''' formatting the first five parts as two hex digits each and appending FF. For example,
    ''' "1-0:1.8.0" gives "0100010800FF". Any sixth part is ignored, and values above 255 produce
    ''' more than two digits. Fewer than five parts or a non-number throws, which is caught, traced
    ''' and returns an empty string.
    ''' </summary>
    Private Function UpdateDescription(ByVal theClassId As Integer, ByVal theObisCode As String, ByVal theAttrIndex As Integer) As String
        Try
            Dim lObisCode As String = ""

            Dim lBlDelimiter As String = "-:."

            If Not String.IsNullOrWhiteSpace(theObisCode) Then
                Dim lBlCodeComponents() As String = theObisCode.Split(lBlDelimiter.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                Dim lA As Integer = Convert.ToInt32(lBlCodeComponents(0))
                Dim lB As Integer = Convert.ToInt32(lBlCodeComponents(1))
                Dim lC As Integer = Convert.ToInt32(lBlCodeComponents(2))
                Dim lD As Integer = Convert.ToInt32(lBlCodeComponents(3))
                Dim lE As Integer = Convert.ToInt32(lBlCodeComponents(4))
                lObisCode = String.Format("{0}{1}{2}{3}{4}FF", _
                                                        lA.ToString("X2"), _
                                                        lB.ToString("X2"), _
                                                        lC.ToString("X2"), _
                                                        lD.ToString("X2"), _
                                                        lE.ToString("X2"))

                Dim lAttrDescription As String = String.Empty
                LogicalNamesUtility.GetDescription(lObisCode, theAttrIndex, 0, lAttrDescription, theClassId, "")

                Dim lDisplayObisCode As String = Nothing
                LogicalNamesUtility.GetDisplayObisCode(lObisCode, theAttrIndex, lDisplayObisCode)
            End If


            Return lObisCode
        Catch ex As Exception
            Trace.WriteLine(ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads the file at the feature's WorkingFolder path and marks attributes for reading. It
    ''' clears the previous line list and attribute selections first, so each run starts from an
    ''' empty selection.
    ''' </summary>
    Public Sub processInputFile()
        Dim filePath As String = Me.MeterDataFeature.WorkingFolder
        If (Not (parameter) Is Nothing) Then
            parameter.Clear()
        End If
        CmdData.Attributes.ResetAllSelection(False)
        Try
            For Each line As String In File.ReadLines(filePath)
                ' Keeps only lines that are not blank and are longer than 15 characters. Each line
                ' is expected as classId,obisCode,attributeIndex,objectName. For example,
                ' "3,1-0:1.8.0,2,Energy" (20 characters) selects attribute 2 of object
                ' "DD.Energy".
                If (Not (line.Trim().Equals("")) And line.Length > 15) Then
                    Dim words As String() = line.Split(","c)
                    Dim ClassId As Integer = CInt(words(0))
                    Dim ObisCode = words(1)
                    Dim attr As Integer = CInt(words(2))
                    Dim objName = words(3).ToString()
                    parameter.Add(line, line)
                    UpdateDescription(ClassId, ObisCode, attr)

                    ' Selects every attribute row whose object name is "DD." plus the file's name
                    ' and whose index matches; a line with no match selects nothing and raises no
                    ' error.
                    CmdData.Objects.Attributes.Where(Function(objRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow) objRow.ObjectName = "DD." & objName And objRow.AttributeIndex = attr).ToList().ForEach(Sub(objRow)
                                                                                                                                                                                                                    objRow.Selected = True
                                                                                                                                                                                                                End Sub)
                End If

            Next


        Catch e As Exception
            ' Any failure, such as a missing file, fewer than four fields, a non-numeric class or
            ' index, or a duplicate line, stops the loop at that line. Selections and entries from
            ' earlier lines are kept.
            MsgBox("Incorrect input file format!")
        End Try

        ' Runs even after a file error, passing whatever selection was made to the business layer
        ' with no dialog.
        Me.GUI2BL(Nothing, Me.BlCommandType)
    End Sub

    ''' <summary>
    ''' Replaces the active feature with the value display feature built from the input lines. It
    ''' loads it, runs post-execution, then places its control in the WPF host dialog with the
    ''' buttons hidden and hands that dialog over as the new child dialog.
    ''' </summary>
    Private Sub DisplayObjectList()
        Me.InitFeatureDisplayObject("Meter Values")
        Me.Feature.LoadFeatureControl()
        Me.Feature.CheckModelRules()
        Me.DoPostExecute()
        'get UI and show it
        Me.m_WpfHostDlg.WPFElementHost.Child = CType(Me.Feature, NORLANIA.dMAP110.WPF.BillingValuesFeatureV3).FeatureControl
        Me.m_WpfHostDlg.PanelButtons.Visible = False

        Me.NewChildDialog = Me.m_WpfHostDlg

    End Sub

    ''' <summary>
    ''' Dictionary.Add throws if INTERFACE_INDEX is already among the command parameters. Passing
    ''' m_MeterData gives the feature the same dataset whose SelectableModelData was filled after
    ''' the read.
    ''' </summary>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Dim lParameters As Dictionary(Of String, String) = MyBase.GetCommandParameters
        lParameters.Add("INTERFACE_INDEX", "1")
        MyBase.Feature = New MeterDataFeature(aFeatureTitle, MyBase.WpfDeviceInformation, MyBase.DeviceInfos, MyBase.MAP110Client, MyBase.GetModelReferences(Me.CmdHeader.ModelMapping), lParameters, Me.m_MeterData, MyBase.MAP110Client.MySaveAsDataPath)
        Return True
    End Function

    Protected Function InitFeatureDisplayObject(ByVal aFeatureTitle As String) As Boolean
        ' The display feature receives the dictionary filled by processInputFile, so it must be
        ' created after the file is read.
        MyBase.Feature = New BillingValuesFeatureV3(aFeatureTitle, MyBase.WpfDeviceInformation, MyBase.MAP110Client, MyBase.GetModelReferences(Me.CmdHeader.ModelMapping), parameter)
        Return True
    End Function

    Private ReadOnly Property MeterDataFeature() As MeterDataFeature
        Get
            ' CType throws InvalidCastException once Feature has been replaced by
            ' BillingValuesFeatureV3, so this is usable only before DisplayObjectList.
            Return CType(Me.Feature, MeterDataFeature)
        End Get
    End Property

    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        ' Must stay a CmdHeaderMeterDataSet because the shadowing CmdHeader property casts the
        ' base header to that type.
        Return New CmdHeaderMeterDataSet
    End Function

    ''' <summary>
    ''' Produces "description (display OBIS code)" from the object's logical name, or an empty
    ''' string when the row is Nothing.
    ''' </summary>
    Private Function GetObjectDescription(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow) As String
        Dim lResult As New StringBuilder

        If Not aObjectRow Is Nothing Then
            Dim lObjectLogicalName As String = aObjectRow.ObjectLogicalName
            lResult.Append(LogicalNamesUtility.GetDescription(lObjectLogicalName, 0, 0, Nothing, 0, Me.DeviceInfos.ModelId))
            lResult.AppendFormat(" ({0})", LogicalNamesUtility.GetDisplayObisCode(lObjectLogicalName, 0, Nothing))
        End If

        Return lResult.ToString
    End Function

    Private Function GetObjectRefString(ByVal aModelID As String) As String
        ' Prefixes the model ID with "DD." to form the object name used for lookups, for example
        ' "123" becomes "DD.123"; an empty or Nothing ID gives an empty string.
        If Not String.IsNullOrEmpty(aModelID) Then
            Return String.Format("{0}.{1}", "DD", aModelID)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the selectable profile list from the model mappings. Clearing first keeps repeated
    ''' reads from adding duplicate rows.
    ''' </summary>
    Private Sub UpdateListOfSelectabelProfiles()
        Dim lSelectableModelDataDataTable As MeterDataSet.SelectableModelDataDataTable = Me.GetSelectableModelDataDataTable()

        If Not Me.m_MeterData Is Nothing Then
            lSelectableModelDataDataTable.Clear()

            For Each lModelMappingRow As CmdDataSet.ModelMappingRow In MyBase.CmdHeader.ModelMapping
                Dim lObjectsRowInfos As String() = lModelMappingRow.ModelID.Split(CChar("."))

                ' Only single-part model IDs are used; IDs containing a dot are skipped.
                If 1 = lObjectsRowInfos.Length Then
                    Dim lObjectRef As String = Me.GetObjectRefString(lObjectsRowInfos(0))
                    Dim lObjectsRow As DeviceDescriptionDataSet.ObjectsRow = Me.CmdData.Objects.FindByObjectName(lObjectRef)

                    ' Rows are added only for class 7 objects that were found, have no row errors
                    ' and have a logical name, and each starts unselected.
                    If Not IsNothing(lObjectsRow) AndAlso Not lObjectsRow.HasErrors Then
                        Select Case lObjectsRow.ClassID
                            Case 7
                                If Not lObjectsRow.IsObjectLogicalNameNull Then
                                    lSelectableModelDataDataTable.AddSelectableModelDataRow( _
                                        lObjectsRow.ObjectLocalName, _
                                        Me.GetObjectDescription(lObjectsRow), _
                                         False)
                                End If
                        End Select
                    End If
                End If
            Next
        End If
    End Sub

    Private Function GetSelectableModelDataDataTable() As MeterDataSet.SelectableModelDataDataTable
        If Not Me.m_MeterData Is Nothing Then
            Return Me.m_MeterData.SelectableModelData
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds "&lt;command&gt;_&lt;device&gt;_yyyyMMdd_HHmmss.xml" in the client's subset folder
    ''' from local time, with each part zero-padded; two exports within the same second get the same
    ''' name.
    ''' </summary>
    Private Function GetFileName() As String
        Dim lTimeStamp As Date = Date.Now

        Dim lFileName As String = String.Format("{0}_{1}_{2:D4}{3:D2}{4:D2}_{5:D2}{6:D2}{7:D2}.xml", _
                                                 Me.CmdHeader.Command.CommandName, _
                                                 Me.CmdHeader.DeviceInfo.DeviceID, _
                                                 lTimeStamp.Year, _
                                                 lTimeStamp.Month, _
                                                 lTimeStamp.Day, _
                                                 lTimeStamp.Hour, _
                                                 lTimeStamp.Minute, _
                                                 lTimeStamp.Second)

        Return Path.Combine(Me.MAP110Client.DDSubsetInitialDirectory, lFileName)
    End Function

    ''' <summary>
    ''' Clears earlier selections, marks the mapping row of each selected profile with the export
    ''' marker, and lets SelectMeterDataAttributes pick the attributes. It then writes the XML file
    ''' and appends its path, plus any model warnings, to the command message.
    ''' </summary>
    Private Sub DoExport()
        Me.CmdData.ResetAllMeterDataSelections()

        For Each lProfileSelection As ProfileSelection In Me.MeterDataFeature.ProfileSelections
            If lProfileSelection.ProfileSelected Then
                Dim lObjectRow As DeviceDescriptionDataSet.ObjectsRow = lProfileSelection.ObjectRow
                ' Finds the mapping row by LogicalID through a DataTable filter expression and
                ' takes the first match.
                Dim lModelMappingRow As CmdDataSet.ModelMappingRow = CType( _
                    Me.CmdHeader.ModelMapping.Select(String.Format("LogicalID = '{0}'", lProfileSelection.LogicalID))(0), CmdDataSet.ModelMappingRow)
                If Not IsNothing(lModelMappingRow) Then
                    lModelMappingRow.Value = EXPORT_MARKER
                End If
            End If
        Next

        Me.CmdData.SelectMeterDataAttributes(Me.CmdHeader, CmdMeterDataExtension.MeterDataSelectionOptions.SelectAllForExport)

        Dim lFileName As String = Me.GetFileName()

        'Write XML File
        DeviceDescriptionFileUtility.WriteXmlFile(lFileName, Me.CmdData, DeviceDescriptionFileUtility.WriteModes.Normal, Me.Tracer, False, Nothing, 32, Nothing, DeviceDescriptionFileUtility.ModelFilterResolutions.Attribute, DeviceDescriptionDataSet.Subsets.Standard, False, False)
        Me.CommandMessage += vbTab + lFileName

        If Me.CmdData.HasErrors Then
            Me.CommandMessage += vbNewLine + "Device model warnings:" + vbNewLine + Me.CmdData.GetErrorReport()
        End If
    End Sub

    ''' <summary>
    ''' Deletes each child field recursively; the given parent row itself is kept.
    ''' </summary>
    Private Sub DeleteChildFields(ByVal theFieldsRow As DeviceDescriptionDataSet.FieldsRow)
        For Each lFieldsChildRow As DeviceDescriptionDataSet.FieldsRow In theFieldsRow.ChildFields
            lFieldsChildRow.DeleteRecursive()
        Next
    End Sub

    ''' <summary>
    ''' Builds a temporary subset holding one class 7 object named after the subset plus ".Profile",
    ''' and loads the device model into m_MeterDataModel from it. The temporary dataset is disposed
    ''' at the end of the Using block, so only the loaded model and the chosen field remain.
    ''' </summary>
    Private Sub InitializeMeterDataModel()
        Using l_DeviceDescriptionDataSet As New DeviceDescriptionDataSet
            Dim l_DeviceDescriptionStatus As New DeviceDescriptionStatus(l_DeviceDescriptionDataSet.DDs.AddDDsRow("ObjectList_MeterDataModel", Nothing, Nothing, Nothing, Nothing, Me.m_DeviceInfo.Calendar, Nothing))
            l_DeviceDescriptionStatus.DeviceDescriptionType = DeviceDescriptionStatus.DeviceDescriptionTypes.DDSubset

            l_DeviceDescriptionDataSet.Objects.AddObjectsRow(l_DeviceDescriptionDataSet.SingletonDD, _
                                                            l_DeviceDescriptionDataSet.SingletonDD.DDName + ".Profile", _
                                                            Nothing, _
                                                            Nothing, _
                                                            Nothing, _
                                                            Nothing, _
                                                            Nothing, _
                                                            7, 1, 0, 0, True, Nothing)

            l_DeviceDescriptionDataSet.Attributes.BeginFindByAttribute() 'For performance reason

            If DeviceDescriptionFileUtility.LoadModel(l_DeviceDescriptionDataSet.SingletonDD.DDModelID, _
                                                 Nothing, _
                                                 l_DeviceDescriptionDataSet.SingletonDD.DDFirmware, _
                                                 DeviceDescriptionDataSet.ModelTypes.DeviceModel, _
                                                 l_DeviceDescriptionDataSet.SingletonDD.DDCalendarObject, _
                                                 0, _
                                                 DeviceDescriptionFileUtility.TemplatesReloadingModes.DoNotReloadTemplates, _
                                                 Me.m_MeterDataModel, _
                                                 Me.Tracer, _
                                                 l_DeviceDescriptionDataSet, _
                                                 Nothing, Nothing, True, _
                                                 False, False) Then

                ' Takes selector parameter field 1 of attribute 2 of the model's first child
                ' object; if LoadModel returns False the field keeps its earlier value.
                Me.m_Selector1ParameterField = Me.m_MeterDataModel.Fields.GetSelectorParameterFieldAt(Me.m_MeterDataModel.SingletonDD.ChildObjects(0).FindAttributeBy(2, False, False), 1)
            End If
        End Using
    End Sub

    Private Function GetAttributeSelector() As String
        ' Nothing means no selective access, so the whole attribute is read; otherwise selector 1
        ' is used together with the date range set in InitSelector1ParameterField.
        If Me.MeterDataFeature.IsAll Then 'Billing Value Profiles -> Profile -> Buffer
            Return Nothing
        Else
            Return "1"
        End If
    End Function

    ''' <summary>
    ''' Fills the selector 1 parameter. Child field 0 is the range descriptor, 1 the start and 2 the
    ''' end value, and m_Selector1ParameterField must already be set by InitializeMeterDataModel.
    ''' </summary>
    Private Sub InitSelector1ParameterField()
        Dim lMeterDataFeature As MeterDataFeature = Me.MeterDataFeature
        Dim lRangeDescriptorField As DeviceDescriptionDataSet.FieldsRow = Me.m_Selector1ParameterField.ChildFields(0)
        Dim lFromDateField As DeviceDescriptionDataSet.FieldsRow = Me.m_Selector1ParameterField.ChildFields(1)
        Dim lToDateField As DeviceDescriptionDataSet.FieldsRow = Me.m_Selector1ParameterField.ChildFields(2)

        Me.m_Selector1ParameterField.ParentAttribute.AttributeAccessSelector = Me.GetAttributeSelector()

        'Range Descriptor
        lRangeDescriptorField.ChildFields(0).FieldValue = "8" ' (Array) Structure Descriptor
        lRangeDescriptorField.ChildFields(1).FieldValue = "0000010000FF" ' Capture Object Refs : 0-0:1.0.0.255 (Clock)
        lRangeDescriptorField.ChildFields(2).FieldValue = "2"  ' Attribute Index
        lRangeDescriptorField.ChildFields(3).FieldValue = "0"  ' Data Index

        'From Value
        If CosemTypes.CosemDataTypes.OctetString <> lFromDateField.FieldTypeValue Then
            ' The start and end values are written only while the field type is not yet
            ' OctetString, so once converted, later calls leave the earlier dates in place.
            lFromDateField.FieldTypeValue = CosemTypes.CosemDataTypes.OctetString
            lFromDateField.FieldValue = Me.MeterDataFeature.FromDateUTC
        End If

        'To Value
        If CosemTypes.CosemDataTypes.OctetString <> lToDateField.FieldTypeValue Then
            lToDateField.FieldTypeValue = CosemTypes.CosemDataTypes.OctetString
            lToDateField.FieldValue = Me.MeterDataFeature.ToDateUTC
        End If
    End Sub

    ''' <summary>
    ''' Does the same marking as the loop body in DoExport, for a single profile selection.
    ''' </summary>
    Private Sub MarkForExport(ByVal aProfileSelection As ProfileSelection)
        Dim lObjectRow As DeviceDescriptionDataSet.ObjectsRow = aProfileSelection.ObjectRow
        Dim lModelMappingRow As CmdDataSet.ModelMappingRow = CType( _
            Me.CmdHeader.ModelMapping.Select(String.Format("LogicalID = '{0}'", aProfileSelection.LogicalID))(0), CmdDataSet.ModelMappingRow)
        If Not IsNothing(lModelMappingRow) Then
            lModelMappingRow.Value = EXPORT_MARKER
        End If
    End Sub


    Private Function GetAttributeRow(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow, _
        ByVal aAttributeIndex As Integer) As DeviceDescriptionDataSet.AttributesRow
        ' Returns Nothing for a Nothing row, so the attribute helpers below accept missing
        ' objects.
        If Not IsNothing(aObjectRow) Then
            Return aObjectRow.FindAttributeBy(aAttributeIndex, False, False)
        Else
            Return Nothing
        End If
    End Function

    Private Function GetBufferAttributeRow(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow) As DeviceDescriptionDataSet.AttributesRow
        Return Me.GetAttributeRow(aObjectRow, 2)
    End Function

    Private Function GetCaptureObjectsAttributeRow(ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow) As DeviceDescriptionDataSet.AttributesRow
        Return Me.GetAttributeRow(aObjectRow, 3)
    End Function

    Private Shadows ReadOnly Property CmdHeader() As CmdHeaderMeterDataSet
        Get
            ' Gives typed access to the header created by CreateCmdHeader.
            Return CType(MyBase.CmdHeader, CmdHeaderMeterDataSet)
        End Get
    End Property

    Private Shadows ReadOnly Property CmdData() As DeviceDescriptionDataSet
        Get
            ' Gives typed access to the command data, which here is always handled as a device
            ' description dataset.
            Return CType(MyBase.CmdData, DeviceDescriptionDataSet)
        End Get
    End Property

    Private Overloads Sub DoExecute(ByVal aSessionAction As ExecutionManager.SessionActions, _
        ByVal aBlCmdAction As CmdHeaderMeterDataSet.BlCmdActions)
        ' The business-layer action is stored on the header before the base call, so the read uses
        ' it; the command data type is always DeviceDescription.
        Me.CmdHeader.BlCmdAction = aBlCmdAction
        MyBase.DoExecute(aSessionAction, CmdDataSet.CmdTypes.DeviceDescription)
    End Sub

End Class

''' <summary>
''' Special Functions
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdSpecialFunctions
    Inherits GuiCmdKeyValueReadWriteBase

    ''' <summary>
    ''' Initialize this object with the corresponding parameters
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <param name="aCommandName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        ' The passed command type is ignored, and this command is always created as a write
        ' command.
        MyBase.New(aMainFrame, aCommandName, CommandTypes.WriteCmd)
        Me.Tracer.Name = Me.GetType.Name
    End Sub

    ''' <summary>
    ''' Executes this object. 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ExecuteCommand()
        ' Opens and closes the session within one call, sending key-value command data.
        MyBase.DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.KeyValue)
    End Sub

    ''' <summary>
    ''' Creates the dialog form.
    ''' </summary>
    ''' <param name="CmdDataSet"></param>
    ''' <returns>always returns null in this case.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As Form
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the result data to the data set of command.
    ''' </summary>
    ''' <param name="dlg">The dialog form which has handled the job.</param>
    ''' <param name="CmdDataSet">The data set of command.</param>
    ''' <returns>Always return false in this case.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        ' Returning False reports that the dialog supplied no data.
        Return False
    End Function

End Class

''' <summary>
''' Shows the stored billing values profile feature, choosing how it is created from the device
''' model ID.
''' </summary>
Public Class GuiCmdBillingDataProfile
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        MyBase.m_CommandType = aCommandType

        'Set the property value to true if no exception shall be raized
        MyBase.ThrowGUIException = False

        'Allow resize of the dialog
        MyBase.UseScrollView = False
    End Sub

    ''' <summary>
    ''' Model IDs of at least seven characters starting with "E36" use the dedicated creation path;
    ''' all others use InitFeatureBase, both with the same feature class name. For read commands the
    ''' feature is read-only, and True is returned even when no feature was created.
    ''' </summary>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Me.GetParameters(Me.CmdHeader.Parameters)
        Dim lModelId As String = Me.DeviceModelID
        Dim lFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = Nothing

        If Not String.IsNullOrEmpty(lModelId) AndAlso 7 <= lModelId.Length AndAlso lModelId.StartsWith("E36") Then
            '200108-2 Common dMap Client software WPF Migration
            'Add multi FW version Feature
            lFeature = Me.InitBillingDataProfilePicasso(aFeatureTitle, "StoredBillingValuesProfileFeature")
        Else
            '200108-2 Common dMap Client software WPF Migration
            'Add multi FW version Feature
            lFeature = Me.InitFeatureBase(aFeatureTitle, "StoredBillingValuesProfileFeature")
        End If

        If Not IsNothing(lFeature) AndAlso CommandTypes.ReadCmd = Me.CommandType Then
            lFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.ReadOnly
        End If

        MyBase.Feature = lFeature
        Return True
    End Function

    ''' <summary>
    ''' Looks up the feature type for the model and creates it with five constructor arguments in a
    ''' fixed order; the type's constructor must match that order. On failure the error is traced
    ''' and Nothing is returned.
    ''' </summary>
    Private Function InitBillingDataProfilePicasso(ByVal aFeatureTitle As String, ByVal aFeatureClassName As String) As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
        Dim lFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = Nothing
        'dMAPNO-8 Performance enhancement: clear the device assembly list
        Me.m_DeviceInfo.SpecificDeviceAssemblyList.Clear()

        Dim lFeatureClassType As System.Type = Me.LookUpFeatureType(Me.DeviceInfos.ModelId, aFeatureClassName)

        If Not IsNothing(lFeatureClassType) Then
            Try
                lFeature = TryCast(Activator.CreateInstance(lFeatureClassType, New Object() {aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters}), NORLANIA.dMAP.Client.WPF.DeviceDocFeature)
            Catch ex As Exception
                Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})", lFeatureClassType.ToString, Me.DeviceInfos.ModelId))
                Trace.WriteLine("ExceptionInfo: " & ex.Message)
            End Try
        End If

        Return lFeature
    End Function

End Class

''' <summary>
''' Shows an access role feature whose version depends on the device flags.
''' </summary>
Public Class GuiCmdClientSecuritySettings
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        MyBase.m_CommandType = aCommandType

        'Set the property value to true if no exception shall be raized
        MyBase.ThrowGUIException = False

        'Allow resize of the dialog
        MyBase.UseScrollView = False
    End Sub

    ''' <summary>
    ''' Devices with either of the two flags checked get the V2 feature, and all others get V1; read
    ''' commands make it read-only.
    ''' </summary>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Dim lFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = Nothing

        'E0261-7  Implementation of variant on existing Role Based Access Security for new Belgium 
        Me.GetParameters(Me.CmdHeader.Parameters)

        'If the device supports [Client IDs] and [Role], init with V2 Feature
        'Else init with V1 Feature
        If (Me.m_DeviceInfo.IsLanterel OrElse Me.m_DeviceInfo.IsOBTENEX) Then
            lFeature = Me.InitFeatureBase(aFeatureTitle, "DefinitionAccessRoleFeatureV2")
        Else
            lFeature = Me.InitFeatureBase(aFeatureTitle, "DefinitionAccessRoleFeatureV1")
        End If
        'E0261-7

        If Not IsNothing(lFeature) AndAlso CommandTypes.ReadCmd = Me.CommandType Then
            lFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.ReadOnly
        End If
        Me.Feature = lFeature
        Return True
    End Function

End Class

''' <summary>
''' Shows the grid network type feature, passing the command type along as a parameter.
''' </summary>
Public Class GuiCmdGridNetwokType
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
        ' Dictionary.Add throws if GetParameters already returned a CommandType key.
        Me.m_CommandParameters.Add("CommandType", aCommandType.ToString)
    End Sub

    ''' <summary>
    ''' Init Feature
    ''' </summary>
    ''' <returns>True, if the feature was initiated.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean

        ' Reassigns m_CommandParameters from the header parameters each time the feature is set
        ' up.
        Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)

        Dim aFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
        ' Using the feature type's own name keeps the class name lookup correct if the type is
        ' renamed.
        aFeature = Me.InitFeatureBase(AFeatureTitle, GetType(NORLANIA.dMAP110.WPF.GridNetworkTypeFeature).Name)

        If Not IsNothing(aFeature) AndAlso CommandTypes.ReadCmd = Me.CommandType Then
            aFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.ReadOnly
        End If

        Me.Feature = aFeature

        Return True

    End Function

End Class
