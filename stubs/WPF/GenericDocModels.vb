' Stand-in for the array and profile buffer models and views of NORLANIA.dMAP.GenericDoc.WPF (WPF is not available under Mono; see README).
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

Namespace NORLANIA.dMAP.GenericDoc.WPF

  ''' <summary>
  ''' Model of an array field of the device description.
  ''' </summary>
  Public Class DeviceDescriptionArrayModel

    Private m_ArrayField As DeviceDescriptionDataSet.FieldsRow

    Public Sub New(ByVal aArrayField As DeviceDescriptionDataSet.FieldsRow)
      m_ArrayField = aArrayField
    End Sub

    Public ReadOnly Property ArrayField As DeviceDescriptionDataSet.FieldsRow
      Get
        Return m_ArrayField
      End Get
    End Property

    Protected Sub SetArrayField(ByVal aArrayField As DeviceDescriptionDataSet.FieldsRow)
      m_ArrayField = aArrayField
    End Sub

  End Class

  ''' <summary>
  ''' Model of an array of structures of simple values, shown as a grid: its rows come from an
  ''' array field model that the derived class creates.
  ''' </summary>
  Public MustInherit Class DeviceDescriptionArrayOfStructSimpleTypeModel
    Inherits DeviceDescriptionArrayModel

    Protected m_ArrayFieldModel As ArrayFieldModel = Nothing

    Protected Sub New(ByVal aArrayField As DeviceDescriptionDataSet.FieldsRow)
      MyBase.New(aArrayField)
      CreateArrayFieldModel()
      If aArrayField IsNot Nothing Then SetArrayFieldRow(aArrayField)
    End Sub

    ''' <summary>
    ''' Creates m_ArrayFieldModel.
    ''' </summary>
    Protected MustOverride Sub CreateArrayFieldModel()

    Public ReadOnly Property ArrayFieldModel As ArrayFieldModel
      Get
        Return m_ArrayFieldModel
      End Get
    End Property

    ''' <summary>
    ''' Shows aArrayField: the grid model rebuilds its columns and rows from it.
    ''' </summary>
    Public Sub SetArrayFieldRow(ByVal aArrayField As DeviceDescriptionDataSet.FieldsRow)
      SetArrayField(aArrayField)
      If m_ArrayFieldModel IsNot Nothing Then m_ArrayFieldModel.ArrayField = aArrayField
    End Sub

  End Class

  ''' <summary>
  ''' Grid model of a profile buffer (capture objects as columns, entries as rows).
  ''' </summary>
  Public MustInherit Class DeviceDescriptionProfileBufferModel
    Inherits DeviceDescriptionArrayOfStructSimpleTypeModel

    Protected Sub New(ByVal aArrayField As DeviceDescriptionDataSet.FieldsRow)
      MyBase.New(aArrayField)
    End Sub

  End Class

  ''' <summary>
  ''' View model of the detail view of an array that is no grid.
  ''' </summary>
  Public Class DetailViewArrayViewModel
    Inherits NORLANIA.General.WPF.ViewModelBase

    Public Sub New(ByVal aModel As DeviceDescriptionArrayModel, ByVal aName As String)
      Model = aModel
      Name = aName
    End Sub

    Public ReadOnly Property Model As DeviceDescriptionArrayModel
    Public ReadOnly Property Name As String

  End Class

  ''' <summary>
  ''' The WPF view of a profile buffer; its data context is the buffer view model.
  ''' </summary>
  Public Class DeviceDescriptionProfileBufferView
    Public Property DataContext As Object
  End Class

End Namespace
