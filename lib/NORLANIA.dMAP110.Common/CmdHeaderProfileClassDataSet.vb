Imports System.ComponentModel
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the profile-buffer commands (COSEM profile generic class). The selector and
  ''' time-base settings are Parameters rows of the header, so they travel with it:
  ''' BufferSelector1Supported and TimeBaseEnabled (set by the business layer, "True"/"False"),
  ''' BufferSelector1Option (a BufferSelector1Options name), BufferSelector1FromVisibleValue and
  ''' BufferSelector1ToVisibleValue (set by the program). The buffer attribute is the
  ''' ModelMapping row whose LogicalID is "Buffer" (or whose ModelID is "Obj.2").
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderProfileClassDataSet
    Inherits CmdDataSet

    Public Const PARAMETER_BUFFERSELECTOR1SUPPORTED As String = "BufferSelector1Supported"
    Public Const PARAMETER_TIMEBASEENABLED As String = "TimeBaseEnabled"
    Public Const PARAMETER_BUFFERSELECTOR1OPTION As String = "BufferSelector1Option"
    Public Const PARAMETER_BUFFERSELECTOR1FROM As String = "BufferSelector1FromVisibleValue"
    Public Const PARAMETER_BUFFERSELECTOR1TO As String = "BufferSelector1ToVisibleValue"

    ''' <summary>How much of a buffer is read. All (0) reads everything; the others a range.</summary>
    Public Enum BufferSelector1Options As Integer
      All = 0
      ShowAllData = All
      COMPLETE_PROFILE = All
      From_To = 1
      FromTo = From_To
      Range = From_To
      LastDay = 2
      LastMonth = 3
      FromToEntries = 4
      SelectProfiles = 5
      ProfileSelectorForConventionalMeters = 6
    End Enum

    ''' <summary>Prefix with which a captured value is shown: none, kilo or mega.</summary>
    Public Enum CaptureObjectsFactorTypes As Integer
      FACTOR_ONE = 0
      Version = FACTOR_ONE
      FACTOR_KILO = 1
      CommendableReduced = FACTOR_KILO
      kilo = FACTOR_KILO
      kFactor = FACTOR_KILO
      FACTOR_MEGA = 2
      Commendable = FACTOR_MEGA
      mega = FACTOR_MEGA
      MFactor = FACTOR_MEGA
    End Enum

    ''' <summary>Attributes of the profile generic class; the value is the attribute index.</summary>
    Public Enum CosemAttributeReferences As Integer
      LogicalName = 1
      Buffer = 2
      CaptureObjects = 3
      CapturePeriod = 4
      SortMethod = 5
      SortObject = 6
      EntriesInUse = 7
      ProfileEntries = 8
    End Enum

    Private m_CaptureObjectsFactors As New List(Of CaptureObjectsFactorTypes)
    Private m_ModelObjectReferences As New Dictionary(Of CosemAttributeReferences, DeviceDescriptionDataSet.AttributesRow)

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>The option of that name (case ignored); All for an unknown one.</summary>
    Public Shared Function CBufferSelector1Options(ByVal anOption As String) As BufferSelector1Options
      Dim lResult As BufferSelector1Options
      If Not String.IsNullOrEmpty(anOption) AndAlso [Enum].TryParse(anOption.Trim(), True, lResult) AndAlso [Enum].IsDefined(GetType(BufferSelector1Options), lResult) Then
        Return lResult
      End If
      Return BufferSelector1Options.All
    End Function

    ''' <summary>
    ''' The scaler_unit attribute that belongs to a value attribute: attribute 3 of a register
    ''' or extended register (class 3, 4), attribute 4 of a demand register (class 5). Nothing for
    ''' other classes or when the object has no such attribute.
    ''' </summary>
    Public Shared Function GetUnitScalerAttribute(ByVal aValueAttribute As DeviceDescriptionDataSet.AttributesRow) As DeviceDescriptionDataSet.AttributesRow
      If aValueAttribute Is Nothing Then Return Nothing
      Dim lObject As DeviceDescriptionDataSet.ObjectsRow = aValueAttribute.ParentObject
      If lObject Is Nothing Then Return Nothing
      Select Case CInt(lObject.ClassID)
        Case 3, 4
          Return lObject.FindAttributeBy(3)
        Case 5
          Return lObject.FindAttributeBy(4)
        Case Else
          Return Nothing
      End Select
    End Function

#Region "Settings (Parameters rows)"

    Public Property BufferSelector1Supported() As Boolean
      Get
        Return Me.GetBooleanParameter(PARAMETER_BUFFERSELECTOR1SUPPORTED, False)
      End Get
      Set(ByVal value As Boolean)
        Me.SetParameterValue(PARAMETER_BUFFERSELECTOR1SUPPORTED, value.ToString())
      End Set
    End Property

    Public Property TimeBaseEnabled() As Boolean
      Get
        Return Me.GetBooleanParameter(PARAMETER_TIMEBASEENABLED, False)
      End Get
      Set(ByVal value As Boolean)
        Me.SetParameterValue(PARAMETER_TIMEBASEENABLED, value.ToString())
      End Set
    End Property

    Public Property BufferSelector1Option() As BufferSelector1Options
      Get
        Return CBufferSelector1Options(Me.GetParameterValue(PARAMETER_BUFFERSELECTOR1OPTION))
      End Get
      Set(ByVal value As BufferSelector1Options)
        Me.SetParameterValue(PARAMETER_BUFFERSELECTOR1OPTION, value.ToString())
      End Set
    End Property

    Public Property BufferSelector1FromVisibleValue() As String
      Get
        Return Me.GetParameterValue(PARAMETER_BUFFERSELECTOR1FROM, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_BUFFERSELECTOR1FROM, value)
      End Set
    End Property

    Public Property BufferSelector1ToVisibleValue() As String
      Get
        Return Me.GetParameterValue(PARAMETER_BUFFERSELECTOR1TO, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_BUFFERSELECTOR1TO, value)
      End Set
    End Property

    ''' <summary>One prefix per data column of the buffer (column 1 is entry 0).</summary>
    <Browsable(False)>
    Public Property CaptureObjectsFactors() As List(Of CaptureObjectsFactorTypes)
      Get
        Return m_CaptureObjectsFactors
      End Get
      Set(ByVal value As List(Of CaptureObjectsFactorTypes))
        If value Is Nothing Then value = New List(Of CaptureObjectsFactorTypes)
        m_CaptureObjectsFactors = value
      End Set
    End Property

