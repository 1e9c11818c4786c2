' Stand-in for the WPF device info of NORLANIA.dMAP110.Common (WpfDeviceInfo, WpfDeviceInfoFactory, WpfDeviceInfoPicasso): non-visual, written for real (WPF is not available under Mono; see README).
Imports System.Globalization
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' The device as a WPF feature sees it: identity, configuration string and the device
  ''' description, with lookups of the model rows a command maps by model ID.
  ''' </summary>
  Public Class WpfDeviceInfo
    Inherits NORLANIA.dMAP.Common.DeviceInfo

    Private ReadOnly m_DeviceDescription As DeviceDescriptionDataSet

    Public Sub New(ByVal aDlmsDeviceId As String, ByVal aModelId As String, ByVal aFirmware As String,
                   ByVal aConfigId As String, ByVal aSoftwareConfigId As String, ByVal aTransmittingContacts As String,
                   ByVal aDeviceDescription As DeviceDescriptionDataSet)
      MyBase.New(aDeviceDescription, Nothing)
      m_DeviceDescription = aDeviceDescription
      DlmsDeviceId = aDlmsDeviceId
      ModelId = aModelId
      FirmwareVersion = aFirmware
      ConfigurationString = aConfigId
      SoftwareConfigId = aSoftwareConfigId
      TransmittingContacts = aTransmittingContacts
    End Sub

    Public ReadOnly Property DeviceDescription As DeviceDescriptionDataSet
      Get
        Return m_DeviceDescription
      End Get
    End Property

    Public Property FirmwareVersion As String
    Public Property SoftwareConfigId As String
    Public Property TransmittingContacts As String

    Public Property IsAssociationObjectListLoaded As Boolean
    Public Property CurrentAssociationObjectList As Object

    ''' <summary>
    ''' True for a model ID of the E355 family ("E355" + model letter + version digits, e.g.
    ''' "E355A02"). It then sets aModelNumber from the letter (A = 1, B = 2, ...) and
    ''' aModelVersion from the digits, where they are present.
    ''' </summary>
    Public Function IsE355Family(ByVal aModelId As String, ByRef aModelNumber As Integer, ByRef aModelVersion As Integer) As Boolean
      Const FAMILY As String = "E355"
      If String.IsNullOrEmpty(aModelId) OrElse Not aModelId.StartsWith(FAMILY, StringComparison.OrdinalIgnoreCase) Then
        Return False
      End If
      Dim lRest As String = aModelId.Substring(FAMILY.Length)
      If lRest.Length > 0 AndAlso Char.IsLetter(lRest(0)) Then
        aModelNumber = AscW(Char.ToUpperInvariant(lRest(0))) - AscW("A"c) + 1
        Dim lDigits As String = New String(lRest.Substring(1).TakeWhile(Function(c) Char.IsDigit(c)).ToArray())
        Dim lVersion As Integer
        If Integer.TryParse(lDigits, NumberStyles.None, CultureInfo.InvariantCulture, lVersion) Then
          aModelVersion = lVersion
        End If
      End If
      Return True
    End Function

    ''' <summary>
    ''' The meter type: the leading letters and digits of the model ID ("E360G04" gives
    ''' "E360").
    ''' </summary>
    Public Function GetMeterType() As String
      If String.IsNullOrEmpty(ModelId) Then Return String.Empty
      Dim lLetters As String = New String(ModelId.TakeWhile(Function(c) Char.IsLetter(c)).ToArray())
      Dim lDigits As String = New String(ModelId.Substring(lLetters.Length).TakeWhile(Function(c) Char.IsDigit(c)).ToArray())
      Return lLetters & lDigits
    End Function

#Region " Model rows "

    ''' <summary>
    ''' The object of a model ID: a logical name ("0000600100FF", "0.0.96.1.0.255") or a class
    ''' and a logical name ("3_0100010800FF").
    ''' </summary>
    Public Function GetObjectRow(ByVal aModelId As String) As DeviceDescriptionDataSet.ObjectsRow
      If m_DeviceDescription Is Nothing OrElse String.IsNullOrEmpty(aModelId) Then Return Nothing
      Dim lSeparator As Integer = aModelId.IndexOf("_"c)
      Dim lClassId As Integer
      If lSeparator > 0 AndAlso Integer.TryParse(aModelId.Substring(0, lSeparator), NumberStyles.Integer, CultureInfo.InvariantCulture, lClassId) Then
        Dim lLogicalName As String = aModelId.Substring(lSeparator + 1)
        Return If(m_DeviceDescription.Objects.FindByLnAddress(lClassId, lLogicalName, False),
                  m_DeviceDescription.Objects.FindByObjectLogicalName(lLogicalName, False))
      End If
      Return m_DeviceDescription.Objects.FindByObjectLogicalName(aModelId, False)
    End Function

    ''' <summary>
    ''' The attribute of a model ID "object.index", or the attribute of that name
    ''' ("DD.&lt;model&gt;").
    ''' </summary>
    Public Function GetAttributeRow(ByVal aModelId As String) As DeviceDescriptionDataSet.AttributesRow
      If m_DeviceDescription Is Nothing OrElse String.IsNullOrEmpty(aModelId) Then Return Nothing
      Dim lByName = m_DeviceDescription.Attributes.FindByAttributeName(aModelId)
      If lByName IsNot Nothing Then Return lByName
      Dim lParts As String() = aModelId.Split("."c)
      Dim lIndex As Integer
      If lParts.Length < 2 OrElse Not Integer.TryParse(lParts(1), NumberStyles.Integer, CultureInfo.InvariantCulture, lIndex) Then Return Nothing
      Dim lObject = GetObjectRow(lParts(0))
      If lObject Is Nothing Then Return Nothing
      Return lObject.FindAttributeBy(lIndex, False)
    End Function

    ''' <summary>
    ''' The field of a model ID "object.attribute.field[.field...]" (each part after the
    ''' attribute indexes the child fields), or the field of that name.
    ''' </summary>
    Public Function GetFieldRow(ByVal aModelId As String) As DeviceDescriptionDataSet.FieldsRow
      If m_DeviceDescription Is Nothing OrElse String.IsNullOrEmpty(aModelId) Then Return Nothing
      Dim lByName = m_DeviceDescription.Fields.FindByFieldName(aModelId)
      If lByName IsNot Nothing Then Return lByName
      Dim lParts As String() = aModelId.Split("."c)
      If lParts.Length < 3 Then Return Nothing
      Dim lAttribute = GetAttributeRow(lParts(0) & "." & lParts(1))
      If lAttribute Is Nothing Then Return Nothing
      Dim lChildren As DeviceDescriptionDataSet.FieldsRow() = lAttribute.ChildFields
      Dim lField As DeviceDescriptionDataSet.FieldsRow = Nothing
      For i As Integer = 2 To lParts.Length - 1
        Dim lIndex As Integer
        If Not Integer.TryParse(lParts(i), NumberStyles.Integer, CultureInfo.InvariantCulture, lIndex) Then Return Nothing
        If lChildren Is Nothing OrElse lIndex < 0 OrElse lIndex >= lChildren.Length Then Return Nothing
        lField = lChildren(lIndex)
        lChildren = lField.ChildFields
      Next
      Return lField
    End Function

#End Region

    ''' <summary>
    ''' A Lanterel meter: the model IDs the main window counts as Lanterel (E360K01, E360L01,
    ''' E360K02, E360L02) or a model of the Lanterel variant prefix of DeviceInformation.
    ''' </summary>
    Public ReadOnly Property IsLanterel As Boolean
      Get
        If ModelId Is Nothing Then Return False
        For Each lModel As String In {"E360K01", "E360L01", "E360K02", "E360L02"}
          If ModelId.IndexOf(lModel, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
        Next
        Return HasVariantPrefix("Lanterel")
      End Get
    End Property

    ''' <summary>An OBTENEX meter: a model of the OBTENEX variant prefix of DeviceInformation.</summary>
    Public ReadOnly Property IsOBTENEX As Boolean
      Get
        Return HasVariantPrefix("OBTENEX")
      End Get
    End Property

    Private Function HasVariantPrefix(ByVal aVariant As String) As Boolean
      Dim lPrefix As String = Nothing
      Return ModelId IsNot Nothing AndAlso
             NORLANIA.MAP.Common.DeviceInformation.PicassoVariantPrefixes.TryGetValue(aVariant, lPrefix) AndAlso
             ModelId.StartsWith(lPrefix, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A Picasso meter: model ID starting with "E", except the E355 family (as
    ''' DeviceInformation.isPicassoFirmware).
    ''' </summary>
    Public ReadOnly Property IsPICASSO As Boolean
      Get
        Return ModelId IsNot Nothing AndAlso ModelId.StartsWith("E", StringComparison.OrdinalIgnoreCase) AndAlso
               Not ModelId.StartsWith("E355", StringComparison.OrdinalIgnoreCase)
      End Get
    End Property

  End Class

  ''' <summary>
  ''' WPF device info of a Picasso meter.
  ''' </summary>
  Public Class WpfDeviceInfoPicasso
    Inherits WpfDeviceInfo

    Public Sub New(ByVal aDlmsDeviceId As String, ByVal aModelId As String, ByVal aFirmware As String,
                   ByVal aConfigId As String, ByVal aSoftwareConfigId As String, ByVal aTransmittingContacts As String,
                   ByVal aDeviceDescription As DeviceDescriptionDataSet)
      MyBase.New(aDlmsDeviceId, aModelId, aFirmware, aConfigId, aSoftwareConfigId, aTransmittingContacts, aDeviceDescription)
    End Sub

  End Class

  Public NotInheritable Class WpfDeviceInfoFactory

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds the WPF device info of a read. Identity values not given (Nothing) are taken
    ''' from the device description's DD row where it has them.
    ''' </summary>
    Public Shared Function CreateWpfDeviceInfo(ByVal aDlmsDeviceId As String, ByVal aModelId As String, ByVal aFirmware As String,
                                               ByVal aConfigId As String, ByVal aSoftwareConfigId As String, ByVal aTransmittingContacts As String,
                                               ByVal aDeviceDescription As DeviceDescriptionDataSet) As WpfDeviceInfo
      Dim lDD As DeviceDescriptionDataSet.DDsRow = If(aDeviceDescription IsNot Nothing, aDeviceDescription.SingletonDD, Nothing)
      If lDD IsNot Nothing Then
        If aModelId Is Nothing AndAlso Not lDD.IsDDModelIDNull Then aModelId = lDD.DDModelID
        If aFirmware Is Nothing AndAlso Not lDD.IsDDFirmwareNull Then aFirmware = lDD.DDFirmware
      End If
      Return New WpfDeviceInfo(aDlmsDeviceId, aModelId, aFirmware, aConfigId, aSoftwareConfigId, aTransmittingContacts, aDeviceDescription)
    End Function

  End Class

  ''' <summary>
  ''' Stand-in for the Windows Forms host of several WPF elements: a plain panel that names
  ''' the element it was given (WPF content cannot be shown here).
  ''' </summary>
  Public Class ElementHostMultiElementControl
    Inherits Panel

    Private ReadOnly m_Caption As New Label() With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Private m_Child As Object

    Public Sub New()
      Controls.Add(m_Caption)
    End Sub

    ''' <summary>
    ''' The hosted WPF element.
    ''' </summary>
    Public Property Child As Object
      Get
        Return m_Child
      End Get
      Set(ByVal value As Object)
        m_Child = value
        m_Caption.Text = If(value Is Nothing, String.Empty, NORLANIA.dMAP.Client.WPF.WpfStandIn.NotAvailableMessage & ": " & value.GetType.Name)
      End Set
    End Property

    ''' <summary>
    ''' Where the program uses the host as a real ElementHost: fails, since there is no WPF.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal aHost As ElementHostMultiElementControl) As System.Windows.Forms.Integration.ElementHost
      Throw NORLANIA.dMAP.Client.WPF.WpfStandIn.NotAvailable("the WPF element host cannot be used")
    End Operator

  End Class

  ''' <summary>
  ''' Stand-in for the Windows Forms host of one WPF element.
  ''' </summary>
  Public Class ElementHostSingleElement
    Inherits ElementHostMultiElementControl
  End Class

End Namespace
