' Stand-in for the WPF feature base of NORLANIA.dMAP.Client.WPF (DeviceDocFeature, its control, view model and write window); WPF is not available under Mono, see README.
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.Common

Namespace NORLANIA.dMAP.Client.WPF

  ''' <summary>
  ''' A device feature: a topic of the device description (model references and command
  ''' parameters) shown in a WPF control. The stand-in keeps the data and checks the rules;
  ''' loading the control fails, because the control needs WPF.
  ''' </summary>
  Public Class DeviceDocFeature
    Implements IDisposable

    ''' <summary>
    ''' Raised by CheckModelRules; e.Value is True when a rule is violated.
    ''' </summary>
    Public Event FeatureRuleViolated(ByVal sender As Object, ByVal e As BooleanValueEventArgs)

    Private ReadOnly m_Title As String
    Private ReadOnly m_DeviceInfo As Object
    Private ReadOnly m_OwnerForm As Object
    Protected ReadOnly m_ModelReferences As Dictionary(Of String, DataRow)
    Protected ReadOnly m_CommandParameters As Dictionary(Of String, String)
    Private ReadOnly m_Messenger As New MvvmFoundation.Wpf.Messenger()
    Private m_IsRuleViolated As Boolean = False

    Public Sub New(ByVal aTitle As String,
                   ByVal aDeviceInfo As Object,
                   ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow),
                   ByVal aCommandParameters As Dictionary(Of String, String))
      m_Title = If(aTitle, String.Empty)
      m_DeviceInfo = aDeviceInfo
      m_OwnerForm = aOwnerForm
      m_ModelReferences = If(aModelReferences, New Dictionary(Of String, DataRow))
      m_CommandParameters = If(aCommandParameters, New Dictionary(Of String, String))
    End Sub

