' Stand-in for the WPF dialogs and feature bases of NORLANIA.dMAP110.WPF (feature dialog, wizard, continuous read, messenger info, event analyser); WPF is not available under Mono, see README.
Imports NORLANIA.dMAP.Client.WPF

Namespace NORLANIA.dMAP110.WPF

  ''' <summary>
  ''' Feature of the dMAP110 client: a DeviceDocFeature with a command log text.
  ''' </summary>
  Public Class dMAP110DeviceDocFeature
    Inherits DeviceDocFeature

    Private ReadOnly m_DeviceInformations As Object

    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aCommandParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aCommandParameters)
    End Sub

    ''' <summary>
    ''' For features that also get the command's device information (IDeviceInformation).
    ''' </summary>
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aCommandParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aCommandParameters)
      m_DeviceInformations = aDeviceInformations
    End Sub

    ''' <summary>
    ''' The command's device information, when the feature was given one.
    ''' </summary>
    Public ReadOnly Property DeviceInformations As Object
      Get
        Return m_DeviceInformations
      End Get
    End Property

    ''' <summary>
    ''' The values the feature shows, for the command log: "name: value" of every command
    ''' parameter, tab separated; empty when there are none.
    ''' </summary>
    Public Overridable ReadOnly Property CommandLogText As String
      Get
        Return String.Join(vbTab, m_CommandParameters.Select(Function(p) p.Key & ": " & p.Value))
      End Get
    End Property

    ''' <summary>
    ''' The command log text after a read (aIsWrite False) or a write.
    ''' </summary>
    Public Overridable Function GetCommandLogText(ByVal aIsWrite As Boolean) As String
      Return CommandLogText
    End Function

  End Class

  ''' <summary>
  ''' Feature of an XML (values collection) command: it edits name/value pairs.
  ''' </summary>
  Public Class dMAP110ValuesCollectionFeature
    Inherits dMAP110DeviceDocFeature

    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, Nothing, Nothing)
    End Sub

    Public Property KeyValueCollectionData As Dictionary(Of String, String) = New Dictionary(Of String, String)

    ''' <summary>
    ''' The values as one line: "name=value" pairs separated by ", ".
    ''' </summary>
    Public Overridable ReadOnly Property OutputString As String
      Get
        If KeyValueCollectionData Is Nothing Then Return String.Empty
        Return String.Join(", ", KeyValueCollectionData.Select(Function(p) p.Key & "=" & p.Value))
      End Get
    End Property

    Public Overrides ReadOnly Property CommandLogText As String
      Get
        Return OutputString
      End Get
    End Property

  End Class

  ''' <summary>
  ''' The modal WPF dialog that shows one feature with OK and Cancel.
  ''' </summary>
  Public Class dMAP110FeatureDialog
    Inherits StandInWindow

    Private m_Feature As DeviceDocFeature
    Private ReadOnly m_UseScrollView As Boolean
    Private m_ButtonOkEnabled As Boolean = True

    Public Sub New(ByVal aLabel As String, ByVal aFeature As DeviceDocFeature, ByVal aUseScrollView As Boolean)
      Title = If(aLabel, String.Empty)
      m_Feature = aFeature
      m_UseScrollView = aUseScrollView
    End Sub

    Public ReadOnly Property Feature As DeviceDocFeature
      Get
        Return m_Feature
      End Get
    End Property

    ''' <summary>
    ''' A WPF Visibility value for the OK/Cancel panel, kept as given.
    ''' </summary>
    Public Property ButtonPanelVisibility As Object

    Public Sub ButtonOkIsEnabled(ByVal aState As Boolean)
      m_ButtonOkEnabled = aState
    End Sub

    ''' <summary>
    ''' Detaches the feature, so its control can be hosted elsewhere.
    ''' </summary>
    Public Sub RemoveFeature()
      m_Feature = Nothing
    End Sub

    ''' <summary>Whether the OK button is enabled (set by ButtonOkIsEnabled).</summary>
    Public ReadOnly Property IsBtnOKEnabled As Boolean
      Get
        Return m_ButtonOkEnabled
      End Get
    End Property

  End Class

  ''' <summary>
  ''' The WPF wizard dialog in which a feature drives its own steps.
  ''' </summary>
  Public Class dMAP110FeatureWizardDialog
    Inherits dMAP110FeatureDialog

    Public Sub New(ByVal aLabel As String, ByVal aFeature As DeviceDocFeature, ByVal aUseScrollView As Boolean)
      MyBase.New(aLabel, aFeature, aUseScrollView)
    End Sub

  End Class

  ''' <summary>
  ''' The WPF dialog that reads a feature again and again (REPETITION_INTERVAL ms apart) by
  ''' sending EXECUTE_COMMAND_READ through the feature's messenger.
  ''' </summary>
  Public Class dMAP110ContinuousReadFeatureDialog
    Inherits dMAP110FeatureDialog

    Public Const DefaultRepetitionInterval As Integer = 3000

    Public Event ContinuousReadStateChanged As EventHandler

    Public Sub New(ByVal aLabel As String, ByVal aFeature As DeviceDocFeature, ByVal aUseScrollView As Boolean)
      MyBase.New(aLabel, aFeature, aUseScrollView)
    End Sub

    Public ReadOnly Property RepetitionInterval As Integer = DefaultRepetitionInterval
    Public ReadOnly Property IsContinuousReadRunning As Boolean

    ''' <summary>
    ''' Takes the repetition interval from the feature's command parameters.
    ''' </summary>
    Public Sub Init()
      Dim lInterval As Integer
      If Feature IsNot Nothing AndAlso Integer.TryParse(Feature.GetResourceString("REPETITION_INTERVAL"), lInterval) AndAlso lInterval > 0 Then
        _RepetitionInterval = lInterval
      End If
      _IsContinuousReadRunning = False
    End Sub

    Public Sub StopContinuousRead()
      _IsContinuousReadRunning = False
    End Sub

    ''' <summary>
    ''' Tells the view that the read state changed.
    ''' </summary>
    Public Sub NotifyGUI()
      RaiseEvent ContinuousReadStateChanged(Me, EventArgs.Empty)
    End Sub

  End Class

  ''' <summary>
  ''' View model of a continuous read feature control.
  ''' </summary>
  Public MustInherit Class dMAP110ContinuousReadFeatureControlViewModel
    Inherits FeatureControlViewModel

    Public Enum ControlStates
      Idle
      ContinuousReadRunning
      ExecuteMemoryResetReadRunning
      READ
    End Enum

    Protected Sub New(ByVal aFeature As DeviceDocFeature)
      MyBase.New(aFeature)
    End Sub

    Public Property ControlState As ControlStates = ControlStates.Idle

  End Class

  ''' <summary>
  ''' The parameter of a messenger message; the receiver adds its answers to it.
  ''' </summary>
  Public Class dMAP110MessengerInfo

    Private ReadOnly m_Params As New List(Of Object)

    Public Sub AddParam(ByVal aParam As Object)
      m_Params.Add(aParam)
    End Sub

    Public ReadOnly Property Params As IList(Of Object)
      Get
        Return m_Params.AsReadOnly()
      End Get
    End Property

  End Class

  ''' <summary>
  ''' The WPF window that explains the bits of an event or status word.
  ''' </summary>
  Public Class dMAPEventAndBitAnalyser
    Inherits StandInWindow
  End Class

End Namespace
