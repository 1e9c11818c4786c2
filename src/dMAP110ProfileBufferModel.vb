' Adapts the generic profile buffer grid model to profile read-outs. Init must run first: it
' stores the command manager, translator, text manager and command header, and the open, save and
' Excel methods throw InvalidOperationException until it has run. While the grid is built,
' CreateDataColumnAt sets each column's type, unit, scale and format from the translator's lookup
' coding and the header's capture-object factors. GetColumnCaption then turns these into a unique
' caption, and UpdateDataColumnValueAt and GetDataColumnValueAt reshape raw values to match the
' chosen column type. Device information is built lazily from the header and cached until
' DisposeDataBinding clears it. Tooltips pass the text of unit-less or hex cells to an event
' analyser, and text export writes a short header before handing the open writer to
' BufferDataAsTextWriting handlers.
#Region "Imports"

Imports System.IO
Imports System.Text
Imports NORLANIA.dMAP.ClientBase.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common

#End Region ' Imports

Public Class dMAP110ProfileBufferModel
  Inherits ProfileBufferModel

  ''' <summary>
  ''' Raised at the end of ExportTxtData, after the protocol, ID and optional date lines, with the
  ''' writer still open so that handlers can append the buffer rows to the same output. When the
  ''' call comes from SaveTxtFile, that method disposes the writer after the handlers return.
  ''' </summary>
  Public Event BufferDataAsTextWriting As EventHandler(Of StreamWriterValueEventArgs)

#Region "Fields"

  ''' <summary>
  ''' Message of the InvalidOperationException thrown by OpenXmlFile, SaveXmlFile, SaveTxtFile and
  ''' OpenWithExcel while Initialized is still False.
  ''' </summary>
  Public Const INVALID_OPERATION_EXCEPTION_MESSAGE As String = "Model not initialized (Init method)."
  ''' <summary>
  ''' Unit marker for columns shown in hexadecimal. Both cell tooltip overloads accept this unit the
  ''' same way as an empty unit or "-", so hex columns also get analyser tooltips.
  ''' </summary>
  Private Const FIELD_UNIT_HEX As String = "hex"

#End Region ' Fields

#Region "Properties"

  ''' <summary>
  ''' Nothing happens when the same row is assigned again, because the check compares references. A
  ''' different row is stored in the base. Only after Init, and only for a non-null row, does the
  ''' setter also set the grid title to "label - device ID" and copy the buffer-selector range from
  ''' the command header. A row assigned before Init leaves the title as it was.
  ''' </summary>
  Public Overrides Property ArrayField As DeviceDescriptionDataSet.FieldsRow
    Get
      Return MyBase.ArrayField
    End Get
    Set(value As DeviceDescriptionDataSet.FieldsRow)
      If Not Object.ReferenceEquals(value, MyBase.ArrayField) Then
        MyBase.ArrayField = value
        If Me.Initialized AndAlso Not IsNothing(MyBase.ArrayField) Then
          MyBase.GridTableTitle = String.Format("{0} - {1}", CommandLabel, Me.GuiCmdHeader.DeviceInfo.DeviceID)
          MyBase.GridTableBufferSelector1FromVisibleValue = Me.GuiCmdHeader.BufferSelector1FromVisibleValue
          MyBase.GridTableBufferSelector1ToVisibleValue = Me.GuiCmdHeader.BufferSelector1ToVisibleValue
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Becomes True only as the last statement of Init, and no code in this class resets it.
  ''' </summary>
  Public ReadOnly Property Initialized As Boolean
    Get
      Return Me.m_Initialized
    End Get
  End Property

  Private ReadOnly Property CommandManager As Commands
    Get
      Return Me.m_CommandManager
    End Get
  End Property

  Protected ReadOnly Property Translator As Translation
    Get
      Return Me.m_Translator
    End Get
  End Property

  ''' <summary>
  ''' The header passed to Init, cast to the profile-class dataset; it is Nothing before Init.
  ''' </summary>
  Public ReadOnly Property GuiCmdHeader As CmdHeaderProfileClassDataSet
    Get
      Return Me.m_GuiCmdHeader
    End Get
  End Property

  Private ReadOnly Property GuiCmdType As GuiCmdBase.CommandTypes
    Get
      Return Me.m_GuiCmdType
    End Get
  End Property

  Public ReadOnly Property CommandLabel As String
    Get
      Return Me.m_CommandLabel
    End Get
  End Property

  ''' <summary>
  ''' Builds a DeviceInformation from the header's device info on first read and keeps it in
  ''' m_DeviceInfo. The value stays Nothing while there is no header or the header has no device
  ''' info. After DisposeDataBinding clears the cache, the next read builds it again.
  ''' </summary>
  Protected ReadOnly Property DeviceInfo As MAP.Common.IDeviceInformation
    Get
      If IsNothing(Me.m_DeviceInfo) _
        AndAlso Not IsNothing(Me.GuiCmdHeader) _
        AndAlso Not IsNothing(Me.GuiCmdHeader.DeviceInfo) Then
        Me.m_DeviceInfo = New DeviceInformation(Me.GuiCmdHeader.DeviceInfo.DeviceID, Me.GuiCmdHeader.DeviceInfo.ModelID, Me.GuiCmdHeader.DeviceInfo.Firmware, Me.GuiCmdHeader.DeviceInfo.ConfigID, Me.GuiCmdHeader.DeviceInfo.SWConfigID, Me.GuiCmdHeader.DeviceInfo.TransmittingContacts)
      End If

      Return Me.m_DeviceInfo
    End Get
  End Property

  ''' <summary>
  ''' Gives the base class the model ID, or an empty string while DeviceInfo cannot be built yet,
  ''' for example before Init.
  ''' </summary>
  Protected Overrides ReadOnly Property DeviceModelID As String
    Get
      If ((Not Me.DeviceInfo Is Nothing)) Then
        Return Me.DeviceInfo.ModelId

      Else
        Return String.Empty
      End If
    End Get
  End Property