#End Region

#Region "Model references"

    ''' <summary>
    ''' Resolves the profile attributes named in ModelMapping against the device description
    ''' (after it has been loaded from a file or read from the device).
    ''' </summary>
    Public Sub InitializeModelObjectMappings(ByVal aDeviceData As DataSet)
      m_ModelObjectReferences.Clear()
      Dim lDeviceDescription As DeviceDescriptionDataSet = TryCast(aDeviceData, DeviceDescriptionDataSet)
      If lDeviceDescription Is Nothing Then Return
      For Each lReference As CosemAttributeReferences In [Enum].GetValues(GetType(CosemAttributeReferences))
        Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = Me.ResolveAttribute(lDeviceDescription, lReference)
        If lAttribute IsNot Nothing Then m_ModelObjectReferences(lReference) = lAttribute
      Next
    End Sub

    ''' <summary>The attribute of the profile object in the device description, or Nothing.</summary>
    Public Function GetModelObjectReference(ByVal aDeviceData As DataSet, ByVal aReference As CosemAttributeReferences) As DeviceDescriptionDataSet.AttributesRow
      Dim lDeviceDescription As DeviceDescriptionDataSet = TryCast(aDeviceData, DeviceDescriptionDataSet)
      If lDeviceDescription Is Nothing Then Return Nothing
      Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = Nothing
      If m_ModelObjectReferences.TryGetValue(aReference, lAttribute) AndAlso lAttribute.RowState <> DataRowState.Detached AndAlso lAttribute.Table IsNot Nothing AndAlso lAttribute.Table.DataSet Is lDeviceDescription Then
        Return lAttribute
      End If
      lAttribute = Me.ResolveAttribute(lDeviceDescription, aReference)
      If lAttribute IsNot Nothing Then m_ModelObjectReferences(aReference) = lAttribute
      Return lAttribute
    End Function

    ''' <summary>The ModelMapping row of an attribute: LogicalID = its name, else ModelID "Obj.&lt;index&gt;".</summary>
    Protected Function FindModelMappingRow(ByVal aReference As CosemAttributeReferences) As ModelMappingRow
      For Each lRow As ModelMappingRow In Me.ModelMapping
        If String.Equals(lRow.LogicalID, aReference.ToString(), StringComparison.OrdinalIgnoreCase) Then Return lRow
      Next
      Dim lIndex As String = CInt(aReference).ToString(Globalization.CultureInfo.InvariantCulture)
      For Each lRow As ModelMappingRow In Me.ModelMapping
        Dim lParts As String() = lRow.ModelID.Split("."c)
        If lParts.Length = 2 AndAlso lParts(1) = lIndex Then Return lRow
      Next
      Return Nothing
    End Function

    Private Function ResolveAttribute(ByVal aDeviceDescription As DeviceDescriptionDataSet, ByVal aReference As CosemAttributeReferences) As DeviceDescriptionDataSet.AttributesRow
      Dim lRow As ModelMappingRow = Me.FindModelMappingRow(aReference)
      If lRow Is Nothing OrElse String.IsNullOrEmpty(lRow.ModelID) Then Return Nothing
      Dim lModelID As String = lRow.ModelID
      ' A field reference ("Obj.2.1") names its attribute by the first two parts.
      Dim lParts As String() = lModelID.Split("."c)
      If lParts.Length > 2 Then lModelID = lParts(0) & "." & lParts(1)
      Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aDeviceDescription.Attributes.FindByAttributeName("DD." & lModelID)
      If lAttribute Is Nothing Then lAttribute = aDeviceDescription.Attributes.FindByAttributeName(lModelID)
      Return lAttribute
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Header of the profile-buffer read commands. ActiveBlCommandAction (a Parameters row)
  ''' tells the business layer which step of the read to run.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderReadProfileBufferDataSet
    Inherits CmdHeaderProfileClassDataSet

    Public Const PARAMETER_ACTIVEBLCOMMANDACTION As String = "ActiveBlCommandAction"

    ''' <summary>Steps of a profile-buffer read. None (0) means no step chosen yet.</summary>
    Public Enum BlCommandActions As Integer
      None = 0
      OpenSession
      GuiLayer1
      ReadBufferAttributes
      ReadCaptureObjects
      ReadBufferSelector
      GetBufferSelector
      SelectBufferSelector
      SetBufferSelector
      SetSelector
      BufferSelectorIsKnown
      ReadBuffer
      ReadBufferField
      CloseSession
    End Enum

    Public Sub New()
      MyBase.New()
    End Sub

    Public Property ActiveBlCommandAction() As BlCommandActions
      Get
        Dim lValue As String = Me.GetParameterValue(PARAMETER_ACTIVEBLCOMMANDACTION)
        Dim lResult As BlCommandActions
        If Not String.IsNullOrEmpty(lValue) AndAlso [Enum].TryParse(lValue.Trim(), True, lResult) Then Return lResult
        Return BlCommandActions.None
      End Get
      Set(ByVal value As BlCommandActions)
        Me.SetParameterValue(PARAMETER_ACTIVEBLCOMMANDACTION, value.ToString())
      End Set
    End Property

  End Class

End Namespace
