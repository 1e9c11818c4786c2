' Loads a time-of-use model from a file into a feature dialog, and picks the feature variant for
' the command. LoadChildDialogData takes the model from the data loader. When only the
' configuration subset was loaded, it completes the model from the device description. It stores
' the model as command data and device information, then builds a WPFHost whose element host shows
' the feature control. GetTouFeature serves both that path and InitFeature. It uses
' GetModelReferences, which adds the parent objects of the calendar and special-day fields to the
' base references. The typed CmdHeader property relies on CreateCmdHeader having produced the
' matching header type.
#Region "Imports"

Imports NORLANIA.dMAP110.Common

#End Region 'Imports

Public Class GuiCmdTimeOfUseModel
  Inherits GuiCmdWpfFeatureBaseClass

#Region "Member Variables"

  ''' <summary>
  ''' Extra dictionary keys that GetModelReferences adds next to the base references; they point at
  ''' object rows, not field rows.
  ''' </summary>
  Private Const MODELID_LABEL_ACTIVITY_CALENDAR As String = "ACTIVITY_CALENDAR"
  Private Const MODELID_LABEL_SPECIAL_DAYS As String = "SPECIAL_DAYS"

  ''' <summary>
  ''' Replaced with a new host on each LoadChildDialogData call that gets past the null-model check,
  ''' whatever the command type.
  ''' </summary>
  Private m_MyDlg As WPFHost = Nothing

#End Region 'Member Variables

#Region "Properties"

  ''' <summary>
  ''' Shadows the base header with a cast to the time-of-use header type; the cast holds because
  ''' CreateCmdHeader creates that type, and it would throw for any other header assigned through
  ''' the base.
  ''' </summary>
  Protected Shadows Property CmdHeader() As CmdHeaderTimeOfUseModelDataSet
    Get
      Return CType(MyBase.CmdHeader, CmdHeaderTimeOfUseModelDataSet)
    End Get
    Set(value As CmdHeaderTimeOfUseModelDataSet)
      MyBase.CmdHeader = value
    End Set
  End Property

  Private ReadOnly Property MyDlg() As WPFHost
    Get
      Return m_MyDlg
    End Get
  End Property

#End Region 'Properties

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_MyDlg = Nothing
    ' Set after the base constructor so it wins over any default set there.
    HasOwnToolbar = True
  End Sub

#End Region 'Constructor

#Region "Methods/Functions"

#Region "Public"

  ''' <summary>
  ''' Error prompt and title get file-open defaults first, so every early False return carries a
  ''' message; only the read-command branch clears them and returns True, so any other command type
  ''' ends with False and the default messages even after the dialog is built.
  ''' </summary>
  Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
    Dim lResult As Boolean = False
    aErrorPrompt = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_INVALID_FILE_DATA
    aErrorTitle = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_FILEOPEN_ERROR

    If aCommandDataLoader Is Nothing Then
      Return False
    End If

    ' A loader error replaces the default prompt, and the title too if the loader has one, but
    ' loading still goes on, and a later success clears both again.
    If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
      aErrorPrompt = aCommandDataLoader.ErrorText
      If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
        aErrorTitle = aCommandDataLoader.ErrorTitle
      Else
        aErrorTitle = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
      End If
    End If

    Dim lLoadedModelDataSet As MAP.Common.DeviceDescriptionDataSet = aCommandDataLoader.ModelDataSet

    ' Without a model the defaults or loader texts stay set and False is returned.
    If lLoadedModelDataSet Is Nothing Then
      'kein Model geladen bzw. Datei kein XML
      Return lResult
    End If

    With lLoadedModelDataSet
      ' evtl. werden nur Teile des Modells (mconf_configuration) geladen
      Dim lModel As MAP.Common.DeviceDescriptionDataSet = Nothing
      ' A configuration-only subset is not a full model, so the device model is loaded from its
      ' description files first and the loaded subset is merged in as MCONF data, handled as
      ' device data.
      If aCommandDataLoader.Subset = MAP.Common.DeviceDescriptionDataSet.Subsets.ConfigurationOnly Then
        lModel = New MAP.Common.DeviceDescriptionDataSet
        MAP.Server.DeviceDescriptionFileUtility.LoadModel(aCommandDataLoader.DeviceModelID, aCommandDataLoader.DeviceID, Nothing, MAP.Common.DeviceDescriptionDataSet.ModelTypes.Device, aCommandDataLoader.CalendarObject, Nothing, MAP.Server.DeviceDescriptionFileUtility.TemplatesReloadingModes.MCONF_FROM_FILE_DESC_FROM_MUC, lModel, Tracer, Nothing, Nothing, Nothing, True)

        ' jetzt noch das geladene Subset in das Model eintragen
        lModel.MergeUnchangedDataSets(lLoadedModelDataSet, MAP.Common.DeviceDescriptionDataSet.SourceDataSetTypes.MCONF, True, MAP.Common.DeviceDescriptionDataSet.ModelValidationActions.HandleAsDeviceData)
        ' Commits the merged rows so the combined model starts with no pending changes.
        lModel.AcceptChanges()
      Else
        lModel = lLoadedModelDataSet
      End If

      CmdData = lModel
      DeviceInfos = New MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID)

      ' A file load only yields the device id, the model id and the model, so the other device
      ' details are passed as Nothing.
      WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID,
                                                                      aCommandDataLoader.DeviceModelID,
                                                                      Nothing,
                                                                      Nothing,
                                                                      Nothing,
                                                                      Nothing,
                                                                      lModel)

      ' Setzen der MaxValues für Parameterbits für das Senden des Befehls
      MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, True)

      m_MyDlg = New WPFHost(False)

      MyDlg.Text = My.Resources.Resources.TOU_TITLE

      Feature = GetTouFeature()

      ' LoadFeatureControl is called before FeatureControl is read and handed to the element host
      ' on the next line.
      Feature.LoadFeatureControl()
      MyDlg.WPFElementHost.Child = Feature.FeatureControl

      Select Case CommandType
        Case GuiCmdBase.CommandTypes.ReadCmd
          MyDlg.PanelButtons.Visible = False ' GUI2BL soll nur beim Klick auf eine Option ausgeführt werden

          ' Handing the dialog over as the new child and clearing both error texts is what marks
          ' the load as successful.
          NewChildDialog = MyDlg
          aErrorPrompt = String.Empty
          aErrorTitle = String.Empty
          lResult = True
      End Select
    End With

    Return lResult
  End Function