#Region " Properties "

    Public ReadOnly Property Title As String
      Get
        Return m_Title
      End Get
    End Property

    ''' <summary>
    ''' The dialog title: the title on one line (tabs become " - ").
    ''' </summary>
    Public ReadOnly Property Label As String
      Get
        Return m_Title.Replace(vbTab, " - ")
      End Get
    End Property

    ''' <summary>
    ''' The device info the feature was created with; Nothing when it was no DeviceInfo.
    ''' </summary>
    Public ReadOnly Property DeviceInformation As DeviceInfo
      Get
        Return TryCast(m_DeviceInfo, DeviceInfo)
      End Get
    End Property

    Public Property Visibility As DeviceDocTreeDataSet.VisibilityStates

    Public ReadOnly Property Messenger As MvvmFoundation.Wpf.Messenger
      Get
        Return m_Messenger
      End Get
    End Property

    ''' <summary>
    ''' The WPF control; set only by LoadFeatureControl.
    ''' </summary>
    Public Property FeatureControl As FeatureControl

    Public Property FeatureControlViewModel As FeatureControlViewModel

    Public ReadOnly Property IsRuleViolated As Boolean
      Get
        Return m_IsRuleViolated
      End Get
    End Property

    Public ReadOnly Property IsDisposing As Boolean
    Public ReadOnly Property IsDisposed As Boolean

    ''' <summary>
    ''' The model reference LOGICAL_NAME (the buffer's object), or Nothing.
    ''' </summary>
    Public ReadOnly Property Ref_LOGICAL_NAME As FieldsRowReference
      Get
        Dim lRow As DataRow = Nothing
        If m_ModelReferences.TryGetValue("LOGICAL_NAME", lRow) AndAlso lRow IsNot Nothing Then
          Return New FieldsRowReference(lRow)
        End If
        Return Nothing
      End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Creates the WPF control of the feature: not possible without WPF.
    ''' </summary>
    Public Sub LoadFeatureControl()
      Throw WpfStandIn.NotAvailable(String.Format("the control of feature '{0}' ({1}) cannot be created", Label, Me.GetType.Name))
    End Sub

    ''' <summary>
    ''' Builds the feature's own view; called while the control is loaded.
    ''' </summary>
    Protected Overridable Sub CreateMyFeatureControl()
    End Sub

    ''' <summary>
    ''' Checks the rules of the model and raises FeatureRuleViolated with the result.
    ''' </summary>
    Public Sub CheckModelRules()
      m_IsRuleViolated = False
      RunCheckModelRules()
      RaiseEvent FeatureRuleViolated(Me, New BooleanValueEventArgs(m_IsRuleViolated))
    End Sub

    ''' <summary>
    ''' The default rule: every referenced model row must be free of errors.
    ''' </summary>
    Protected Overridable Sub RunCheckModelRules()
      For Each lRow As DataRow In m_ModelReferences.Values
        If lRow IsNot Nothing AndAlso lRow.RowState <> DataRowState.Detached AndAlso lRow.HasErrors Then
          SetRuleViolated()
          Exit For
        End If
      Next
    End Sub

    Protected Sub SetRuleViolated()
      m_IsRuleViolated = True
    End Sub

    ''' <summary>
    ''' A text of the feature: the command parameter of that name, else the name itself.
    ''' </summary>
    Public Function GetResourceString(ByVal aName As String) As String
      Dim lText As String = Nothing
      If aName IsNot Nothing AndAlso m_CommandParameters.TryGetValue(aName, lText) Then
        Return lText
      End If
      Return aName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      If IsDisposed OrElse IsDisposing Then Return
      _IsDisposing = True
      Try
        Dim lDisposable = TryCast(FeatureControlViewModel, IDisposable)
        If lDisposable IsNot Nothing Then lDisposable.Dispose()
        FeatureControlViewModel = Nothing
        FeatureControl = Nothing
      Finally
        _IsDisposing = False
        _IsDisposed = True
      End Try
    End Sub

#End Region

  End Class

  ''' <summary>
  ''' The WPF user control that shows a feature (only its members the program uses).
  ''' </summary>
  Public Class FeatureControl

    Public Sub New(ByVal aFeature As DeviceDocFeature)
      FeatureBase = aFeature
    End Sub

    Public Property FeatureBase As DeviceDocFeature
    ' WPF alignment values, kept as given.
    Public Property HorizontalAlignment As Object
    Public Property VerticalContentAlignment As Object
    Public Property ActualWidth As Double
    Public Property ActualHeight As Double
    ' Sizes the commands read to size their feature dialog.
    Public Property MinWidth As Double
    Public Property MinHeight As Double

    ''' <summary>
    ''' Where the program hands the control to WPF (element host, layout casts): fails, since
    ''' there is no WPF.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal aControl As FeatureControl) As System.Windows.Controls.UserControl
      Throw WpfStandIn.NotAvailable("the feature control is no WPF control")
    End Operator

  End Class

  ''' <summary>
  ''' View model of a feature control; each feature's model loads its own data.
  ''' </summary>
  Public MustInherit Class FeatureControlViewModel
    Inherits NORLANIA.General.WPF.ViewModelBase

    Private ReadOnly m_FeatureBase As DeviceDocFeature

    Protected Sub New(ByVal aFeature As DeviceDocFeature)
      m_FeatureBase = aFeature
    End Sub

    Public ReadOnly Property FeatureBase As DeviceDocFeature
      Get
        Return m_FeatureBase
      End Get
    End Property

    Public MustOverride Sub LoadData()

  End Class

  ''' <summary>
  ''' The WPF window in which a write command edits its feature controls.
  ''' </summary>
  Public Class WriteCmdWindow
    Inherits StandInWindow

    Private ReadOnly m_Items As New List(Of Object)
    Private m_ButtonOkEnabled As Boolean = True

    Public Sub AddItem(ByVal aItem As Object, ByVal aUseScrollView As Boolean)
      If aItem IsNot Nothing AndAlso Not m_Items.Contains(aItem) Then m_Items.Add(aItem)
    End Sub

    Public Sub RemoveItem(ByVal aItem As Object)
      m_Items.Remove(aItem)
    End Sub

    Public Sub ButtonOkIsEnabled(ByVal aState As Boolean)
      m_ButtonOkEnabled = aState
    End Sub

  End Class

  ''' <summary>
  ''' The configuration feature of a device library (NORLANIA.&lt;model&gt;.Client.WPF), created
  ''' by name with (device info, model references).
  ''' </summary>
  Public MustInherit Class ConfigurationBaseFeature
    Inherits DeviceDocFeature

    Protected Sub New(ByVal aDeviceInfo As Object, ByVal aModelReferences As Dictionary(Of String, DataRow))
      MyBase.New(String.Empty, aDeviceInfo, Nothing, aModelReferences, Nothing)
    End Sub

    Public MustOverride ReadOnly Property MeterTypeString As String

  End Class

  ''' <summary>
  ''' Parts of a logical name (OBIS code) written as 12 hex digits, A B C D E F, e.g.
  ''' "0000600B00FF"; a class prefix ("00001_") is ignored.
  ''' </summary>
  Public NotInheritable Class LogicalNameManager

    Private Sub New()
    End Sub

    Public Shared Function GetGroupC(ByVal aLogicalName As String) As String
      Return GetGroup(aLogicalName, 2)
    End Function

    Public Shared Function GetGroupD(ByVal aLogicalName As String) As String
      Return GetGroup(aLogicalName, 3)
    End Function

    Private Shared Function GetGroup(ByVal aLogicalName As String, ByVal aIndex As Integer) As String
      If String.IsNullOrEmpty(aLogicalName) Then Return String.Empty
      Dim lName As String = aLogicalName.Trim()
      If lName.Length > 12 Then lName = lName.Substring(lName.Length - 12)
      If lName.Length < 12 Then Return String.Empty
      Return lName.Substring(aIndex * 2, 2).ToUpperInvariant()
    End Function

  End Class

End Namespace
