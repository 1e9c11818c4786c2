' Stand-in for the profile buffer view models and view of NORLANIA.dMAP110.WPF (WPF is not available under Mono; see README).
Imports NORLANIA.dMAP.GenericDoc.WPF

Namespace NORLANIA.dMAP110.WPF

  ''' <summary>
  ''' What the profile buffer view models ask of their feature.
  ''' </summary>
  Public Interface IProfileBufferFeature
    ReadOnly Property CompactReadDataRecoveryEnabled As Boolean
    ReadOnly Property CommandText As String
    ReadOnly Property Param_IS_DESCRIPTION_COLUMN_VISIBLE As Boolean
    ReadOnly Property Param_COLUMN_INDEX_MAPPING_LIST As List(Of String)
  End Interface

  ''' <summary>
  ''' View model of the profile buffer grid.
  ''' </summary>
  Public Class ProfileBufferViewModel
    Inherits NORLANIA.General.WPF.ViewModelBase

    Public Sub New(ByVal aFeature As IProfileBufferFeature,
                   ByVal aModel As DeviceDescriptionArrayOfStructSimpleTypeModel,
                   ByVal aOwnerForm As Object,
                   ByVal aCmdHeader As Object,
                   ByVal aDeviceInfo As Object,
                   ByVal aParameters As Dictionary(Of String, String))
      Feature = aFeature
      Model = aModel
      OwnerForm = aOwnerForm
      CmdHeader = aCmdHeader
      DeviceInfo = aDeviceInfo
      Parameters = If(aParameters, New Dictionary(Of String, String))
    End Sub

    Public ReadOnly Property Feature As IProfileBufferFeature
    Public ReadOnly Property Model As DeviceDescriptionArrayOfStructSimpleTypeModel
    Public ReadOnly Property OwnerForm As Object
    Public ReadOnly Property CmdHeader As Object
    Public ReadOnly Property DeviceInfo As Object
    Public ReadOnly Property Parameters As Dictionary(Of String, String)

  End Class

  ''' <summary>
  ''' View model of the E355 profile buffer grid; ripple telegram logs also know the ripple
  ''' driver protocol.
  ''' </summary>
  Public Class E355ProfileBufferViewModel
    Inherits ProfileBufferViewModel

    Public Sub New(ByVal aFeature As IProfileBufferFeature,
                   ByVal aModel As DeviceDescriptionArrayOfStructSimpleTypeModel,
                   ByVal aOwnerForm As Object,
                   ByVal aCmdHeader As Object,
                   ByVal aDeviceInfo As Object,
                   ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aFeature, aModel, aOwnerForm, aCmdHeader, aDeviceInfo, aParameters)
    End Sub

    Public Property RippleDriverProtocolType As String

  End Class

  ''' <summary>
  ''' The WPF view of an E355 profile buffer.
  ''' </summary>
  Public Class E355DeviceDescriptionProfileBufferView
    Public Property DataContext As Object

    ''' <summary>
    ''' Where the program hands the view to a WPF host: fails, since there is no WPF.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal aView As E355DeviceDescriptionProfileBufferView) As System.Windows.Controls.UserControl
      Throw NORLANIA.dMAP.Client.WPF.WpfStandIn.NotAvailable("the profile buffer view is no WPF control")
    End Operator
  End Class

End Namespace
