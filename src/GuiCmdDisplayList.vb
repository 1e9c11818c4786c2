' Provides three command handlers for the client's command framework. GuiCmdDisconnectorState and
' GuiCmdDisplayList each build a WPF feature in InitFeature from the device information, the
' client and their command header's model references, and the framework's read and write hooks
' then act on that feature. GuiCmdDisconnectorState turns its feature's log text into the command
' message, while GuiCmdDisplayList enriches the header's object rows before handing them to a
' data-grid feature. GuiCmdDisplayList can also be filled from a file, rebuilding the device
' description, header and feature in that order before hosting the feature control in a new
' dialog. GuiCmdDeviceDescription reads the device description and shows it in an explorer form,
' re-reading in a loop until the form is cancelled.
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows.DeviceModel
Imports NORLANIA.General.Client.GUILayer
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Common.WPF
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP.WPF.CS
Imports NORLANIA.MAP.Server
Imports NORLANIA.dMAP.GenericDoc.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports System.Collections.ObjectModel

Public Class GuiCmdDisconnectorState
  Inherits GuiCmdWpfFeatureDialogBaseClass

  ''' <summary>
  ''' Keeps the command type locally as well as passing it to the base, and turns off the scroll
  ''' view for the feature dialog.
  ''' </summary>
  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    ' Four listed model IDs get the V1 feature and every other model gets
    ' DisconnectorStateFeature. Both take the same arguments, and the method reports success
    ' either way.
    If DeviceInfos.ModelId.Equals("E360G04") OrElse DeviceInfos.ModelId.Equals("E360G54") _
        OrElse DeviceInfos.ModelId.Equals("E360H02") OrElse DeviceInfos.ModelId.Equals("E360H52") Then
      Feature = New DisconnectorStateFeatureV1(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
    Else
      Feature = New DisconnectorStateFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
    End If
    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    ' The command message is replaced by the log text only when the base read handling left no
    ' GUI-layer error, so an error message set there is kept.
    If Not HasGuiLayerError Then
      CommandMessage = CommandLogText
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    ' After a write the feature is set to Disabled whether or not the write failed, before the
    ' message is chosen.
    Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Disabled
    If Not HasGuiLayerError Then
      CommandMessage = CommandLogText
    End If
  End Sub

  ''' <summary>
  ''' Formatierter Text, um zu diesem Kommando auszugeben
  ''' </summary>
  Protected Overrides ReadOnly Property CommandLogText() As String
    Get
      ' The log line is the command text padded to 20 characters, then a space, a tab and the
      ' feature's own text for a write or a read. For example, "Read" becomes "Read" followed by
      ' 16 padding spaces, one more space and a tab.
      Dim feat As DisconnectorStateFeature = CType(Feature, DisconnectorStateFeature)
      Dim isWrite As Boolean = (CmdDataSet.CmdTypes.Write = BlCommandType)
      Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, feat.GetCommandLogText(isWrite))
    End Get
  End Property
End Class

Public Class GuiCmdDisplayList
  Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    UseScrollView = False
  End Sub

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    ' Sizing is switched to Manual so the fixed 880 by 600 start size applies instead of sizing to
    ' content, and the user can shrink the dialog only to 450 by 370.
    m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.Manual
    m_FeatureDlg.MinHeight = 370
    m_FeatureDlg.Height = 600
    m_FeatureDlg.Width = 880
    m_FeatureDlg.MinWidth = 450
  End Sub

  ''' <summary>
  ''' Set in InitFeature from the command parameter of the same name.
  ''' </summary>
  Private m_SupportObjectDisplayDuration As Boolean = False
  ''' <summary>
  ''' Chooses between the fixed default references and those taken from the header's model mapping.
  ''' </summary>
  Private m_UseDefaultModelReferences As Boolean = False
  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
    ' The object rows must be rewritten before GetAllObjectsList copies them into the feature
    ' below.
    UpdateAllObjectsTable()

    CmdHeader.Parameters.FindByLabel("SupportObjectDisplayDuration")
    ' The flag is true only when the parameter column exists and its value equals "true" ignoring
    ' case, so "TRUE" also enables it. A missing column gives False.
    If CmdHeader.Parameters.Columns.Contains("SupportObjectDisplayDuration") Then
      m_SupportObjectDisplayDuration = (String.Compare(CmdHeader.Parameters.FindByLabel("SupportObjectDisplayDuration").StringValue, "true", True) = 0)
    Else
      m_SupportObjectDisplayDuration = False
    End If

    ' Achtung: Aktuell kann der Display-Duration im Editor noch niche eingestellt werden; daher wird SupportsDisplayDuration hier noch nicht berücksichtigt!!
    If m_UseDefaultModelReferences Then
      GetDefaultModelReferences()
    Else
      GetModelReferences(CmdHeader.ModelMapping)
    End If

    ' GetModelReferences resolves to the override in this class, so the feature receives the
    ' mapping plus the DISPLAY_LIST_OBJECT entry.
    Dim aFeature As New IECDisplayListDataGridFeature(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetParameters(CmdHeader.Parameters), GetAllObjectsList(), False)
    ' The feature's file dialog starts in the client's remembered directory, and PrepareWrite
    ' copies any change back.
    aFeature.FileDlgInitialDirectory = MAP110Client.DDSubsetInitialDirectory

    Feature = aFeature
    Return True
  End Function

  Protected Overrides Sub PrepareWrite()
    MyBase.PrepareWrite()
    If Feature IsNot Nothing Then
      Dim previousDir As String = CType(Feature, IECDisplayListDataGridFeature).FileDlgInitialDirectory
      ' The client is updated only when the feature's directory differs from the stored one, so
      ' the last directory used in the file dialog is kept for the next command.
      If MAP110Client.DDSubsetInitialDirectory <> previousDir Then
        ' zuletzt verwendetes Verzeichnis für DDSUBSET im DeviceCfg merken
        MAP110Client.DDSubsetInitialDirectory = previousDir
      End If
    End If
  End Sub

  ''' <summary>
  ''' Supplies the display-list dataset so that the cast in CmdHeader below matches the header the
  ''' base class creates.
  ''' </summary>
  Protected Overrides Function CreateCmdHeader() As NORLANIA.dMAP110.Common.CmdDataSet
    Return New CmdHeaderDisplayListDataSet()
  End Function

  ''' <summary>
  ''' Shadows the base accessor to return the typed header, which gives access to the AllObjects
  ''' rows of the display-list dataset.
  ''' </summary>
  Protected Shadows Function CmdHeader() As CmdHeaderDisplayListDataSet
    Return CType(MyBase.CmdHeader, CmdHeaderDisplayListDataSet)
  End Function

  Private Function GetAllObjectsList() As ObservableCollection(Of IECMeterObjectReference)
    Dim aCol As New ObservableCollection(Of IECMeterObjectReference)()
    ' Each row becomes a reference whose first argument is its zero-based position in AllObjects,
    ' so the table order is kept.
    Dim row As Integer = 0
    For Each aRow As CmdDisplayListDataSet.AllObjectsRow In CmdHeader.AllObjects
      aCol.Add(New IECMeterObjectReference(row, CInt(aRow.VirtualName), aRow.IDString, aRow.Description, aRow.DisplayDuration, aRow.LogicalName, False))
      row += 1
    Next
    Return aCol
  End Function

  Private Sub UpdateAllObjectsTable()
    ' Liste um Beschreibungstext und Objektadresse in OBIS-Schreibweise erweitern
    Dim objectListKey As String = String.Empty
    ' The key picks the text list. Model IDs starting with "K" use "K", those starting with "M1"
    ' or "M40" use "M1", and any other model passes an empty key.
    If WpfDeviceInformation.ModelId.StartsWith("K") Then
      objectListKey = "K"
    ElseIf WpfDeviceInformation.ModelId.StartsWith("M1") OrElse WpfDeviceInformation.ModelId.StartsWith("M40") Then
      objectListKey = "M1"
    End If

    For Each aRow As CmdDisplayListDataSet.AllObjectsRow In CmdHeader.AllObjects
      Dim strAddressOfObject As String = String.Empty
      Dim strObisDescription As String = String.Empty
      ' The lookup returns the description and the address through the two ByRef strings, which
      ' stay empty when nothing is found.
      CommandAndTreeTextManager.GetDisplayListItemInfos(objectListKey, aRow.LogicalName, strObisDescription, strAddressOfObject)

      ' For a row whose ID string is twelve zeros, the virtual name is appended, so virtual name 5
      ' adds " - Virtual Name: 5". This also makes the description non-empty, so such a row keeps
      ' its ID instead of getting "?" even when the lookup found nothing.
      If "000000000000" = aRow.IDString Then
        strObisDescription &= " - Virtual Name: " & aRow.VirtualName
      End If

      If Not String.IsNullOrEmpty(strAddressOfObject) Then
        aRow.IDString = strAddressOfObject
      End If

      If Not String.IsNullOrEmpty(strObisDescription) Then
        aRow.Description = strObisDescription
      Else
        ' Without a description the row shows its logical name in angle brackets and "?" as its
        ' ID.
        aRow.Description = String.Format("<{0}>", aRow.LogicalName)
        aRow.IDString = "?"
      End If
      Tracer.Trace(String.Format("{0}     {1}     {2}", aRow.LogicalName, aRow.IDString, strObisDescription), TracingDataSet.VerboseLevels.Verbose)
    Next
  End Sub

  Protected Overrides Function GetModelReferences(ByVal aModelTable As CmdDataSet.ModelMappingDataTable, Optional ByVal anAccessRight As String = Nothing) _
                              As System.Collections.Generic.Dictionary(Of String, System.Data.DataRow)
    Dim result As Dictionary(Of String, System.Data.DataRow) = MyBase.GetModelReferences(aModelTable, anAccessRight)

    ' Damit die Virtual Names als Tag selektiert werden
    ' Es gibt aber auch keine weitere Freigabe-Parameter Unterscheidung, es wird alles freigegeben
    ' sermit der Patch nicht aktiviert wird ist einfach Pflicht dass alle Freigabe-Pararameter
    ' in aModelTable vorhanden sind
    Dim virtualNameRow As DeviceDescriptionDataSet.FieldsRow = CType(result.Item("VirtualNameList"), DeviceDescriptionDataSet.FieldsRow)
    ' The entry is the object that owns the attribute of the VirtualNameList field. Item throws if
    ' the mapping has no VirtualNameList key, and Add throws if the base result already holds
    ' DISPLAY_LIST_OBJECT.
    result.Add("DISPLAY_LIST_OBJECT", virtualNameRow.ParentAttribute.ParentObject)

    Return result
  End Function

  Private Function GetDefaultModelReferences() As Dictionary(Of String, DataRow)
    Dim result As Dictionary(Of String, DataRow)

    Dim modelReferences As New Dictionary(Of String, String)
    ' Resolves the same two keys as the mapping path, but from fixed references, through the
    ' device description.
    modelReferences.Add("DISPLAY_LIST_OBJECT", "00000_0000F00EFFFF")
    modelReferences.Add("VirtualNameList", "00000_0000F00EFFFF.1.0")

    result = WpfDeviceInformation.DeviceDescription.GetReferences(modelReferences)

    Return result
  End Function

  ''' <summary>
  ''' Load data from file into the display list editor
  ''' </summary>
  ''' <returns>False if data could not be loaded</returns>
  ''' <remarks>
  ''' When data are loaded, cmd data can only be written to file, not executed against the device.
  ''' </remarks>
  Public Overrides Function LoadChildDialogData(aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
    Dim ok As Boolean = False
    ' Defaults are set first, so every early False return reports an invalid-file message under
    ' the file-open title.
    aErrorPrompt = My.Resources.MAPMessages.IDS_INVALID_FILE_DATA
    aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
    If aCommandDataLoader Is Nothing Then
      Return ok
    End If
    ' Loader error texts replace the defaults but do not stop loading, so they are reported only
    ' if a later step fails.
    If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
      aErrorPrompt = aCommandDataLoader.ErrorText
      If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
        aErrorTitle = aCommandDataLoader.ErrorTitle
      Else
        aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
      End If
    End If

    If aCommandDataLoader.ModelDataSet Is Nothing Then
      Return ok
    End If

    ' Create device description
    Dim aDeviceDescription As DeviceDescriptionDataSet = MAP110Client.ActiveDocument.DeviceDescription
    ' Opens the file's model into the active document's device description, which must be in place
    ' before the header is converted from it.
    If Not DeviceDescriptionDocument.OpenOnModel(aCommandDataLoader.FileName,
      aDeviceDescription, Tracer, 0, Nothing, Nothing, True) Then
      Return ok
    End If

    CmdData = aDeviceDescription
    DeviceInfos = New MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)
    WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, aDeviceDescription)

    ' Init cmd based on device description
    If Not MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, True) Then
      Return ok
    End If

    ' The host is created before the feature so that it can be disposed at the end when no dialog
    ' is handed over.
    Dim newDialog As New WPFHost(False)
    WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, aDeviceDescription)
    ' InitFeature reads WpfDeviceInformation and the converted header, so both must be set before
    ' this call.
    InitFeature(GetCommandTitle())

    ' mit Werten aus der Datei initialisieren
    Feature.LoadFeatureControl()

    ' The feature control exists only after LoadFeatureControl, so it is placed in the host's
    ' element host afterwards.
    CType(newDialog.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = Feature.FeatureControl

    ' Der Button Übertragen wird in den anderen Editoren durch den Code des Basisdialogs eingeblendet.
    ' Dieser Code wird aktuell nicht benötigt.
    Select Case CommandType
      ' Only a read command hands the dialog over as the child dialog, hides its button panel and
      ' clears the error texts. An execute command leaves ok False.
      Case CommandTypes.ReadCmd
        newDialog.PanelButtons.Visible = False
        NewChildDialog = newDialog
        ok = True
        aErrorPrompt = String.Empty
        aErrorTitle = String.Empty

      Case CommandTypes.ExecuteCmd
        ' noch nichts tun

    End Select

    ' Any dialog that was not handed over is disposed here.
    If Not ok Then
      newDialog.Dispose()
    End If

    Return ok
  End Function

End Class

Public Class GuiCmdDeviceDescription
  Inherits GuiCmdBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

  Protected Overrides Sub ExecuteCommand()
    Dim view As DeviceDescriptionExplorerForm = Nothing
    Dim result As DialogResult = DialogResult.None

    view = New DeviceDescriptionExplorerForm()
    view.ShowInTaskbar = False
    view.MinimizeBox = False

    ' Read opens the form read-only without transmission commands and runs with StayClosed, while
    ' execute makes it editable with transmission commands and runs with OpenAndClose. Any other
    ' type sets a message, disposes the form and returns without showing it.
    Select Case Me.CommandType
      Case CommandTypes.ReadCmd
        view.DataReadOnly = True
        view.TransmissionCommandsAllowed = False
        DoExecute(ExecutionManager.SessionActions.StayClosed, CmdDataSet.CmdTypes.ReadDeviceDescription)

      Case CommandTypes.ExecuteCmd
        view.DataReadOnly = False
        view.TransmissionCommandsAllowed = True
        DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.ReadDeviceDescription)

      Case Else
        CommandMessage =
          "There is no implementation for the command " & CommandName _
          & " of type " & CommandType.ToString() & "!"
        view.Dispose()
        Return
    End Select

    ' The form is shown only when the first read left no error message.
    If CommandErrorMessage.Length = 0 Then
      Do
        Using wc = New General.Client.GUILayer.Windows.ActiveFormWaitCursor(Nothing)
          ' The data source is set before each showing and cleared after it, under a wait cursor,
          ' so each pass shows the current CmdData.
          view.DataSource = CmdData
        End Using

        result = view.ShowDialog(MAP110Client)
        Using wc = New General.Client.GUILayer.Windows.ActiveFormWaitCursor(Nothing)
          view.DataSource = Nothing
          ' Retry means the form asked for another read. Its DialogCommand picks the variant, each
          ' run with OpenAndClose, and the loop then shows the form again.
          If result = DialogResult.Retry Then
            Select Case view.DialogCommand
              Case DeviceDescriptionExplorerForm.DialogCommands.Sl2Sign
                Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.ReadSL2SignDeviceDescription)

              Case DeviceDescriptionExplorerForm.DialogCommands.NoSecret
                Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.ReadNoSecretDeviceDescription)

              Case DeviceDescriptionExplorerForm.DialogCommands.NoSecretSl2Sign
                Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.ReadNoSecretSl2SignDeviceDescription)
            End Select
          End If
        End Using

        'an der Dialog-Property kann man nicht erkennen, ob zwischenzeitlich
        'der Ende-Button geklickt wurde
      Loop While result <> DialogResult.Cancel
    End If
    ' Reached after the loop ends with Cancel or when the first read failed, and in both cases the
    ' form is disposed.
    view.Dispose()
  End Sub
End Class