#End Region

#Region "Protected"

  Protected Overrides Function CreateCmdHeader() As CmdDataSet
    Return New CmdHeaderTimeOfUseModelDataSet
  End Function

  ''' <summary>
  ''' The title argument is ignored, because GetTouFeature always uses the resource title; True is
  ''' returned because an unknown version throws instead.
  ''' </summary>
  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
    Feature = GetTouFeature()

    Return True
  End Function

  Protected Overrides Function GetCommandTitle() As String
    Return My.Resources.Resources.TOU_TITLE
  End Function

  ''' <summary>
  ''' Extends the base references with two object rows. Example: the field row under
  ''' ACTIVE_CALENDAR_NAME leads through its parent attribute to its object, stored under
  ''' ACTIVITY_CALENDAR. A missing base key throws KeyNotFoundException, and a base dictionary
  ''' already holding either new key makes Add throw ArgumentException.
  ''' </summary>
  Protected Overrides Function GetModelReferences(ByVal aModelTable As CmdDataSet.ModelMappingDataTable, Optional anAccessRight As String = Nothing) As Dictionary(Of String, DataRow)
    Dim lKey As MAP.Common.DeviceDescriptionDataSet.ObjectsRow = Nothing
    Dim lResult = MyBase.GetModelReferences(aModelTable, anAccessRight)

    lKey = CType(lResult("ACTIVE_CALENDAR_NAME"), MAP.Common.DeviceDescriptionDataSet.FieldsRow).ParentAttribute.ParentObject
    lResult.Add(MODELID_LABEL_ACTIVITY_CALENDAR, lKey)
    lKey = CType(lResult("SPECIAL_DAY_TABLE"), MAP.Common.DeviceDescriptionDataSet.FieldsRow).ParentAttribute.ParentObject
    lResult.Add(MODELID_LABEL_SPECIAL_DAYS, lKey)

    Return lResult
  End Function

#End Region

#Region "Private"

  ''' <summary>
  ''' Header version picks the feature name passed to InitFeatureBase. Version1 gives
  ''' TOUModelFeature and Version3 gives TouModelScriptFeatureV2. Version2 gives
  ''' TOUModelScriptFeature, or TOUModelScriptFeatureV1 when LOAD_TOU_VERSION_V1 is true. Any other
  ''' version throws NotImplementedException.
  ''' </summary>
  Private Function GetTouFeature() As dMAP.Client.WPF.DeviceDocFeature

    Dim lDeviceDescrTitle = My.Resources.Resources.TOU_TITLE
    Dim lModelReferences = GetModelReferences(CmdHeader.ModelMapping)
    Dim lParameters As Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)
    Dim lLoadTouVersion1 As Boolean = False

    If lParameters.ContainsKey("LOAD_TOU_VERSION_V1") Then
      ' CBool accepts True, False or numeric text (0 is false, any other number true); other text
      ' throws InvalidCastException.
      lLoadTouVersion1 = CBool(lParameters.Item("LOAD_TOU_VERSION_V1"))
    End If

    Dim lFeature As dMAP.Client.WPF.DeviceDocFeature = Nothing

    Select Case CmdHeader.Version
      Case CmdHeaderTimeOfUseModelDataSet.TouVersionTypes.Version1
        lFeature = InitFeatureBase(lDeviceDescrTitle, "TOUModelFeature")
      Case CmdHeaderTimeOfUseModelDataSet.TouVersionTypes.Version2
        If (lLoadTouVersion1) Then
          lFeature = InitFeatureBase(lDeviceDescrTitle, "TOUModelScriptFeatureV1")
        Else
          lFeature = InitFeatureBase(lDeviceDescrTitle, "TOUModelScriptFeature")
        End If
      Case CmdHeaderTimeOfUseModelDataSet.TouVersionTypes.Version3
        lFeature = InitFeatureBase(lDeviceDescrTitle, "TouModelScriptFeatureV2")
      Case Else
        Throw New NotImplementedException("TOU version undefined.")
    End Select

    Return lFeature
  End Function

  ''' <summary>
  ''' Caps the write window height at the virtual screen height minus 15 device-independent units
  ''' before the base post-processing runs; for a virtual screen 1080 units high the limit is 1065.
  ''' </summary>
  Protected Overrides Sub DoPostExecute_WriteCommand()
    If m_CmdWindow IsNot Nothing Then
      Dim lMargin As Double = 15
      m_CmdWindow.MaxHeight = System.Windows.SystemParameters.VirtualScreenHeight - lMargin
    End If

    MyBase.DoPostExecute_WriteCommand()
  End Sub

#End Region

#End Region 'Methods/Functions

End Class
