' Drives the time-of-use dialog for the activity calendar object. The dialog is built from one of
' two sources: normally the command header's model mapping and parameters, or, right after a file
' is loaded, a fixed reference table and hard-coded defaults. LoadChildDialogData checks the
' loaded device description, sets m_LoadFromFile and then calls InitDialog and InitFeature.
' InitFeature picks its source from that flag and clears it once the IECTOUModelFeature is built.
' The feature and the client share the file dialog's initial directory: InitFeature copies it into
' the feature and PrepareWrite copies any change back. After a read or write completes, the
' feature is shown so it can be saved to XML.
Option Explicit On
Option Strict On

Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.OBIS
Imports NORLANIA.dMAP.Client.WPF
Imports System.Data
Imports NORLANIA.dMAP.Common

Public Class GuiCmdIECTimeOfUse
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Define constants, variables, enum and type"
    ''' <summary>
    ''' Logical name that the first object of a loaded device description must carry for
    ''' CheckLogicalObjectName to accept the file.
    ''' </summary>
    Const TOU_LOGICAL_NAME As String = "00000D0000FF"
    ''' <summary>
    ''' Set only by LoadChildDialogData, just before it calls InitFeature, and cleared at the end of
    ''' InitFeature, so only that one call builds from the defaults and every later call goes back
    ''' to the command header.
    ''' </summary>
    Private m_LoadFromFile As Boolean = False
#End Region

#Region "Command methods, override members"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Sub InitDialog()
        MyBase.InitDialog()
        ' A fixed dialog border keeps the user from resizing the hosted WPF window.
        m_WpfHostDlg.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    End Sub

    ''' <summary>
    ''' Always returns True. Exceptions from the reference lookups or the feature constructor
    ''' propagate to the caller; when called from LoadChildDialogData they land in its Try block.
    ''' </summary>
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        Dim aModelReferences As Dictionary(Of String, DataRow)
        Dim aParameters As Dictionary(Of String, String)
        ' File path: references are resolved against the device description that
        ' LoadChildDialogData built from the file, and the parameters are the fixed defaults.
        If m_LoadFromFile Then
            aModelReferences = GetDefaultModelReferences()
            aParameters = GetDefaultParameters()
        Else
            ' Normal path: the GetModelReferences override below adds the ACTIVITY_CALENDAR row to
            ' the mapped rows.
            aModelReferences = GetModelReferences(Me.CmdHeader.ModelMapping)
            aParameters = Me.GetParameters(Me.CmdHeader.Parameters)
        End If
        Feature = New IECTOUModelFeature(My.Resources.TOU_TITLE, WpfDeviceInformation, MAP110Client, aModelReferences, aParameters)

        ' The control is loaded first. The feature's file dialog directory is then seeded from the
        ' client, so PrepareWrite can later tell whether the user changed it.
        Feature.LoadFeatureControl()
        CType(Feature, IECTOUModelFeature).FileDlgInitialDirectory = MAP110Client.DDSubsetInitialDirectory
        ' Cleared here so that a later InitFeature, for example when the command runs again, reads
        ' the command header instead of the defaults.
        m_LoadFromFile = False
        Return True
    End Function

    Protected Overrides Sub PrepareWrite()
        MyBase.PrepareWrite()       ''setup CmdDate, prepare data from GUI write back to CmdData, identical for most classes

        ' With no feature there is no dialog directory to compare, so the write-back is skipped.
        If (Feature IsNot Nothing) Then
            ' The cast relies on InitFeature having created an IECTOUModelFeature; any other
            ' feature type would throw here.
            Dim _DialogDir As String = CType(Me.Feature, IECTOUModelFeature).FileDlgInitialDirectory
            ' Writes back only when the directories differ, so an unchanged directory leaves the
            ' client setting untouched.
            If (MAP110Client.DDSubsetInitialDirectory <> _DialogDir) Then   ''in case user changed initial directory of open dialog, write back to main form
                MAP110Client.DDSubsetInitialDirectory = _DialogDir
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expects Feature to be set, as InitFeature does; unlike PrepareWrite, there is no Nothing
    ''' check here.
    ''' </summary>
    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        ' enable save to XML
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Shown
    End Sub
    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' enable save to XML
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Shown
    End Sub

    ''get all model objects required for this command. These model objects are accessible from CmdData and also used in the customized views.
    Protected Overrides Function GetModelReferences(ByVal aModelTable As CmdDataSet.ModelMappingDataTable, Optional ByVal anAccessRight As String = Nothing) As Dictionary(Of String, DataRow)
        ' Ends up as the parent object of the ACTIVE_CALENDAR_NAME field's attribute, which is the
        ' whole calendar object row rather than a single field.
        Dim Ref As DeviceDescriptionDataSet.ObjectsRow = Nothing
        Dim rtn As Dictionary(Of String, DataRow) = MyBase.GetModelReferences(aModelTable, anAccessRight)
        ''attach other references
        Ref = CType(rtn("ACTIVE_CALENDAR_NAME"), DeviceDescriptionDataSet.FieldsRow).ParentAttribute.ParentObject
        ' Requires ACTIVE_CALENDAR_NAME in the base result, or the lookup above throws
        ' KeyNotFoundException. ACTIVITY_CALENDAR must not already be present, or Add throws
        ' ArgumentException.
        rtn.Add("ACTIVITY_CALENDAR", Ref)
        Return rtn
    End Function

    ''' <summary>
    ''' Reference table for every model id other than K53. ACTIVITY_CALENDAR names the object
    ''' itself. Each other key adds a numeric suffix to the same base, and the suffixes rise by one
    ''' per entry through the active set, then the passive set, then the last two settings. Each set
    ''' has 6 weeks and 6 seasons, matching the counts in GetDefaultParameters.
    ''' </summary>
    Private Function InitDefaultModelReferencesCollection() As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
    {"ACTIVITY_CALENDAR", "00000_00000D0000FF"},
    {"ACTIVE_ACTIVATION_DATE", "00000_00000D0000FF.1.0"},
    {"ACTIVE_CALENDAR_NAME", "00000_00000D0000FF.2.0"},
    {"ACTIVE_DAY_TABLE_1_ENTRIES", "00000_00000D0000FF.3.0"},
    {"ACTIVE_DAY_TABLE_1", "00000_00000D0000FF.4.0"},
    {"ACTIVE_DAY_TABLE_2_ENTRIES", "00000_00000D0000FF.5.0"},
    {"ACTIVE_DAY_TABLE_2", "00000_00000D0000FF.6.0"},
    {"ACTIVE_DAY_TABLE_3_ENTRIES", "00000_00000D0000FF.7.0"},
    {"ACTIVE_DAY_TABLE_3", "00000_00000D0000FF.8.0"},
    {"ACTIVE_DAY_TABLE_4_ENTRIES", "00000_00000D0000FF.9.0"},
    {"ACTIVE_DAY_TABLE_4", "00000_00000D0000FF.10.0"},
    {"ACTIVE_DAY_TABLE_5_ENTRIES", "00000_00000D0000FF.11.0"},
    {"ACTIVE_DAY_TABLE_5", "00000_00000D0000FF.12.0"},
    {"ACTIVE_DAY_TABLE_6_ENTRIES", "00000_00000D0000FF.13.0"},
    {"ACTIVE_DAY_TABLE_6", "00000_00000D0000FF.14.0"},
    {"ACTIVE_DAY_TABLE_7_ENTRIES", "00000_00000D0000FF.15.0"},
    {"ACTIVE_DAY_TABLE_7", "00000_00000D0000FF.16.0"},
    {"ACTIVE_DAY_TABLE_8_ENTRIES", "00000_00000D0000FF.17.0"},
    {"ACTIVE_DAY_TABLE_8", "00000_00000D0000FF.18.0"},
    {"ACTIVE_WEEK_1", "00000_00000D0000FF.19.0"},
    {"ACTIVE_WEEK_2", "00000_00000D0000FF.20.0"},
    {"ACTIVE_WEEK_3", "00000_00000D0000FF.21.0"},
    {"ACTIVE_WEEK_4", "00000_00000D0000FF.22.0"},
    {"ACTIVE_WEEK_5", "00000_00000D0000FF.23.0"},
    {"ACTIVE_WEEK_6", "00000_00000D0000FF.24.0"},
    {"ACTIVE_NUM_OF_SEASONS", "00000_00000D0000FF.25.0"},
    {"ACTIVE_SEASON_1", "00000_00000D0000FF.26.0"},
    {"ACTIVE_SEASON_2", "00000_00000D0000FF.27.0"},
    {"ACTIVE_SEASON_3", "00000_00000D0000FF.28.0"},
    {"ACTIVE_SEASON_4", "00000_00000D0000FF.29.0"},
    {"ACTIVE_SEASON_5", "00000_00000D0000FF.30.0"},
    {"ACTIVE_SEASON_6", "00000_00000D0000FF.31.0"},
    {"ACTIVE_NUM_OF_SPECIAL_DAYS", "00000_00000D0000FF.32.0"},
    {"ACTIVE_SPECIAL_DAY_TABLE", "00000_00000D0000FF.33.0"},
    {"PASSIVE_ACTIVATION_DATE", "00000_00000D0000FF.35.0"},
    {"PASSIVE_CALENDAR_NAME", "00000_00000D0000FF.36.0"},
    {"PASSIVE_DAY_TABLE_1_ENTRIES", "00000_00000D0000FF.37.0"},
    {"PASSIVE_DAY_TABLE_1", "00000_00000D0000FF.38.0"},
    {"PASSIVE_DAY_TABLE_2_ENTRIES", "00000_00000D0000FF.39.0"},
    {"PASSIVE_DAY_TABLE_2", "00000_00000D0000FF.40.0"},
    {"PASSIVE_DAY_TABLE_3_ENTRIES", "00000_00000D0000FF.41.0"},
    {"PASSIVE_DAY_TABLE_3", "00000_00000D0000FF.42.0"},
    {"PASSIVE_DAY_TABLE_4_ENTRIES", "00000_00000D0000FF.43.0"},
    {"PASSIVE_DAY_TABLE_4", "00000_00000D0000FF.44.0"},
    {"PASSIVE_DAY_TABLE_5_ENTRIES", "00000_00000D0000FF.45.0"},
    {"PASSIVE_DAY_TABLE_5", "00000_00000D0000FF.46.0"},
    {"PASSIVE_DAY_TABLE_6_ENTRIES", "00000_00000D0000FF.47.0"},
    {"PASSIVE_DAY_TABLE_6", "00000_00000D0000FF.48.0"},
    {"PASSIVE_DAY_TABLE_7_ENTRIES", "00000_00000D0000FF.49.0"},
    {"PASSIVE_DAY_TABLE_7", "00000_00000D0000FF.50.0"},
    {"PASSIVE_DAY_TABLE_8_ENTRIES", "00000_00000D0000FF.51.0"},
    {"PASSIVE_DAY_TABLE_8", "00000_00000D0000FF.52.0"},
    {"PASSIVE_WEEK_1", "00000_00000D0000FF.53.0"},
    {"PASSIVE_WEEK_2", "00000_00000D0000FF.54.0"},
    {"PASSIVE_WEEK_3", "00000_00000D0000FF.55.0"},
    {"PASSIVE_WEEK_4", "00000_00000D0000FF.56.0"},
    {"PASSIVE_WEEK_5", "00000_00000D0000FF.57.0"},
    {"PASSIVE_WEEK_6", "00000_00000D0000FF.58.0"},
    {"PASSIVE_NUM_OF_SEASONS", "00000_00000D0000FF.59.0"},
    {"PASSIVE_SEASON_1", "00000_00000D0000FF.60.0"},
    {"PASSIVE_SEASON_2", "00000_00000D0000FF.61.0"},
    {"PASSIVE_SEASON_3", "00000_00000D0000FF.62.0"},
    {"PASSIVE_SEASON_4", "00000_00000D0000FF.63.0"},
    {"PASSIVE_SEASON_5", "00000_00000D0000FF.64.0"},
    {"PASSIVE_SEASON_6", "00000_00000D0000FF.65.0"},
    {"PASSIVE_NUM_OF_SPECIAL_DAYS", "00000_00000D0000FF.66.0"},
    {"PASSIVE_SPECIAL_DAY_TABLE", "00000_00000D0000FF.67.0"},
    {"EMERGENCY_SETTINGS", "00000_00000D0000FF.68.0"},
    {"CHECK_DST_SEASON_ENABLE", "00000_00000D0000FF.69.0"}}
    End Function
    ''' <summary>
    ''' Same keys as InitDefaultModelReferencesCollection plus weeks and seasons 7 to 12 in each
    ''' set, so every later suffix shifts. ACTIVE_NUM_OF_SEASONS moves from .25.0 to .31.0, which is
    ''' 6 extra weeks. ACTIVE_NUM_OF_SPECIAL_DAYS moves from .32.0 to .44.0, which is 6 weeks plus 6
    ''' seasons. EMERGENCY_SETTINGS moves from .68.0 to .92.0, which is 12 extra entries in each of
    ''' the two sets.
    ''' </summary>
    Private Function InitDefaultModelReferencesCollection_K53() As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
    {"ACTIVITY_CALENDAR", "00000_00000D0000FF"},
    {"ACTIVE_ACTIVATION_DATE", "00000_00000D0000FF.1.0"},
    {"ACTIVE_CALENDAR_NAME", "00000_00000D0000FF.2.0"},
    {"ACTIVE_DAY_TABLE_1_ENTRIES", "00000_00000D0000FF.3.0"},
    {"ACTIVE_DAY_TABLE_1", "00000_00000D0000FF.4.0"},
    {"ACTIVE_DAY_TABLE_2_ENTRIES", "00000_00000D0000FF.5.0"},
    {"ACTIVE_DAY_TABLE_2", "00000_00000D0000FF.6.0"},
    {"ACTIVE_DAY_TABLE_3_ENTRIES", "00000_00000D0000FF.7.0"},
    {"ACTIVE_DAY_TABLE_3", "00000_00000D0000FF.8.0"},
    {"ACTIVE_DAY_TABLE_4_ENTRIES", "00000_00000D0000FF.9.0"},
    {"ACTIVE_DAY_TABLE_4", "00000_00000D0000FF.10.0"},
    {"ACTIVE_DAY_TABLE_5_ENTRIES", "00000_00000D0000FF.11.0"},
    {"ACTIVE_DAY_TABLE_5", "00000_00000D0000FF.12.0"},
    {"ACTIVE_DAY_TABLE_6_ENTRIES", "00000_00000D0000FF.13.0"},
    {"ACTIVE_DAY_TABLE_6", "00000_00000D0000FF.14.0"},
    {"ACTIVE_DAY_TABLE_7_ENTRIES", "00000_00000D0000FF.15.0"},
    {"ACTIVE_DAY_TABLE_7", "00000_00000D0000FF.16.0"},
    {"ACTIVE_DAY_TABLE_8_ENTRIES", "00000_00000D0000FF.17.0"},
    {"ACTIVE_DAY_TABLE_8", "00000_00000D0000FF.18.0"},
    {"ACTIVE_WEEK_1", "00000_00000D0000FF.19.0"},
    {"ACTIVE_WEEK_2", "00000_00000D0000FF.20.0"},
    {"ACTIVE_WEEK_3", "00000_00000D0000FF.21.0"},
    {"ACTIVE_WEEK_4", "00000_00000D0000FF.22.0"},
    {"ACTIVE_WEEK_5", "00000_00000D0000FF.23.0"},
    {"ACTIVE_WEEK_6", "00000_00000D0000FF.24.0"},
    {"ACTIVE_WEEK_7", "00000_00000D0000FF.25.0"},
    {"ACTIVE_WEEK_8", "00000_00000D0000FF.26.0"},
    {"ACTIVE_WEEK_9", "00000_00000D0000FF.27.0"},
    {"ACTIVE_WEEK_10", "00000_00000D0000FF.28.0"},
    {"ACTIVE_WEEK_11", "00000_00000D0000FF.29.0"},
    {"ACTIVE_WEEK_12", "00000_00000D0000FF.30.0"},
    {"ACTIVE_NUM_OF_SEASONS", "00000_00000D0000FF.31.0"},
    {"ACTIVE_SEASON_1", "00000_00000D0000FF.32.0"},
    {"ACTIVE_SEASON_2", "00000_00000D0000FF.33.0"},
    {"ACTIVE_SEASON_3", "00000_00000D0000FF.34.0"},
    {"ACTIVE_SEASON_4", "00000_00000D0000FF.35.0"},
    {"ACTIVE_SEASON_5", "00000_00000D0000FF.36.0"},
    {"ACTIVE_SEASON_6", "00000_00000D0000FF.37.0"},
    {"ACTIVE_SEASON_7", "00000_00000D0000FF.38.0"},
    {"ACTIVE_SEASON_8", "00000_00000D0000FF.39.0"},
    {"ACTIVE_SEASON_9", "00000_00000D0000FF.40.0"},
    {"ACTIVE_SEASON_10", "00000_00000D0000FF.41.0"},
    {"ACTIVE_SEASON_11", "00000_00000D0000FF.42.0"},
    {"ACTIVE_SEASON_12", "00000_00000D0000FF.43.0"},
    {"ACTIVE_NUM_OF_SPECIAL_DAYS", "00000_00000D0000FF.44.0"},
    {"ACTIVE_SPECIAL_DAY_TABLE", "00000_00000D0000FF.45.0"},
    {"PASSIVE_ACTIVATION_DATE", "00000_00000D0000FF.47.0"},
    {"PASSIVE_CALENDAR_NAME", "00000_00000D0000FF.48.0"},
    {"PASSIVE_DAY_TABLE_1_ENTRIES", "00000_00000D0000FF.49.0"},
    {"PASSIVE_DAY_TABLE_1", "00000_00000D0000FF.50.0"},
    {"PASSIVE_DAY_TABLE_2_ENTRIES", "00000_00000D0000FF.51.0"},
    {"PASSIVE_DAY_TABLE_2", "00000_00000D0000FF.52.0"},
    {"PASSIVE_DAY_TABLE_3_ENTRIES", "00000_00000D0000FF.53.0"},
    {"PASSIVE_DAY_TABLE_3", "00000_00000D0000FF.54.0"},
    {"PASSIVE_DAY_TABLE_4_ENTRIES", "00000_00000D0000FF.55.0"},
    {"PASSIVE_DAY_TABLE_4", "00000_00000D0000FF.56.0"},
    {"PASSIVE_DAY_TABLE_5_ENTRIES", "00000_00000D0000FF.57.0"},
    {"PASSIVE_DAY_TABLE_5", "00000_00000D0000FF.58.0"},
    {"PASSIVE_DAY_TABLE_6_ENTRIES", "00000_00000D0000FF.59.0"},
    {"PASSIVE_DAY_TABLE_6", "00000_00000D0000FF.60.0"},
    {"PASSIVE_DAY_TABLE_7_ENTRIES", "00000_00000D0000FF.61.0"},
    {"PASSIVE_DAY_TABLE_7", "00000_00000D0000FF.62.0"},
    {"PASSIVE_DAY_TABLE_8_ENTRIES", "00000_00000D0000FF.63.0"},
    {"PASSIVE_DAY_TABLE_8", "00000_00000D0000FF.64.0"},
    {"PASSIVE_WEEK_1", "00000_00000D0000FF.65.0"},
    {"PASSIVE_WEEK_2", "00000_00000D0000FF.66.0"},
    {"PASSIVE_WEEK_3", "00000_00000D0000FF.67.0"},
    {"PASSIVE_WEEK_4", "00000_00000D0000FF.68.0"},
    {"PASSIVE_WEEK_5", "00000_00000D0000FF.69.0"},
    {"PASSIVE_WEEK_6", "00000_00000D0000FF.70.0"},
    {"PASSIVE_WEEK_7", "00000_00000D0000FF.71.0"},
    {"PASSIVE_WEEK_8", "00000_00000D0000FF.72.0"},
    {"PASSIVE_WEEK_9", "00000_00000D0000FF.73.0"},
    {"PASSIVE_WEEK_10", "00000_00000D0000FF.74.0"},
    {"PASSIVE_WEEK_11", "00000_00000D0000FF.75.0"},
    {"PASSIVE_WEEK_12", "00000_00000D0000FF.76.0"},
    {"PASSIVE_NUM_OF_SEASONS", "00000_00000D0000FF.77.0"},
    {"PASSIVE_SEASON_1", "00000_00000D0000FF.78.0"},
    {"PASSIVE_SEASON_2", "00000_00000D0000FF.79.0"},
    {"PASSIVE_SEASON_3", "00000_00000D0000FF.80.0"},
    {"PASSIVE_SEASON_4", "00000_00000D0000FF.81.0"},
    {"PASSIVE_SEASON_5", "00000_00000D0000FF.82.0"},
    {"PASSIVE_SEASON_6", "00000_00000D0000FF.83.0"},
    {"PASSIVE_SEASON_7", "00000_00000D0000FF.84.0"},
    {"PASSIVE_SEASON_8", "00000_00000D0000FF.85.0"},
    {"PASSIVE_SEASON_9", "00000_00000D0000FF.86.0"},
    {"PASSIVE_SEASON_10", "00000_00000D0000FF.87.0"},
    {"PASSIVE_SEASON_11", "00000_00000D0000FF.88.0"},
    {"PASSIVE_SEASON_12", "00000_00000D0000FF.89.0"},
    {"PASSIVE_NUM_OF_SPECIAL_DAYS", "00000_00000D0000FF.90.0"},
    {"PASSIVE_SPECIAL_DAY_TABLE", "00000_00000D0000FF.91.0"},
    {"EMERGENCY_SETTINGS", "00000_00000D0000FF.92.0"},
    {"CHECK_DST_SEASON_ENABLE", "00000_00000D0000FF.93.0"}}
    End Function

    Private Function GetDefaultModelReferences() As Dictionary(Of String, DataRow)
        Dim aModelReferences As Dictionary(Of String, String) = Nothing
        ' An exact, case-sensitive match on the model id selects the 12-week, 12-season table; any
        ' other id, including an empty one, gets the 6/6 table.
        If WpfDeviceInformation.ModelId = "K53" Then
            aModelReferences = InitDefaultModelReferencesCollection_K53()
        Else
            aModelReferences = InitDefaultModelReferencesCollection()
        End If
        ' Turns the key-to-string map into key-to-row references through the device description
        ' held by WpfDeviceInformation, which on the file path is the one rebuilt from the loaded
        ' file.
        Return Me.WpfDeviceInformation.DeviceDescription.GetReferences(aModelReferences)
    End Function

    ''' <summary>
    ''' All values are strings. The feature receives them through the same parameter dictionary that
    ''' GetParameters fills on the normal path.
    ''' </summary>
    Private Function GetDefaultParameters() As Dictionary(Of String, String)
        Dim aParameters As New Dictionary(Of String, String)
        aParameters.Add("NUMBER_DAY_TABLES", "8")
        aParameters.Add("NUMBER_CONTROL_SIGNALS", "16")
        aParameters.Add("NUMBER_DAY_TABLE_ITEMS", "24")
        aParameters.Add("DAY_TABLE_SIZE", "96")
        ' 192 equals NUMBER_DAY_TABLES times NUMBER_DAY_TABLE_ITEMS, that is 8 × 24, so changing
        ' either of those also calls for changing this value.
        aParameters.Add("NUMBER_DAY_TABLE_ITEMS_OVERALL", "192")

        ' Must use the same model test as GetDefaultModelReferences. The season and week counts
        ' then match the number of SEASON and WEEK keys in the chosen table: 12 each for K53, 6
        ' each otherwise.
        If WpfDeviceInformation.ModelId = "K53" Then
            aParameters.Add("NUMBER_SEASON_TABLE_ITEMS", "12")
            aParameters.Add("NUMBER_WEEK_TABLE_ITEMS", "12")
        Else
            aParameters.Add("NUMBER_SEASON_TABLE_ITEMS", "6")
            aParameters.Add("NUMBER_WEEK_TABLE_ITEMS", "6")
        End If

        aParameters.Add("NUMBER_SPECIAL_DAYS", "200")
        ' Sixteen comma-separated names, one per NUMBER_CONTROL_SIGNALS. Changing the count
        ' without changing the list would put the two out of step.
        aParameters.Add("CONTROL_SIGNAL_LIST", "S01,S02,S03,S04,S05,S06,S07,S08,S09,S10,S11,S12,S13,S14,S15,S16")
        Return aParameters
    End Function

    ''' <summary>
    ''' Returns True only when the loaded description holds the calendar object as its first object
    ''' and opens on the active document's model. In that case both outputs are cleared. Every
    ''' failure returns False with a prompt and title already set, starting from the generic
    ''' invalid-file and file-open defaults.
    ''' </summary>
    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        aErrorPrompt = MAPMessages.IDS_INVALID_FILE_DATA
        aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
        ' A missing loader fails with the defaults set just above.
        If aCommandDataLoader Is Nothing Then
            Return False
        End If
        ' Deal with load file error, the error prompt also has defined in dMAP110CommmandLoader, here we only care
        ' the case the errortext is null when logicalname is invalid
        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
            ' The loader's own error text replaces the default prompt. An empty loader title falls
            ' back to the file-open error title.
            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
            End If
            Return False
        End If
        ' If the loader has no model data set, isLoadSucceed stays False and the default prompt
        ' and title are reported.
        Dim aDeviceDescription As DeviceDescriptionDataSet = aCommandDataLoader.ModelDataSet
        Dim isLoadSucceed As Boolean = False
        If Not aDeviceDescription Is Nothing Then
            Try
                ' A file whose first object has a different logical name is rejected with the
                ' default prompt and no further message.
                If CheckLogicalObjectName(aDeviceDescription) Then
                    Dim aCurrentDeviceDescription As DeviceDescriptionDataSet = MAP110Client.ActiveDocument.DeviceDescription
                    '--- LoadChildDialogData Load the ddxml with object, entries, caption attribute ---
                    If DeviceDescriptionDocument.OpenOnModel(aCommandDataLoader.FileName, aCurrentDeviceDescription, Tracer, 0, Nothing, DeviceDescriptionFileUtility.ModelFilterResolutions.None, True) Then
                        ' Null dynamic-type flags are set to False, so later reads of the typed
                        ' FieldHasDynamicType property do not fail on a DBNull value.
                        For i As Integer = 0 To aDeviceDescription.Fields.Count - 1
                            Dim aField As DeviceDescriptionDataSet.FieldsRow = aDeviceDescription.Fields(i)
                            If aField.IsFieldHasDynamicTypeNull() Then
                                aField.FieldHasDynamicType = False
                            End If
                        Next
                        Dim newdlg As New WPFHost(False)
                        newdlg.Text = My.Resources.TOU_TITLE
                        ' Device information is rebuilt from the file's description alone, so the
                        ' following InitFeature resolves the default references against that
                        ' description.
                        WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, aDeviceDescription)
                        ' Order matters: the flag must be set before InitFeature, which reads it
                        ' and then clears it.
                        m_LoadFromFile = True
                        InitDialog()
                        InitFeature(String.Empty)
                        ' Called only after InitDialog and InitFeature have built the dialog and
                        ' feature from the file data.
                        SetNewChildDialog(True)
                        aErrorPrompt = String.Empty
                        aErrorTitle = String.Empty
                        isLoadSucceed = True
                    End If
                End If
            Catch ex As Exception
                ' An exception anywhere in the open or build steps is only traced. The prompt and
                ' title keep their defaults and False is returned.
                Trace.WriteLine("GuiCmdIECTimeOfUse.LoadChildDialogData " & ex.Message)
            End Try

        End If
        Return isLoadSucceed
    End Function

    ''' <summary>
    ''' True only when the first object row's logical name equals TOU_LOGICAL_NAME; later objects
    ''' are not examined. A Nothing data set, a Nothing Objects table or an empty table all give
    ''' False.
    ''' </summary>
    Private Function CheckLogicalObjectName(ByVal aDeviceDescription As DeviceDescriptionDataSet) As Boolean
        Dim result As Boolean = False
        If Not IsNothing(aDeviceDescription) Then
            If Not IsNothing(aDeviceDescription.Objects) AndAlso aDeviceDescription.Objects.Count > 0 Then
                result = TOU_LOGICAL_NAME = aDeviceDescription.Objects(0).ObjectLogicalName
            End If
        End If
        Return result
    End Function
#End Region

End Class
