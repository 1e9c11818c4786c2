' Holds the client's option values and moves them between the per-user application settings and
' the inherited options class. These cover the disabled-command colour, the cockpit polling delay,
' the status-read delay, and the confirmation and tracing switches with their trace directory.
' GetAppSettings reads each value through a fallback chain: the stored user value, then the
' setting's declared default, then a hard-coded constant. It collects every fallback in one text
' log, lets the base class load its own options, and pins several inherited connection options to
' fixed values. When anything was logged, the log is shown and SetAppSettings writes the applied
' values back into the settings before delegating to the base class.
Imports System.Configuration
Imports System.Globalization
Imports System.Text
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common

''' <summary>
''' Both overrides call the base implementation, so inherited options are loaded and stored in the
''' same pass as the ones declared here.
''' </summary>
Public Class dMAP110OptionsManagement
  Inherits NORLANIA.MAP.Client.GUILayer.Windows.dMAPOptionsManagement

#Region "Properties"
  ''' <summary>
  ''' SystemColors.GrayText is both the initial value and the last-resort fallback in
  ''' GetAppSettings, so changing one means changing the other.
  ''' </summary>
  Private m_ColorDisabledCommands As Color = SystemColors.GrayText
  ''' <summary>
  ''' Farbe für disabled Commands
  ''' </summary>
  Public Property ColorDisabledCommands() As Color
    Get
      Return m_ColorDisabledCommands
    End Get
    Set(value As Color)
      m_ColorDisabledCommands = value
    End Set
  End Property

  ''' <summary>
  ''' Zero is both the initial value and the hard-coded fallback GetAppSettings applies when neither
  ''' the stored nor the declared default value can be assigned.
  ''' </summary>
  Private m_CockpitRepeatingDelayInMillisec As Integer = 0
  ''' <summary>
  ''' Cockpit, Dauerbetrieb Rhytmische Anfrageperiode in Milisekunden
  ''' </summary>
  Public Property CockpitRepeatingDelayInMillisec() As Integer
    Get
      Return m_CockpitRepeatingDelayInMillisec
    End Get
    Set(value As Integer)
      m_CockpitRepeatingDelayInMillisec = value
    End Set
  End Property

  ''' <summary>
  ''' The 10000 ms initial value matches the hard-coded fallback in GetAppSettings, and callers see
  ''' it until GetAppSettings has run.
  ''' </summary>
  Private m_SmsTest_DelayBeforeStatusRead As Integer = 10000
  ''' <summary>
  ''' Verzögerung vor dem Lesen des Statusbytes in Milisekunden
  ''' </summary>
  Public Property SmsTest_DelayBeforeStatusRead() As Integer
    Get
      Return m_SmsTest_DelayBeforeStatusRead
    End Get
    Set(value As Integer)
      m_SmsTest_DelayBeforeStatusRead = value
    End Set
  End Property

  ''' <summary>
  ''' This and the other Boolean switches start False, and GetAppSettings falls back to False for
  ''' each when the declared default cannot be applied.
  ''' </summary>
  Private m_WriteCmdConfirmationEnabled As Boolean = False
  ''' <summary>
  ''' Bestätigungsabfrage vor der Ausführung von schreibenden Befehlen
  ''' </summary>
  Public Property WriteCmdConfirmationEnabled() As Boolean
    Get
      Return m_WriteCmdConfirmationEnabled
    End Get
    Set(value As Boolean)
      m_WriteCmdConfirmationEnabled = value
    End Set
  End Property

  Private m_ExecuteCmdConfirmationEnabled As Boolean = False
  ''' <summary>
  ''' Bestätigungsabfrage vor der Ausführung von ausführenden Befehlen
  ''' </summary>
  Public Property ExecuteCmdConfirmationEnabled() As Boolean
    Get
      Return m_ExecuteCmdConfirmationEnabled
    End Get
    Set(value As Boolean)
      m_ExecuteCmdConfirmationEnabled = value
    End Set
  End Property

  Private m_WriteCmdTracingEnabled As Boolean = False
  ''' <summary>
  ''' Aufzeichnung aller schreibenden Befehle (exakt eine Datei je Commands)
  ''' </summary>
  Public Property WriteCmdTracingEnabled() As Boolean
    Get
      Return m_WriteCmdTracingEnabled
    End Get
    Set(value As Boolean)
      m_WriteCmdTracingEnabled = value
    End Set
  End Property

  ''' <summary>
  ''' Stays Nothing until GetAppSettings runs, where an empty or missing stored directory is
  ''' replaced by the versioned user documents path.
  ''' </summary>
  Private m_WriteCmdTracingDirectory As String = Nothing
  ''' <summary>
  ''' Zielverzeichniss der Write Command Tracing Files
  ''' </summary>
  Public Property WriteCmdTracingDirectory() As String
    Get
      Return m_WriteCmdTracingDirectory
    End Get
    Set(value As String)
      m_WriteCmdTracingDirectory = value
    End Set
  End Property

  Private m_GuiBlCommandsTracingEnabled As Boolean = False
  ''' <summary>
  ''' Aufzeichnung aller Kommando-Aufrufe in GuiBlBasic
  ''' </summary>
  Public Property GuiBlCommandsTracingEnabled() As Boolean
    Get
      Return m_GuiBlCommandsTracingEnabled
    End Get
    Set(value As Boolean)
      m_GuiBlCommandsTracingEnabled = value
    End Set
  End Property