#End Region ' Properties

#Region "Attribute"

  Private m_CommandManager As Commands = Nothing
  Private m_Translator As Translation = Nothing
  Private m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing
  Private m_GuiCmdHeader As CmdHeaderProfileClassDataSet = Nothing
  Private m_GuiCmdType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.InternalCmd
  Protected m_CommandLabel As String = Nothing
  ''' <summary>
  ''' The event and status analyser used by both cell tooltip overloads; each model instance has its
  ''' own.
  ''' </summary>
  Private m_EventAnalyser As New dMAPEventAndStatusMapperManager()
  ''' <summary>
  ''' Cache behind the DeviceInfo property. Derived models can read it directly, but it only holds a
  ''' value after DeviceInfo has been read at least once since the last DisposeDataBinding.
  ''' </summary>
  Protected m_DeviceInfo As MAP.Common.DeviceInformation = Nothing

  Private m_Initialized As Boolean = False

#End Region

#Region "Construction/Finalization"

  ''' <summary>
  ''' Cell editing is switched off, while saving as text and Excel export are switched on; both of
  ''' these export paths need Init before they are used.
  ''' </summary>
  Public Sub New(aOwnerWindow As IWin32Window)
    MyBase.New(aOwnerWindow)
    MyBase.EditEnabled = False
    MyBase.SaveAsTextEnabled = True
    MyBase.ExportToExcelEnabled = True
  End Sub

#End Region ' Construction/Finalization

#Region "Implementing Interface"

#End Region ' Implementing Interface

#Region "Overrides"

  ' %%%%%%%%%%%%%%%%%%%%%%%%%% IGridTableModelBase %%%%%%%%%%%%%%%%%%%%%%%%%%
#End Region

  ''' <summary>
  ''' Must be called before the file methods, and before ArrayField can set the title. aGuiCmdHeader
  ''' must be a CmdHeaderProfileClassDataSet, otherwise the CType conversion throws. The command
  ''' type is derived before it is used to look up the tree-text label. Initialized is set only
  ''' after every other value is in place, so an exception part-way through leaves the model
  ''' uninitialized.
  ''' </summary>
  Public Overridable Sub Init(aCommandManager As Commands, aTranslator As Translation, aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, aGuiCmdHeader As CmdDataSet)
    Me.m_CommandManager = aCommandManager
    Me.m_Translator = aTranslator
    Me.m_CommandAndTreeTextManager = aCommandAndTreeTextManager
    Me.m_GuiCmdHeader = CType(aGuiCmdHeader, CmdHeaderProfileClassDataSet)
    Me.m_GuiCmdType = GuiCmdBase.CCommandTypes(Me.m_GuiCmdHeader.Command.CommandTypeValue)

    Me.m_CommandLabel = Me.m_CommandAndTreeTextManager.GetCommandText(Me.m_GuiCmdHeader.Command.CommandName, Me.m_GuiCmdType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
    ' Whether entries with an invalid time stamp are skipped is looked up by command name and
    ' handed to the base.
    MyBase.SkipEntryByInvalidTimeStamp = Me.CommandManager.HasSkipEntryByInvalidTimeStamp(Me.m_GuiCmdHeader.Command.CommandName)
    Me.m_Initialized = True
  End Sub

  ''' <summary>
  ''' Clears the cached device information before the base releases its binding, so that the next
  ''' DeviceInfo read rebuilds it from the header held at that time.
  ''' </summary>
  Public Overrides Sub DisposeDataBinding(Optional aDoSuspendLayout As Boolean = False)
    Me.m_DeviceInfo = Nothing
    MyBase.DisposeDataBinding(aDoSuspendLayout)
  End Sub

  ''' <summary>
  ''' Rebuilds the array item table from the current ArrayField. Assigning that same row to
  ''' ArrayField again would not do this, because the setter ignores an unchanged reference.
  ''' </summary>
  Public Sub ReformatView()
    MyBase.FillArrayItemTable(MyBase.ArrayField, True)
  End Sub

  ''' <summary>
  ''' Lets the base create the column, then adjusts the base's per-column settings in three steps:
  ''' type, unit and format from the lookup coding; scale from the capture-object factor; and
  ''' finally the caption. Only columns that have a visible logical name and a non-zero attribute
  ''' index take the first step. Any caption written by SetDataColumnCaptionUnitToHex is replaced at
  ''' the end by GetColumnCaption, which shows the stored "hex" unit as " [hex]".
  ''' </summary>
  Public Overrides Function CreateDataColumnAt(aDataColumnIndex As Integer,
                                               aColumnField As DeviceDescriptionDataSet.FieldsRow,
                                               aIsReadOnly As Boolean) As System.Data.DataColumn
    Dim lDataColumn As System.Data.DataColumn = MyBase.CreateDataColumnAt(aDataColumnIndex, aColumnField, aIsReadOnly)

    If Not String.IsNullOrEmpty(MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex)) Then
      If Not (MyBase.GridColumnAttributeIndex(aDataColumnIndex) = 0) Then
        Dim lFieldType As MAP.Common.CosemDataType = Nothing
        ' The base keeps the field type as a string. An empty string leaves lFieldType as Nothing,
        ' and the coding step is then skipped.
        If (Not String.IsNullOrEmpty(MyBase.GridColumnFieldType(aDataColumnIndex))) Then
          lFieldType = CType(MyBase.GridColumnFieldType(aDataColumnIndex), MAP.Common.CosemDataType)
        End If

        If Not IsNothing(lFieldType) Then
          ' The coding depends on the logical name, the attribute index and the model ID.
          ' DeviceInfo is read here, so the header given to Init must carry device info.
          Select Case Translator.GetErrorLookupTableCodingAtDlmsSelectType(MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex), MyBase.GridColumnAttributeIndex(aDataColumnIndex), Me.DeviceInfo.ModelId)
            ' Unsigned integer columns become string columns without a format, so that
            ' UpdateDataColumnValueAt can store zero-padded hex text in them. Octet strings only
            ' get the hex unit and keep their type.
            Case Translation.ErrorLookupTableCodings.OneBasedBitNr
              Select Case lFieldType
                Case MAP.Common.CosemTypes.CosemDataTypes.UNSIGNED,
                     MAP.Common.CosemTypes.CosemDataTypes.LONG_UNSIGNED,
                     MAP.Common.CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED,
                     MAP.Common.CosemTypes.CosemDataTypes.LONG64_UNSIGNED,
                     CType(103, MAP.Common.CosemTypes.CosemDataTypes),
                     CType(122, MAP.Common.CosemTypes.CosemDataTypes)

                  MyBase.GridColumnDataType(aDataColumnIndex) = GetType(String)
                  Me.SetDataColumnCaptionUnitToHex(lDataColumn)

                  MyBase.GridColumnFormat(aDataColumnIndex) = String.Empty

                Case MAP.Common.CosemTypes.CosemDataTypes.OCTET_STRING '0x09
                  Me.SetDataColumnCaptionUnitToHex(lDataColumn)

              End Select

            ' Octet strings coded as enum values become numbers: UpdateDataColumnValueAt parses
            ' their hex text into an integer, which is shown with format F0, that is, without
            ' decimals.
            Case Translation.ErrorLookupTableCodings.EnumValue
              Select Case lFieldType
                Case MAP.Common.CosemTypes.CosemDataTypes.OCTET_STRING '0x09
                  MyBase.GridColumnDataType(aDataColumnIndex) = GetType(Double)
                  MyBase.GridColumnFormat(aDataColumnIndex) = "F0"

              End Select

            ' Any other coding shows octet strings with the hex unit and leaves every column type
            ' unchanged.
            Case Else
              Select Case lFieldType
                Case MAP.Common.CosemTypes.CosemDataTypes.OCTET_STRING '0x09
                  Me.SetDataColumnCaptionUnitToHex(lDataColumn)

              End Select
          End Select
        End If
      End If
    End If

    'check prefix "k" and "M" in CaptureObjects factor and add to Unit
    If (0 < aDataColumnIndex) AndAlso (aDataColumnIndex < (Me.GuiCmdHeader.CaptureObjectsFactors.Count + 1)) Then
      ' Only Double columns are rescaled, so the hex string columns set up above keep their text.
      ' Column 0 never reaches this step, and column i reads factor i - 1 from the header's list.
      If (GetType(Double) = MyBase.GridColumnDataType(aDataColumnIndex)) Then
        Dim _FactorPrefix As CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes = Me.GuiCmdHeader.CaptureObjectsFactors(aDataColumnIndex - 1)

        Select Case _FactorPrefix
          Case CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.kilo,
               CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.mega

            ' The adjustment works on the base-10 exponent of the multiplicator, lowered by 3 for
            ' kilo or 6 for mega, with the matching prefix put in front of the unit. Example: a
            ' multiplicator of 0.1 (exponent -1) with kilo gives exponent -4, so the multiplicator
            ' becomes 0.0001, the unit becomes "k" plus the old unit, and the format becomes F4.
            Dim _FieldMultiplicator As Double = Math.Log10(MyBase.GridColumnFieldMultiplicator(aDataColumnIndex))
            Dim _FieldFormat As String = MyBase.GridColumnFormat(aDataColumnIndex)
            Dim _Prefix As String = Nothing

            Select Case _FactorPrefix
              Case CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.kilo
                _FieldMultiplicator -= 3
                _Prefix = "k"

              Case CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.mega
                _FieldMultiplicator -= 6
                _Prefix = "M"

            End Select

            MyBase.GridColumnFieldMultiplicator(aDataColumnIndex) = Math.Pow(10, _FieldMultiplicator)
            MyBase.GridColumnFieldUnit(aDataColumnIndex) = String.Concat(_Prefix, MyBase.GridColumnFieldUnit(aDataColumnIndex))
            ' A negative exponent sets as many fixed decimals as its size. A zero or positive
            ' exponent keeps the format that was read before.
            If _FieldMultiplicator < 0 Then
              _FieldFormat = String.Concat("F", CStr(Math.Abs(_FieldMultiplicator)))
              MyBase.GridColumnFormat(aDataColumnIndex) = _FieldFormat
            End If
        End Select
      End If
    End If

    If Not String.IsNullOrEmpty(MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex)) Then
      ' The caption is rebuilt from the logical name, unit and type, replacing whatever the base
      ' and the steps above put there.
      lDataColumn.Caption = Me.GetColumnCaption(aDataColumnIndex)
    End If
    Return lDataColumn
  End Function

  ''' <summary>
  ''' Takes the base's value for the cell and then applies up to three conversions chosen by the
  ''' column. Octet strings with the HexAsString coding are decoded to text. Structure cells of one
  ''' class and subtype are joined into a single comma-separated text. Two attributes of another
  ''' class and subtype are turned into readable text or grouped digits.
  ''' </summary>
  Public Overrides Function GetDataColumnValueAt(aDataColumnIndex As Integer,
                                                 aColumnField As DeviceDescriptionDataSet.FieldsRow,
                                                 ByRef aSkipEntry As Boolean,
                                                 Optional ByVal aColumnFieldOfPreviousRow As DeviceDescriptionDataSet.FieldsRow = Nothing,
                                                 Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing,
                                                 Optional ByRef aIsValueFormated As Boolean = False) As Object
    Dim lValue As Object = MyBase.GetDataColumnValueAt(aDataColumnIndex,
                                                       aColumnField,
                                                       aSkipEntry,
                                                       aColumnFieldOfPreviousRow,
                                                       aDataColumnValueOfPreviousRow,
                                                       aIsValueFormated)
    Dim lColumnObisCode As String = MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex)
    Dim lColumnFieldType As MAP.Common.CosemDataType = CType(MyBase.GridColumnFieldType(aDataColumnIndex), MAP.Common.CosemDataType)
    Dim lObjectClassId As Integer = MyBase.GridColumnObjectClassId(aDataColumnIndex)
    Dim lAttributeIndex As Integer = MyBase.GridColumnAttributeIndex(aDataColumnIndex)
    Dim lObjectClassSubtypeId As Integer = MyBase.GridColumnObjectClassSubtypeId(aDataColumnIndex)

    If Not IsNothing(lColumnFieldType) Then

      ' Decoding happens only for octet-string columns whose coding is HexAsString. The base value
      ' is read as hex text and replaced by the text it encodes.
      Select Case Translator.GetErrorLookupTableCodingAtDlmsSelectType(lColumnObisCode, lAttributeIndex, Me.DeviceInfo.ModelId)
        Case Translation.ErrorLookupTableCodings.HexAsString
          If (lColumnFieldType = MAP.Common.CosemTypes.CosemDataTypes.OCTET_STRING) Then
            Dim data As String = lValue.ToString()
            lValue = MAP.Common.StringNumberConversionUtility.GetTextFromHex(data)
          End If
      End Select

    End If

    ' For this class and subtype, a structure cell shows its child values in child order,
    ' separated by ", ". For example, children 5, 7 and 9 give "5, 7, 9". A structure without
    ' children yields Nothing.
    If lObjectClassId = 15 _
        AndAlso lObjectClassSubtypeId = 26201 _
        AndAlso aColumnField.FieldTypeValue = MAP.Common.CosemTypes.CosemDataTypes.STRUCTURE Then

      lValue = Nothing

      If aColumnField.ChildFields.Count > 0 Then
        Dim structuredValue As New StringBuilder

        ' Each child is read through the base with the same column index and the same ByRef flags,
        ' so every child call can change aSkipEntry and aIsValueFormated as the caller sees them.
        For lIndex As Integer = 0 To aColumnField.ChildFields.Count - 1
          structuredValue.Append(MyBase.GetDataColumnValueAt(aDataColumnIndex,
                                                             aColumnField.ChildFields(lIndex),
                                                             aSkipEntry,
                                                             aColumnFieldOfPreviousRow,
                                                             aDataColumnValueOfPreviousRow,
                                                             aIsValueFormated).ToString)

          If lIndex < aColumnField.ChildFields.Count - 1 Then
            structuredValue.Append(", ")
          End If

        Next

        lValue = structuredValue
      End If
    End If

    '  - resolve fault by wrong values of UUID-string
    '  - show UUID-string with dashes
    ' ---------------------------------------------
    If lObjectClassId = 115 _
        AndAlso lObjectClassSubtypeId = 26082 Then

      ' The hex text is converted to ASCII text. The unit is then cleared and the caption rebuilt
      ' so that no unit suffix shows. This runs for every value read from the column, not once per
      ' column.
      If (lAttributeIndex = -3) Then ' Description
        Dim lStrValue As String = String.Empty
        Dim _hexString As String = CStr(lValue)
        Dim _startIndex As Integer = 0

        NORLANIA.General.Common.ExtString.ConvertHexStreamToAsciiText(_hexString, lStrValue, _startIndex, False, False, False)

        lValue = lStrValue

        MyBase.GridColumnFieldUnit(aDataColumnIndex) = String.Empty
        Me.GridData.Items.Columns(aDataColumnIndex).Caption = Me.GetColumnCaption(aDataColumnIndex)

      ElseIf (lAttributeIndex = 2) Then ' EventClassAttribute.30=UUID
        ' Only the first 18 hex characters are used. Shorter values stay as the base returned
        ' them.
        Dim uuid_Hex As String = CType(lValue, String)
        Dim uuid As New StringBuilder

        If 18 <= uuid_Hex.Length Then
          Dim hexValue As System.Numerics.BigInteger = 0

          ' The leading "0" keeps the number non-negative, because BigInteger parsing with
          ' AllowHexSpecifier treats a first digit from 8 to F as a sign bit. When parsing fails,
          ' the value and the caption are left unchanged.
          If (System.Numerics.BigInteger.TryParse("0" & uuid_Hex.Substring(0, 18),
                                                  Globalization.NumberStyles.AllowHexSpecifier,
                                                  Nothing,
                                                  hexValue)) Then
            ' The decimal value is left-padded to 20 digits and split into five groups of four,
            ' the last group keeping any further digits.
            ' Example: "0000000000000000FF" becomes 255 and shows as "0000-0000-0000-0000-0255".
            uuid_Hex = hexValue.ToString.PadLeft(20, "0"c)

            uuid.Append(uuid_Hex.Substring(0, 4))
            uuid.Append("-")
            uuid.Append(uuid_Hex.Substring(4, 4))
            uuid.Append("-")
            uuid.Append(uuid_Hex.Substring(8, 4))
            uuid.Append("-")
            uuid.Append(uuid_Hex.Substring(12, 4))
            uuid.Append("-")
            uuid.Append(uuid_Hex.Substring(16))

            lValue = uuid.ToString

            MyBase.GridColumnFieldUnit(aDataColumnIndex) = String.Empty
            Me.GridData.Items.Columns(aDataColumnIndex).Caption = Me.GetColumnCaption(aDataColumnIndex)

          End If
        End If
      End If
    End If

    Return lValue
  End Function

  ''' <summary>
  ''' Unit and scaler attributes for a value attribute are resolved by the profile-class header
  ''' dataset instead of the base lookup.
  ''' </summary>
  Protected Overrides Function GetDataColumnUnitScalerAttribute(aValueAttribute As DeviceDescriptionDataSet.AttributesRow) As DeviceDescriptionDataSet.AttributesRow
    Return CmdHeaderProfileClassDataSet.GetUnitScalerAttribute(aValueAttribute)
  End Function

  ''' <summary>
  ''' Builds a caption from the visible logical name. It first clears the unit for six fixed logical
  ''' names, then makes the name unique among the table's captions, and then appends " [unit]", or "
  ''' {type}" when the unit is Nothing. It also renames the other column it collides with, so a call
  ''' can change captions other than this one.
  ''' </summary>
  Protected Overridable Function GetColumnCaption(aDataColumnIndex As Integer) As String
    Dim _Columns As DataColumnCollection = Me.GridData.Items.Columns

    Dim lcolx As Integer = 0
    Dim lval As Integer = 0
    Dim lstrtxt As String = MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex)

    ' Columns with these logical names show no unit suffix, because their unit is cleared here,
    ' and the cleared unit stays stored in the base.
    If MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex) = "1-8:0.2.0" _
        OrElse MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex) = "1-0:0.2.0" _
        OrElse MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex) = "0-0:44.0.0" Then

      MyBase.GridColumnFieldUnit(aDataColumnIndex) = String.Empty
    End If

    If Me.GridColumnVisibleObjectLogicalName(aDataColumnIndex) = "1-1:0.2.0" _
        OrElse MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex) = "1-2:0.2.0" _
        OrElse MyBase.GridColumnVisibleObjectLogicalName(aDataColumnIndex) = "1-3:0.2.0" Then

      MyBase.GridColumnFieldUnit(aDataColumnIndex) = String.Empty
    End If

    'extend Lognames with vals to have unique column names
    Do
      ' Each pass scans all captions for one that equals the current text in another column,
      ' resolves that collision and starts again. The loop ends after a full scan without a match,
      ' when the For leaves lcolx equal to the column count; this also holds for an empty
      ' collection.
      For lcolx = 0 To _Columns.Count - 1
        If (String.Equals(lstrtxt, _Columns(lcolx).Caption)) And Not (lcolx = aDataColumnIndex) Then 'Same Column Text Yes, But NOT this Column
          lval += 1

          ' First collision: the other column becomes "name;ref" using its own attribute
          ' reference, and this text takes this column's reference; for example "X" against "X"
          ' gives "X;3" there and "X;2" here. A second collision numbers them, so the other column
          ' becomes "text 1" and this one "text 2". Any further collision replaces the trailing
          ' number with the current count, so "text 2" becomes "text 3".
          Select Case lval
            Case 1 ' Case 1 occures always when there are 2 columns with same header and lColCtr/lval = 1
              _Columns(lcolx).Caption = String.Format("{0};{1}", lstrtxt, CStr(Me.GridColumnDeviceSpecificAttributeReference(lcolx)))
              lstrtxt = String.Concat(lstrtxt, ";", CStr(Me.GridColumnDeviceSpecificAttributeReference(aDataColumnIndex)))

            Case 2
              _Columns(lcolx).Caption = String.Format("{0} {1}", lstrtxt, CStr(lval - 1))
              lstrtxt = String.Concat(lstrtxt, " ", CStr(lval))

            Case Else
              lstrtxt = String.Concat(lstrtxt.Substring(0, lstrtxt.Length - CStr(lval - 1).Length), CStr(lval))

          End Select

          Exit For
        End If
      Next
    Loop Until _Columns.Count = lcolx

    ' A unit of Nothing shows the field type in braces, if it is known. An empty unit or "-" adds
    ' nothing. Any other unit, including "hex", is shown in square brackets.
    If IsNothing(MyBase.GridColumnFieldUnit(aDataColumnIndex)) Then
      If Not String.IsNullOrEmpty(MyBase.GridColumnFieldType(aDataColumnIndex)) Then
        lstrtxt = String.Concat(lstrtxt, " {", MyBase.GridColumnFieldType(aDataColumnIndex), "}")
      End If
    ElseIf (0 < MyBase.GridColumnFieldUnit(aDataColumnIndex).Length _
        AndAlso Not String.Equals("-", MyBase.GridColumnFieldUnit(aDataColumnIndex))) Then ' [-]? - Caption

      lstrtxt = String.Concat(lstrtxt, " [", MyBase.GridColumnFieldUnit(aDataColumnIndex), "]")
    End If

    Return lstrtxt
  End Function

  ''' <summary>
  ''' Puts "hex" between the first "[" and the first "]" of the caption, so "Status [A]" becomes
  ''' "Status [hex]". Without a "[" it appends " [hex]". It also stores "hex" as the column's unit
  ''' by ordinal, and GetColumnCaption and the tooltips read that unit later.
  ''' </summary>
  Protected Sub SetDataColumnCaptionUnitToHex(aColumn As System.Data.DataColumn)
    Dim leftSBracket As Integer = aColumn.Caption.IndexOf("["c)

    If -1 < leftSBracket Then
      Dim rightSBracket As Integer = aColumn.Caption.IndexOf("]"c)
      aColumn.Caption = String.Format("{0}{1}{2}", aColumn.Caption.Substring(0, leftSBracket + 1), FIELD_UNIT_HEX, aColumn.Caption.Substring(rightSBracket, aColumn.Caption.Length - rightSBracket))
    Else
      aColumn.Caption &= " [hex]"
    End If

    MyBase.GridColumnFieldUnit(aColumn.Ordinal) = FIELD_UNIT_HEX
  End Sub

  ''' <summary>
  ''' Runs after the base has handled the value, and converts it to match the column type chosen in
  ''' CreateDataColumnAt. Unsigned integers in string columns become upper-case hex padded to 2, 4,
  ''' 8 or 16 digits depending on the type; for example, LONG_UNSIGNED 255 becomes "00FF". Values in
  ''' columns of other types pass through unchanged.
  ''' </summary>
  Protected Overrides Sub UpdateDataColumnValueAt(aDataColumnIndex As Integer,
                                                  ByRef aDataColumnValue As Object,
                                                  ByRef aSkipEntry As Boolean)

    MyBase.UpdateDataColumnValueAt(aDataColumnIndex, aDataColumnValue, aSkipEntry)

    Dim lFieldType As MAP.Common.CosemDataType = CType(MyBase.GridColumnFieldType(aDataColumnIndex), MAP.Common.CosemDataType)

    Select Case lFieldType
      Case MAP.Common.CosemTypes.CosemDataTypes.UNSIGNED,
           MAP.Common.CosemTypes.CosemDataTypes.LONG_UNSIGNED,
           MAP.Common.CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED,
           MAP.Common.CosemTypes.CosemDataTypes.LONG64_UNSIGNED,
           CType(103, MAP.Common.CosemTypes.CosemDataTypes),
           CType(122, MAP.Common.CosemTypes.CosemDataTypes)
        Dim lDataColumn = Me.GridData.Items.Columns(aDataColumnIndex)
        If (GetType(String) = MyBase.GridColumnDataType(aDataColumnIndex)) Then
          ' Hex returns upper-case digits without leading zeros, which the padding below restores.
          ' A negative value makes CULng throw an OverflowException.
          aDataColumnValue = Hex(CULng(aDataColumnValue))

          Select Case lFieldType
            Case MAP.Common.CosemTypes.CosemDataTypes.UNSIGNED
              aDataColumnValue = CStr(aDataColumnValue).PadLeft(2, "0"c)

            Case MAP.Common.CosemTypes.CosemDataTypes.LONG_UNSIGNED
              aDataColumnValue = CStr(aDataColumnValue).PadLeft(4, "0"c)

            Case MAP.Common.CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED,
                 CType(103, MAP.Common.CosemTypes.CosemDataTypes),
                 CType(122, MAP.Common.CosemTypes.CosemDataTypes)
              aDataColumnValue = CStr(aDataColumnValue).PadLeft(8, "0"c)

            Case MAP.Common.CosemTypes.CosemDataTypes.LONG64_UNSIGNED
              aDataColumnValue = CStr(aDataColumnValue).PadLeft(16, "0"c)

          End Select
        End If

      ' Octet strings in Double columns, which come from the EnumValue coding, are parsed from hex
      ' text; "0A1F", for example, becomes 2591. Convert.ToUInt64 throws on non-hex text or on
      ' more than 16 hex digits.
      Case MAP.Common.CosemTypes.CosemDataTypes.OCTET_STRING
        Dim lDataColumn = Me.GridData.Items.Columns(aDataColumnIndex)
        If (GetType(Double) = MyBase.GridColumnDataType(aDataColumnIndex)) Then
          aDataColumnValue = Convert.ToUInt64(CStr(aDataColumnValue), 16)
        End If

    End Select

  End Sub

  ''' <summary>
  ''' Loads a saved command result into a new array-info dataset. The bundle index defaults to 1
  ''' when -1 is passed. The XML is read with its schema, the result is bound to the grid, and the
  ''' title becomes the file name without extension before the visible object names are refreshed.
  ''' Init must have run first.
  ''' </summary>
  Public Overrides Sub OpenXmlFile(aFileName As String,
                                   Optional aBundleDataSetIndex As Integer = -1)
    If Me.Initialized Then

      Dim lArrayInfoDataSet As New ArrayFieldDataSet

      InitArrayInfoTable(lArrayInfoDataSet)

      If (-1 = aBundleDataSetIndex) Then aBundleDataSetIndex = 1

      'Read the bdf values and the cdf informations of the column description data table
      GuiCmdBaseClass.ReadXmlCommandResult(aFileName, aBundleDataSetIndex, lArrayInfoDataSet, XmlReadMode.ReadSchema)

      ' Binding comes before the title and the name update, which work on the newly bound grid
      ' data.
      InitDataBinding(lArrayInfoDataSet, True)
      MyBase.GridTableTitle = Path.GetFileNameWithoutExtension(aFileName)
      UpdateGridColumnObjectVisibleNames()
    Else
      Throw New System.InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
    End If

  End Sub

  ''' <summary>
  ''' Writes the command header together with the grid data and includes the schema, which
  ''' OpenXmlFile reads back with ReadSchema.
  ''' </summary>
  Public Overrides Sub SaveXmlFile(aFileName As String)
    If Me.Initialized Then
      GuiCmdBaseClass.WriteXmlCommandResult(aFileName,
                                          Me.GuiCmdHeader,
                                          MyBase.GridData,
                                          Nothing,
                                          XmlWriteMode.WriteSchema)
    Else
      Throw New System.InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
    End If
  End Sub

  ''' <summary>
  ''' Writes tab-separated header lines: protocol, device ID and, when the buffer selector option is
  ''' non-zero, the from/to range. It then raises BufferDataAsTextWriting so that handlers write the
  ''' data; with no handler attached, only these lines are written. It does not check Initialized
  ''' itself, but it needs the header that Init sets.
  ''' </summary>
  Public Overridable Sub ExportTxtData(ByVal [out] As StreamWriter)
    Dim lCmdHeader As CmdHeaderProfileClassDataSet = Me.GuiCmdHeader

    [out].WriteLine("Protocol:" & vbTab & Me.GuiCmdHeader.DeviceInfo.Protocol)
    [out].WriteLine("ID:" & vbTab & Me.GuiCmdHeader.DeviceInfo.DeviceID)

    If lCmdHeader.BufferSelector1Option <> 0 Then
      [out].WriteLine("FromDate:" & vbTab & lCmdHeader.BufferSelector1FromVisibleValue)
      [out].WriteLine("ToDate:" & vbTab & lCmdHeader.BufferSelector1ToVisibleValue)
    End If

    RaiseEvent BufferDataAsTextWriting(Me, New StreamWriterValueEventArgs([out]))

  End Sub
  Public Overrides Sub SaveTxtFile(aFileName As String)
    If Me.Initialized Then

      ' Stores the chosen folder on the main form before writing, so the folder is kept even if
      ' the write fails.
      My.Forms.dMAP110.MySaveAsDataPath = Path.GetDirectoryName(aFileName)

      ' An existing file is overwritten. The title and a blank line come before the lines written
      ' by ExportTxtData, and the writer is disposed when the Using block ends.
      Using [out] As New StreamWriter(aFileName, False)

        [out].WriteLine(MyBase.GridTableTitle)
        [out].WriteLine()
        Me.ExportTxtData([out])

      End Using
    Else
      Throw New System.InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
    End If
  End Sub

  ''' <summary>
  ''' Checks Init before handing the export to the base.
  ''' </summary>
  Public Overrides Sub OpenWithExcel(aOwner As IWin32Window,
                                     Optional aDefaultWorkbookName As String = Nothing)
    If Me.Initialized Then
      MyBase.OpenWithExcel(aOwner, aDefaultWorkbookName)
    Else
      Throw New System.InvalidOperationException(INVALID_OPERATION_EXCEPTION_MESSAGE)
    End If
  End Sub