#End Region

#Region "Methoden"

  ''' <summary>
  ''' The optional culture is passed on to the base constructor unchanged, and no option is loaded
  ''' here, so callers must call GetAppSettings before relying on stored values.
  ''' </summary>
  Public Sub New(Optional aCulture As CultureInfo = Nothing)
    MyBase.New(aCulture)

  End Sub


  ''' <summary>
  ''' Each option is loaded by the same pattern. The declared default is read from the setting's
  ''' metadata, then the stored value is tried, and on failure the error is logged and the declared
  ''' default applied. Only if that assignment also fails is the constant used. For example, if
  ''' reading Options_SmsTest_DelayBeforeStatusRead throws, the log gets an entry for
  ''' SmsTest_DelayBeforeStatusRead and the property takes the declared default; it becomes 10000
  ''' only if that assignment throws too.
  ''' </summary>
  Public Overrides Sub GetAppSettings()
    ' These locals are reassigned just before each block that uses them, so one variable can serve
    ' several settings of the same type and always holds the default read for the current block.
    Dim defaultColorDisabledCommands As Color = SystemColors.GrayText
    Dim defaultCockpitRepeatingDelayInMillisec As Integer = 0
    Dim defaultWriteCmdConfirmationEnabled As Boolean = False

    ' Gets one entry per setting that needed a fallback; a non-empty log at the end triggers the
    ' dialog and the write-back in the Finally block.
    Dim exceptionLog As New StringBuilder()

    ' Reading a declared default happens outside the per-setting Try blocks, so a failure there
    ' skips all later settings, the base load and the fixed connection options, and ends in the
    ' Critical dialog below.
    Try

      ' Get Default Setting from Default App.Settings
      defaultColorDisabledCommands = Color.FromName(CType(My.Settings.Properties("Options_ColorDisabledCommands").DefaultValue, String))

      ' A Try per setting keeps one unreadable stored value from stopping the remaining settings
      ' from loading.
      Try
        Me.ColorDisabledCommands = My.Settings.Options_ColorDisabledCommands
      Catch ex As Exception
        ' The entry names the property, the exception message and the declared default that is
        ' about to be applied.
        exceptionLog.AppendFormat(vbCrLf & "Get '{0}' from Current User Application Settings:" & vbCrLf & vbCrLf & vbTab & "{1}" & vbCrLf & vbTab & "'{0}' initialized to Default User Application Setting '{2}'." & vbCrLf, NameOf(Me.ColorDisabledCommands), ex.Message, defaultColorDisabledCommands.ToString)
        Try
          ' Try to copy Default User Application Settings value, else get System Default Value
          Me.ColorDisabledCommands = defaultColorDisabledCommands
        Catch exDefault As Exception
          exceptionLog.AppendFormat(vbCrLf & vbTab & "Warning: default initialization failed ({1})! " & vbCrLf & vbTab & "'{0}' initialized to client default value '{2}'." & vbCrLf, NameOf(Me.ColorDisabledCommands), exDefault.Message, SystemColors.GrayText.ToString)
          Me.ColorDisabledCommands = SystemColors.GrayText
        End Try
        ' The extra blank line separates the entries of different settings in the dialog text.
        exceptionLog.AppendLine()
      End Try

      ' Get Default Setting from Default App.Settings
      defaultCockpitRepeatingDelayInMillisec = CType(My.Settings.Properties("Options_CockpitRepeatingDelayInMillisec").DefaultValue, Integer)

      Try
        Me.CockpitRepeatingDelayInMillisec = My.Settings.Options_CockpitRepeatingDelayInMillisec
      Catch ex As Exception
        exceptionLog.AppendFormat(vbCrLf & "Get '{0}' from Current User Application Settings:" & vbCrLf & vbCrLf & vbTab & "{1}" & vbCrLf & vbTab & "'{0}' initialized to Default User Application Setting '{2}'." & vbCrLf, NameOf(Me.CockpitRepeatingDelayInMillisec), ex.Message, CStr(defaultCockpitRepeatingDelayInMillisec))
        Try
          ' Try to copy Default User Application Settings value, else get System Default Value
          Me.CockpitRepeatingDelayInMillisec = defaultCockpitRepeatingDelayInMillisec
        Catch exDefault As Exception
          exceptionLog.AppendFormat(vbCrLf & vbTab & "Warning: default initialization failed ({1})! " & vbCrLf & vbTab & "'{0}' initialized to client default value '{2}'." & vbCrLf, NameOf(Me.CockpitRepeatingDelayInMillisec), exDefault.Message, "0")
          Me.CockpitRepeatingDelayInMillisec = 0
        End Try
        exceptionLog.AppendLine()
      End Try

      ' Get Default Setting from Default App.Settings
      defaultCockpitRepeatingDelayInMillisec = CType(My.Settings.Properties("Options_SmsTest_DelayBeforeStatusRead").DefaultValue, Integer)

      Try
        Me.SmsTest_DelayBeforeStatusRead = My.Settings.Options_SmsTest_DelayBeforeStatusRead
      Catch ex As Exception
        exceptionLog.AppendFormat(vbCrLf & "Get '{0}' from Current User Application Settings:" & vbCrLf & vbCrLf & vbTab & "{1}" & vbCrLf & vbTab & "'{0}' initialized to Default User Application Setting '{2}'." & vbCrLf, NameOf(Me.SmsTest_DelayBeforeStatusRead), ex.Message, CStr(defaultCockpitRepeatingDelayInMillisec))
        Try
          ' Try to copy Default User Application Settings value, else get System Default Value
          Me.SmsTest_DelayBeforeStatusRead = defaultCockpitRepeatingDelayInMillisec
        Catch exDefault As Exception
          exceptionLog.AppendFormat(vbCrLf & vbTab & "Warning: default initialization failed ({1})! " & vbCrLf & vbTab & "'{0}' initialized to client default value '{2}'." & vbCrLf, NameOf(Me.SmsTest_DelayBeforeStatusRead), exDefault.Message, "10000")
          Me.SmsTest_DelayBeforeStatusRead = 10000
        End Try
        exceptionLog.AppendLine()
      End Try

      ' Get Default Setting from Default App.Settings
      defaultWriteCmdConfirmationEnabled = CType(My.Settings.Properties("Options_WriteCmdConfirmationEnabled").DefaultValue, Boolean)

      Try
        Me.WriteCmdConfirmationEnabled = My.Settings.Options_WriteCmdConfirmationEnabled
      Catch ex As Exception
        exceptionLog.AppendFormat(vbCrLf & "Get '{0}' from Current User Application Settings:" & vbCrLf & vbCrLf & vbTab & "{1}" & vbCrLf & vbTab & "'{0}' initialized to Default User Application Setting '{2}'." & vbCrLf, NameOf(Me.WriteCmdConfirmationEnabled), ex.Message, defaultWriteCmdConfirmationEnabled.ToString)
        Try
          ' Try to copy Default User Application Settings value, else get System Default Value
          Me.WriteCmdConfirmationEnabled = defaultWriteCmdConfirmationEnabled
        Catch exDefault As Exception
          exceptionLog.AppendFormat(vbCrLf & vbTab & "Warning: default initialization failed ({1})! " & vbCrLf & vbTab & "'{0}' initialized to client default value '{2}'." & vbCrLf, NameOf(Me.WriteCmdConfirmationEnabled), exDefault.Message, CType(False, String))
          Me.WriteCmdConfirmationEnabled = False
        End Try
        exceptionLog.AppendLine()
      End Try

      ' Get Default Setting from Default App.Settings
      defaultWriteCmdConfirmationEnabled = CType(My.Settings.Properties("Options_ExecuteCmdConfirmationEnabled").DefaultValue, Boolean)

      Try
        Me.ExecuteCmdConfirmationEnabled = My.Settings.Options_ExecuteCmdConfirmationEnabled
      Catch ex As Exception
        exceptionLog.AppendFormat(vbCrLf & "Get '{0}' from Current User Application Settings:" & vbCrLf & vbCrLf & vbTab & "{1}" & vbCrLf & vbTab & "'{0}' initialized to Default User Application Setting '{2}'." & vbCrLf, NameOf(Me.ExecuteCmdConfirmationEnabled), ex.Message, defaultWriteCmdConfirmationEnabled.ToString)
        Try
          ' Try to copy Default User Application Settings value, else get System Default Value
          Me.ExecuteCmdConfirmationEnabled = defaultWriteCmdConfirmationEnabled
        Catch exDefault As Exception
          exceptionLog.AppendFormat(vbCrLf & vbTab & "Warning: default initialization failed ({1})! " & vbCrLf & vbTab & "'{0}' initialized to client default value '{2}'." & vbCrLf, NameOf(Me.ExecuteCmdConfirmationEnabled), exDefault.Message, CType(False, String))
          Me.ExecuteCmdConfirmationEnabled = False
        End Try
        exceptionLog.AppendLine()
      End Try

      ' Get Default Setting from Default App.Settings
      defaultWriteCmdConfirmationEnabled = CType(My.Settings.Properties("Options_WriteCmdTracingEnabled").DefaultValue, Boolean)

      Try
        Me.WriteCmdTracingEnabled = My.Settings.Options_WriteCmdTracingEnabled
      Catch ex As Exception
        exceptionLog.AppendFormat(vbCrLf & "Get '{0}' from Current User Application Settings:" & vbCrLf & vbCrLf & vbTab & "{1}" & vbCrLf & vbTab & "'{0}' initialized to Default User Application Setting '{2}'." & vbCrLf, NameOf(Me.WriteCmdTracingEnabled), ex.Message, defaultWriteCmdConfirmationEnabled.ToString)
        Try
          ' Try to copy Default User Application Settings value, else get System Default Value
          Me.WriteCmdTracingEnabled = defaultWriteCmdConfirmationEnabled
        Catch exDefault As Exception
          exceptionLog.AppendFormat(vbCrLf & vbTab & "Warning: default initialization failed ({1})! " & vbCrLf & vbTab & "'{0}' initialized to client default value '{2}'." & vbCrLf, NameOf(Me.WriteCmdTracingEnabled), exDefault.Message, CType(False, String))
          Me.WriteCmdTracingEnabled = False
        End Try
        exceptionLog.AppendLine()
      End Try

      ' Get WriteCommandsTracingDirectory 

      My.Settings.Properties("Options_WriteCmdTracingDirectory").DefaultValue = AppDataPath.VersionedUserDocuments

      ' The declared default of the trace directory was just overwritten with the versioned user
      ' documents path, so the first branch below resolves an empty or missing stored value to
      ' that path.
      Try
        ' IsNullOrEmpty treats only Nothing and empty text as missing, so a stored value made only
        ' of spaces is taken as the directory.
        If String.IsNullOrEmpty(My.Settings.Options_WriteCmdTracingDirectory) Then
          Me.WriteCmdTracingDirectory = CType(My.Settings.Properties("Options_WriteCmdTracingDirectory").DefaultValue, String)
        Else
          Me.WriteCmdTracingDirectory = My.Settings.Options_WriteCmdTracingDirectory
        End If
      Catch ex As Exception
        ' Unlike the other settings, there is no second fallback level here: on failure the
        ' property is set directly to the versioned user documents path.
        exceptionLog.AppendFormat(vbCrLf & "Get '{0}' from Current User Application Settings:" & vbCrLf & vbCrLf & vbTab & "{1}" & vbCrLf & vbTab & "'{0}' initialized to Default User Application Setting '{2}'." & vbCrLf, NameOf(Me.WriteCmdTracingDirectory), ex.Message, DeviceCommunicationDataSet.DefaultPersistenceLocation)
        Me.WriteCmdTracingDirectory = AppDataPath.VersionedUserDocuments
        exceptionLog.AppendLine()
      End Try

      ' Get Default Setting from Default App.Settings
      defaultWriteCmdConfirmationEnabled = CType(My.Settings.Properties("Options_GuiBlCommandsTracingEnabled").DefaultValue, Boolean)

      Try
        Me.GuiBlCommandsTracingEnabled = My.Settings.Options_GuiBlCommandsTracingEnabled
      Catch ex As Exception
        exceptionLog.AppendFormat(vbCrLf & "Get '{0}' from Current User Application Settings:" & vbCrLf & vbCrLf & vbTab & "{1}" & vbCrLf & vbTab & "'{0}' initialized to Default User Application Setting '{2}'." & vbCrLf, NameOf(Me.GuiBlCommandsTracingEnabled), ex.Message, defaultWriteCmdConfirmationEnabled.ToString)
        Try
          ' Try to copy Default User Application Settings value, else get System Default Value
          Me.GuiBlCommandsTracingEnabled = defaultWriteCmdConfirmationEnabled
        Catch exDefault As Exception
          exceptionLog.AppendFormat(vbCrLf & vbTab & "Warning: default initialization failed ({1})! " & vbCrLf & vbTab & "'{0}' initialized to client default value '{2}'." & vbCrLf, NameOf(Me.GuiBlCommandsTracingEnabled), exDefault.Message, CType(False, String))
          Me.GuiBlCommandsTracingEnabled = False
        End Try
        exceptionLog.AppendLine()
      End Try

      ' The base options load after this class's own, and the assignments below run after that
      ' load, so they replace whatever the base class read for those options.
      MyBase.GetAppSettings()

      ' These inherited connection options are set on every successful load regardless of any
      ' stored value, which makes them fixed for this client.
      Me.ObjectListSource = DeviceConnectionOptions.ObjectListSources.FromDScModule

      Me.ReconnectCondition = ILocalDeviceConnection.ObjectListSyncConditions.ConnectionReconnected

      Me.DataTypeDefinition = DeviceConnectionOptions.AttributeTypeDefinitionSources.DeviceDescription

      Me.ShowInactiveObjects = False
      Me.LoadUnitScaler = False

      Me.CheckAccessRights = True

      Me.WriteCommandAbortingMode = IDeviceDescriptionConnection2.WriteAbortingModes.Matched
      Me.DataSyncMode = IDeviceDescriptionConnection2.WriteSynchronisationModes.Synchronized

    Catch ex As Exception
      ' Catches failures outside the per-setting blocks, including those from the base load; every
      ' step after the failing one is skipped.
      MessageDialog.Show(ex, MessageDialog.ReportSeverityLevels.Critical, FormStartPosition.CenterScreen)
    Finally
      ' Finally runs after a critical failure too, so entries logged before it are still shown.
      ' SetAppSettings then copies the values actually applied, fallbacks included, back into
      ' My.Settings.
      If exceptionLog.Length > 0 Then
        MessageDialog.Show("Get Options from Current User Application Settings", exceptionLog.ToString(), MessageDialog.ReportSeverityLevels.Information, FormStartPosition.CenterScreen)
        SetAppSettings()
      End If
    End Try

  End Sub

  ''' <summary>
  ''' Copies every option of this class into My.Settings, then lets the base class store its own.
  ''' GetAppSettings also calls it after any fallback.
  ''' </summary>
  Public Overrides Sub SetAppSettings()
    ' A Static local in an instance method gives one flag per instance, kept across calls. After
    ' the first reported failure, later failures on this instance are swallowed without a dialog.
    Static confirmed As Boolean = False

    Try

      ' The assignments run in order, and an exception stops the rest, so later options and the
      ' base store are skipped for that call.
      My.Settings.Options_ColorDisabledCommands = Me.ColorDisabledCommands
      My.Settings.Options_CockpitRepeatingDelayInMillisec = Me.CockpitRepeatingDelayInMillisec
      My.Settings.Options_SmsTest_DelayBeforeStatusRead = Me.SmsTest_DelayBeforeStatusRead
      My.Settings.Options_WriteCmdConfirmationEnabled = Me.WriteCmdConfirmationEnabled
      My.Settings.Options_ExecuteCmdConfirmationEnabled = Me.ExecuteCmdConfirmationEnabled
      My.Settings.Options_WriteCmdTracingEnabled = Me.WriteCmdTracingEnabled
      My.Settings.Options_WriteCmdTracingDirectory = Me.WriteCmdTracingDirectory
      My.Settings.Options_GuiBlCommandsTracingEnabled = Me.GuiBlCommandsTracingEnabled

      MyBase.SetAppSettings()

    Catch ex As ConfigurationErrorsException
      ' Configuration errors are reported at Information level and other exceptions at Critical,
      ' but both share the same flag, so only the first failure of either kind is ever shown.
      If Not confirmed Then
        MessageDialog.Show("Set and Save Options to Current User Application Settings", ex, MessageDialog.ReportSeverityLevels.Information, FormStartPosition.CenterScreen)
        confirmed = True
      End If
    Catch ex As Exception
      If Not confirmed Then
        MessageDialog.Show(ex, MessageDialog.ReportSeverityLevels.Critical, FormStartPosition.CenterScreen)
        confirmed = True
      End If
    End Try
  End Sub

#End Region

End Class