#Region "ToolTip"

  Public Overrides Function GetColumnHeaderToolTipText(aColumnIndex As Integer) As String
    Dim ToolTipText As String = MyBase.GetColumnHeaderToolTipText(aColumnIndex)

    ' For column 1 with a positive capture period, appends the period in whole minutes using
    ' integer division; 900 seconds gives " (tm=15 min)" and 90 seconds gives " (tm=1 min)".
    If (1 = aColumnIndex AndAlso 0 < Me.GridTableCapturePeriodInSeconds) Then
      ToolTipText &= String.Format(" (tm={0} min)", Me.GridTableCapturePeriodInSeconds \ 60)
    End If

    Return ToolTipText
  End Function
  ''' <summary>
  ''' Returns an analyser text for a cell, or Nothing. Only initialized models, non-negative indexes
  ''' and columns whose unit is empty, "-" or "hex" are considered. Date and time types and the
  ''' excluded type codes get no tooltip, and any exception during the lookup also yields Nothing.
  ''' </summary>
  Public Overrides Function GetCellToolTipText(aRowIndex As Integer, aColumnIndex As Integer, aContent As String) As String
    Dim lToolTipText As String = Nothing

    If Me.Initialized _
      AndAlso (0 <= aColumnIndex) _
      AndAlso (0 <= aRowIndex) Then

      '... to get decoded CHECK values, ... tooltip for popup windows ...
      If (String.IsNullOrEmpty(MyBase.GridColumnFieldUnit(aColumnIndex)) OrElse
          (String.Equals("-", MyBase.GridColumnFieldUnit(aColumnIndex)) OrElse
            String.Equals(FIELD_UNIT_HEX, MyBase.GridColumnFieldUnit(aColumnIndex)))) Then

        Try
          If Not String.IsNullOrEmpty(MyBase.GridColumnFieldType(aColumnIndex)) Then
            Dim fieldType As CosemDataType = CType(MyBase.GridColumnFieldType(aColumnIndex), CosemDataType)

            If (Not (fieldType = CosemTypes.CosemDataTypes.DATE) AndAlso
                 Not (fieldType = CType(215, CosemTypes.CosemDataTypes)) AndAlso
                 Not (fieldType = CosemTypes.CosemDataTypes.TIME) AndAlso
                 Not (fieldType = CType(216, CosemTypes.CosemDataTypes)) AndAlso
                 Not (fieldType = CType(212, CosemTypes.CosemDataTypes))) Then
              ' For these types, only the last "(xx)" group is analysed: iStop - iStart = 3 means
              ' exactly two characters inside the parentheses, so "... (1A)" passes "1A" with
              ' length 2.
              If (fieldType = CType(213, CosemTypes.CosemDataTypes) _
                  OrElse fieldType = CosemTypes.CosemDataTypes.DATE_TIME) Then

                Dim iStart As Integer = aContent.LastIndexOf("("c)
                Dim iStop As Integer = aContent.LastIndexOf(")"c)

                If (-1 < iStart AndAlso 3 = iStop - iStart) Then
                  lToolTipText = m_EventAnalyser.GetAnalyserText(aContent.Substring(iStart + 1, 2),
                                                                 2,
                                                                 MyBase.GridColumnVisibleObjectLogicalName(aColumnIndex),
                                                                 MyBase.GridColumnAttributeIndex(aColumnIndex),
                                                                 Me.DeviceInfo,
                                                                 False)
                End If
              Else
                ' When the device-info firmware check is true, only logical names with group C
                ' "60", group D "0B" or "0A" and attribute reference 2 are analysed, and other
                ' columns get no tooltip. Otherwise the whole cell text is analysed.
                If Me.DeviceInfo.isPicassoFirmware() Then
                  Dim logicalName As String = MyBase.GridColumnObjectLogicalName(aColumnIndex)
                  Dim attributeReference As Integer = MyBase.GridColumnDeviceSpecificAttributeReference(aColumnIndex)
                  Dim groupC As String = NORLANIA.dMAP.Client.WPF.LogicalNameManager.GetGroupC(logicalName)
                  Dim groupD As String = NORLANIA.dMAP.Client.WPF.LogicalNameManager.GetGroupD(logicalName)

                  ' And binds more tightly than Or, so this reads as (C = 60 And D = 0B) Or (C =
                  ' 60 And D = 0A), and only then AndAlso the reference check.
                  If (groupC.Equals("60") And groupD.Equals("0B") Or groupC.Equals("60") And groupD.Equals("0A")) AndAlso attributeReference = 2 Then
                    lToolTipText = m_EventAnalyser.GetAnalyserText(aContent,
                                                                 aContent.Length,
                                                                 MyBase.GridColumnVisibleObjectLogicalName(aColumnIndex),
                                                                 MyBase.GridColumnAttributeIndex(aColumnIndex),
                                                                 Me.DeviceInfo,
                                                                 False)
                  End If

                Else
                  lToolTipText = m_EventAnalyser.GetAnalyserText(aContent,
                                                               aContent.Length,
                                                               MyBase.GridColumnVisibleObjectLogicalName(aColumnIndex),
                                                               MyBase.GridColumnAttributeIndex(aColumnIndex),
                                                               Me.DeviceInfo,
                                                               False)
                End If

              End If
            End If

          End If
        Catch ex As Exception
          ' do nothing
        End Try
      End If
    End If

    Return lToolTipText
  End Function
  ''' <summary>
  ''' Variant for cells whose meaning depends on another column. It only applies when
  ''' aColumnHeaderObis equals this column's "logicalName;attributeIndex" and
  ''' aDependentColumnHeaderObis splits on ";" into exactly two parts. The dependent column's value
  ''' in the same row goes to the analyser together with the cell text. If that column cannot be
  ''' found, the three-argument overload is used instead, and in every other case the result is
  ''' Nothing.
  ''' </summary>
  Public Overrides Function GetCellToolTipText(aRowIndex As Integer, aColumnIndex As Integer, aContent As String, aColumnHeaderObis As String, aDependentColumnHeaderObis As String) As String
    Dim lToolTipText As String = Nothing

    If Me.Initialized _
      AndAlso (0 <= aColumnIndex) _
      AndAlso (0 <= aRowIndex) Then

      '... to get decoded CHECK values, ... tooltip for popup windows ...
      If (String.IsNullOrEmpty(MyBase.GridColumnFieldUnit(aColumnIndex)) OrElse
          (String.Equals("-", MyBase.GridColumnFieldUnit(aColumnIndex)) OrElse
            String.Equals(FIELD_UNIT_HEX, MyBase.GridColumnFieldUnit(aColumnIndex)))) Then

        Try

          Dim columnIndexBaseObisCode As String = MyBase.GridColumnVisibleObjectLogicalName(aColumnIndex)
          Dim columnIndexAttributeIndex As Integer = MyBase.GridColumnAttributeIndex(aColumnIndex)

          If aColumnHeaderObis = String.Format("{0};{1}", columnIndexBaseObisCode, columnIndexAttributeIndex) Then
            Dim dependendObisArray As String() = aDependentColumnHeaderObis.Split(New Char() {";"c})
            If dependendObisArray.Count = 2 Then
              Dim dependentObisCode = dependendObisArray(0)
              Dim dependentAttributeIndex = dependendObisArray(1)

              Dim dependentColumnIndex As Integer = MyBase.GetColumnIndexByLogicalNameAndAttributeIndex(dependentObisCode, dependentAttributeIndex)
              ' The index must lie inside the column-info list, where -1 means that no column
              ' matched.
              If dependentColumnIndex > -1 And dependentColumnIndex < MyBase.GridData.ColumnInfos.Count Then
                Dim dependentData As String = MyBase.GetDataFromRowAtColumnIndex(aRowIndex, dependentColumnIndex)
                lToolTipText = m_EventAnalyser.GetAnalyserText(aContent,
                                                               dependentData,
                                                               aContent.Length,
                                                               MyBase.GridColumnVisibleObjectLogicalName(aColumnIndex),
                                                               MyBase.GridColumnAttributeIndex(aColumnIndex),
                                                               CType(Me.DeviceInfo, DeviceInformation),
                                                               False)

              Else
                lToolTipText = GetCellToolTipText(aRowIndex, aColumnIndex, aContent)
              End If

            End If
          End If
        Catch ex As Exception
          ' do nothing
        End Try
      End If
    End If

    Return lToolTipText
  End Function

#End Region ' ToolTip

End Class
