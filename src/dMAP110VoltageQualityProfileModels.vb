' Provides two profile grid models for voltage quality read-outs that extend the column setup of
' dMAP110ProfileBufferModel. Each one first lets the base build the column, then repeats the
' lookup-coding type changes with its own list of types, and adds fixed exponent corrections keyed
' by logical name and attribute index. Both end by rebuilding the caption through GetColumnCaption
' so that the changed unit shows. The indicator model chooses between two correction tables by a
' model ID prefix. The quality model uses a single table whose entries differ for some attributes,
' two of which are shown in percent.
Imports NORLANIA.dMAP110.Client.Translation.Translator
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Indicator profile model; apart from its constructor, only column creation differs from the base
''' model.
''' </summary>
Public Class dMAP110VoltageQualityIndicatorProfileModel
    Inherits dMAP110ProfileBufferModel

    Public Sub New(aOwnerWindow As IWin32Window)
        MyBase.New(aOwnerWindow)
    End Sub

    ''' <summary>
    ''' Starts from the column the base returned, with the base's type, unit, multiplicator and
    ''' format already applied, so the steps below read and adjust those values rather than the raw
    ''' field settings.
    ''' </summary>
    Public Overrides Function CreateDataColumnAt(ByVal aDataColumnIndex As Integer, ByVal aColumnField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow, ByVal aIsReadOnly As Boolean) As System.Data.DataColumn
        Dim lDataColumn As DataColumn = MyBase.CreateDataColumnAt(aDataColumnIndex, aColumnField, aIsReadOnly)

        ' 2012-07-04: Daten richtig interpretieren

        ' Adjust values in dependence of capture object

        If GridColumnVisibleObjectLogicalName(aDataColumnIndex) <> "" Then ' only for map- code lookup
            If Not GridColumnAttributeIndex(aDataColumnIndex) = 0 Then
                Dim lGridColumnFieldType As CosemDataType = Nothing
                ' GridColumnFieldType is a string, and assigning it converts it to CosemDataType.
                ' An empty string leaves the variable as Nothing, and the coding step is then
                ' skipped.
                If Not String.IsNullOrEmpty(GridColumnFieldType(aDataColumnIndex)) Then ' geht nicht vor Property set/get - übergegeben als N aber als Double zurük
                    lGridColumnFieldType = GridColumnFieldType(aDataColumnIndex)
                End If
                If Not IsNothing(lGridColumnFieldType) Then  ' andere dTypen bleiben wie sie sind
                    ' Called on the translator type itself, with the model ID taken from
                    ' DeviceInfo; the result selects how the field type is reshaped below.
                    Dim lErrorLookupTableCoding = Translation.Translator.GetErrorLookupTableCodingAtDlmsSelectType(GridColumnVisibleObjectLogicalName(aDataColumnIndex), GridColumnAttributeIndex(aDataColumnIndex), DeviceInfo.ModelId)
                    Select Case lErrorLookupTableCoding
                        ' Types in this list become string columns without a format and get the
                        ' hex unit. Octet strings only get the hex unit.
                        Case Translation.ErrorLookupTableCodings.OneBasedBitNr
                            Select Case lGridColumnFieldType
                                Case CosemTypes.CosemDataTypes.bitstring, CosemTypes.CosemDataTypes.date,
                                     CosemTypes.CosemDataTypes.datetime, CosemTypes.CosemDataTypes.long64,
                                     CosemTypes.CosemDataTypes.unsigned, CosemTypes.CosemDataTypes.time
                                    GridColumnDataType(aDataColumnIndex) = GetType(System.String)
                                    SetDataColumnCaptionUnitToHex(lDataColumn)
                                    GridColumnFormat(aDataColumnIndex) = String.Empty
                                Case CosemTypes.CosemDataTypes.octetstring
                                    SetDataColumnCaptionUnitToHex(lDataColumn)  ' set Caption and Unit to Hex
                            End Select

                        ' Octet strings coded as enum values become Double columns without
                        ' decimals (format F0), which the base's value update fills from hex text.
                        Case Translation.ErrorLookupTableCodings.EnumValue
                            Select Case lGridColumnFieldType
                                Case CosemTypes.CosemDataTypes.octetstring ' change dlms select type to double
                                    GridColumnDataType(aDataColumnIndex) = GetType(System.Double)
                                    GridColumnFormat(aDataColumnIndex) = "F0"
                            End Select

                        Case Else

                            Select Case lGridColumnFieldType
                                Case CosemTypes.CosemDataTypes.octetstring
                                    SetDataColumnCaptionUnitToHex(lDataColumn)  ' set Caption and Unit to Hex
                            End Select
                    End Select

                End If
            End If
        End If

        ' correct the field multiplicator and change format in dependency of object logical name [ObisCode + Attribute index]
        ' this is needed because some MAP- Codes have the wrong multiplicators, so they want to change them

        If 0 < aDataColumnIndex AndAlso aDataColumnIndex < (GuiCmdHeader.CaptureObjectsFactors.Count + 1) Then
            ' Only Double columns are rescaled. Column 0 is skipped, and column i reads
            ' capture-object factor i - 1. The correction works on the base-10 exponent of the
            ' multiplicator that the base left.
            If GetType(System.Double) = GridColumnDataType(aDataColumnIndex) Then
                Dim lCaptureObjectsFactor As CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes = GuiCmdHeader.CaptureObjectsFactors(aDataColumnIndex - 1)
                ' Example: a multiplicator of 1 gives exponent 0. The case "0-0:199.125.0;2"
                ' lowers it to -3, so the multiplicator becomes 0.001 and the format F3.
                Dim lFactor As Double = Math.Log10(GridColumnFieldMultiplicator(aDataColumnIndex))
                Dim lFormat As String = GridColumnFormat(aDataColumnIndex)
                Dim lNewFieldUnit As String = Nothing
                ' A kFactor or MFactor entry lowers the exponent by 3 or 6 and puts "k" or "M" in
                ' front of the unit. Without such an entry, the object and attribute pair decides.
                Select Case lCaptureObjectsFactor
                    Case CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.kFactor
                        lFactor -= 3
                        lNewFieldUnit = "k"
                    Case CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.MFactor
                        lFactor -= 6
                        lNewFieldUnit = "M"
                    Case Else
                        ' The key is "logical name;attribute index", in the same form as the case
                        ' strings below.
                        Dim lObjectMapCode As String = String.Format("{0};{1}", GridColumnVisibleObjectLogicalName(aDataColumnIndex), GridColumnAttributeIndex(aDataColumnIndex))
                        ' Models with this ID prefix use a table in which attribute 6 of
                        ' 0-0:199.125.0 is lowered by 1 and shown in percent, while other models
                        ' lower it by 3 without a unit change. Keys in neither table keep their
                        ' exponent. The cache field m_DeviceInfo is read directly here, and it
                        ' holds a value only after DeviceInfo has been read.
                        If Not String.IsNullOrEmpty(m_DeviceInfo.ModelId) AndAlso m_DeviceInfo.ModelId.StartsWith("E360") Then
                            Select Case lObjectMapCode
                                ' Voltage spannungsabgleich     0-0:199.125.0
                                Case "0-0:199.125.0;2"
                                    lFactor -= 3
                                Case "0-0:199.125.0;3"
                                    lFactor -= 3
                                Case "0-0:199.125.0;4"
                                    lFactor -= 3
                                Case "0-0:199.125.0;5"
                                    lFactor -= 3
                                    ' Current Stromabgleich        0-0:199.134.0
                                Case "0-0:199.134.0;2"
                                    lFactor -= 3
                                Case "0-0:199.134.0;3"
                                    lFactor -= 3
                                Case "0-0:199.134.0;6"
                                    lFactor -= 3
                                    ' Power Leistung              0-0:199.144.0
                                Case "0-0:199.144.0;2"
                                    lFactor -= 3
                                Case "0-0:199.144.0;3"
                                    lFactor -= 3
                                    ' Power Factor                0-0:199.145.0
                                Case "0-0:199.145.0;2"
                                    lFactor -= 3
                                Case "0-0:199.145.0;3"
                                    lFactor -= 3
                                    ' Phase Angle (Ohne TOU/Block)0-0:199.125.0
                                Case "0-0:199.125.0;6"
                                    ' Exponent -1 with "%" in front of the unit: a multiplicator
                                    ' of 1 becomes 0.1 with format F1.
                                    lFactor -= 1
                                    lNewFieldUnit = "%"
                            End Select
                        Else    ' default
                            Select Case lObjectMapCode
                                ' Voltage spannungsabgleich     0-0:199.125.0
                                Case "0-0:199.125.0;2"
                                    lFactor -= 3
                                Case "0-0:199.125.0;3"
                                    lFactor -= 3
                                Case "0-0:199.125.0;4"
                                    lFactor -= 3
                                Case "0-0:199.125.0;5"
                                    lFactor -= 3
                                Case "0-0:199.125.0;6"
                                    lFactor -= 3
                                    ' Current Stromabgleich        0-0:199.134.0
                                Case "0-0:199.134.0;2"
                                    lFactor -= 3
                                Case "0-0:199.134.0;3"
                                    lFactor -= 3
                                Case "0-0:199.134.0;6"
                                    lFactor -= 3
                                    ' Power Leistung              0-0:199.144.0
                                Case "0-0:199.144.0;2"
                                    lFactor -= 3
                                Case "0-0:199.144.0;3"
                                    lFactor -= 3
                                    ' Power Factor                0-0:199.145.0
                                Case "0-0:199.145.0;2"
                                    lFactor -= 3
                                Case "0-0:199.145.0;3"
                                    lFactor -= 3
                            End Select
                        End If
                End Select

                GridColumnFieldMultiplicator(aDataColumnIndex) = Math.Pow(10, lFactor)
                ' The chosen prefix goes in front of the current unit. When no prefix was chosen,
                ' an existing unit is kept as it is.
                GridColumnFieldUnit(aDataColumnIndex) = lNewFieldUnit + GridColumnFieldUnit(aDataColumnIndex)

                ' A negative exponent sets that many decimals, so -3 gives "F3". Otherwise the
                ' earlier format stays.
                If lFactor < 0 Then
                    lFormat = "F" & Math.Abs(lFactor)
                    GridColumnFormat(aDataColumnIndex) = lFormat
                End If
            End If    ' Typ double
        End If

        If Not String.IsNullOrEmpty(GridColumnVisibleObjectLogicalName(aDataColumnIndex)) Then
            ' The caption is rebuilt last so that the prefixed unit and any hex unit appear in it.
            lDataColumn.Caption = GetColumnCaption(aDataColumnIndex)
        End If
        Return lDataColumn
    End Function

End Class

''' <summary>
''' Quality profile model: the same steps as the indicator model, but with one correction table for
''' all device models.
''' </summary>
Public Class dMAP110VoltageQualityProfileModel
    Inherits dMAP110ProfileBufferModel

    Public Sub New(aOwnerWindow As IWin32Window)
        MyBase.New(aOwnerWindow)
    End Sub

    ''' <summary>
    ''' Like the indicator model, it builds on the column the base has already adjusted, including
    ''' its multiplicator, unit and format.
    ''' </summary>
    Public Overrides Function CreateDataColumnAt(ByVal aDataColumnIndex As Integer, ByVal aColumnField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow, ByVal aIsReadOnly As Boolean) As System.Data.DataColumn
        Dim lDataColumn As DataColumn = MyBase.CreateDataColumnAt(aDataColumnIndex, aColumnField, aIsReadOnly)

        ' 2014-10-06: Daten richtig interpretieren
        ' 2012-08-07: Reihenfolge nach Vorgabe fSMP, drei oder vier decimal digits

        ' Adjust values in dependence of capture object

        If GridColumnVisibleObjectLogicalName(aDataColumnIndex) <> "" Then ' only for map code lookup
            ' Only columns with a non-zero attribute index and a known field type have their type,
            ' unit or format changed here.
            If Not GridColumnAttributeIndex(aDataColumnIndex) = 0 Then
                Dim lGridColumnFieldType As CosemDataType = Nothing
                If Not String.IsNullOrEmpty(GridColumnFieldType(aDataColumnIndex)) Then
                    lGridColumnFieldType = GridColumnFieldType(aDataColumnIndex)
                End If
                If Not IsNothing(lGridColumnFieldType) Then ' andere dTypen bleiben wie sie sind
                    Dim lErrorLookupTableCoding = Translation.Translator.GetErrorLookupTableCodingAtDlmsSelectType(GridColumnVisibleObjectLogicalName(aDataColumnIndex), GridColumnAttributeIndex(aDataColumnIndex), DeviceInfo.ModelId)
                    ' The branches match those of the indicator model: listed types become hex
                    ' string columns, enum-coded octet strings become numbers, and other codings
                    ' only mark octet strings as hex.
                    Select Case lErrorLookupTableCoding
                        Case Translation.ErrorLookupTableCodings.OneBasedBitNr
                            Select Case lGridColumnFieldType
                                Case CosemTypes.CosemDataTypes.bitstring, CosemTypes.CosemDataTypes.date,
                                     CosemTypes.CosemDataTypes.datetime, CosemTypes.CosemDataTypes.long64,
                                     CosemTypes.CosemDataTypes.unsigned, CosemTypes.CosemDataTypes.time
                                    GridColumnDataType(aDataColumnIndex) = GetType(System.String)
                                    SetDataColumnCaptionUnitToHex(lDataColumn)
                                    GridColumnFormat(aDataColumnIndex) = String.Empty
                                Case CosemTypes.CosemDataTypes.octetstring
                                    SetDataColumnCaptionUnitToHex(lDataColumn)  ' set Caption and Unit to Hex
                            End Select

                        Case Translation.ErrorLookupTableCodings.EnumValue
                            Select Case lGridColumnFieldType
                                Case CosemTypes.CosemDataTypes.octetstring ' change dlms select type to double
                                    GridColumnDataType(aDataColumnIndex) = GetType(System.Double)
                                    GridColumnFormat(aDataColumnIndex) = "F0"
                            End Select

                        Case Else

                            Select Case lGridColumnFieldType
                                Case CosemTypes.CosemDataTypes.octetstring
                                    SetDataColumnCaptionUnitToHex(lDataColumn)  ' set Caption and Unit to Hex
                            End Select
                    End Select

                End If
            End If
        End If

        ' correct the field multiplicator and change format in dependency of object logical name [ObisCode + Attribute index]
        ' this is needed because some MAP- Codes have the wrong multiplicators, so they want to change them

        If 0 < aDataColumnIndex AndAlso aDataColumnIndex < (GuiCmdHeader.CaptureObjectsFactors.Count + 1) Then
            ' Only Double columns are rescaled, and column i reads capture-object factor i - 1.
            If GetType(System.Double) = GridColumnDataType(aDataColumnIndex) Then
                Dim lCaptureObjectsFactor As CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes = GuiCmdHeader.CaptureObjectsFactors(aDataColumnIndex - 1)
                Dim lFactor As Double = Math.Log10(GridColumnFieldMultiplicator(aDataColumnIndex))
                Dim lFormat As String = GridColumnFormat(aDataColumnIndex)
                Dim lNewFieldUnit As String = Nothing
                Select Case lCaptureObjectsFactor
                    Case CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.kFactor
                        lFactor -= 3
                        lNewFieldUnit = "k"
                    Case CmdHeaderProfileClassDataSet.CaptureObjectsFactorTypes.MFactor
                        lFactor -= 6
                        lNewFieldUnit = "M"
                    Case Else
                        Dim lObjectMapCode As String = String.Format("{0};{1}", GridColumnVisibleObjectLogicalName(aDataColumnIndex), GridColumnAttributeIndex(aDataColumnIndex))
                        ' Differences from the indicator model's default table: attribute 5 of
                        ' 0-0:199.125.0 and attribute 3 of 0-0:199.134.0 are lowered by 1 and
                        ' shown in percent, attribute 10 of 0-0:199.125.0 is lowered by 3, and
                        ' attribute 6 of 0-0:199.125.0 is not corrected. Keys that are not listed
                        ' keep their exponent.
                        Select Case lObjectMapCode
                            ' Voltage spannungsabgleich     0-0:199.125.0
                            Case "0-0:199.125.0;2"
                                lFactor -= 3
                            Case "0-0:199.125.0;3"
                                lFactor -= 3
                            Case "0-0:199.125.0;4"
                                lFactor -= 3
                            Case "0-0:199.125.0;5"
                                ' Example: a multiplicator of 1 becomes 0.1 with format F1, and
                                ' the unit gets a leading "%".
                                lFactor -= 1
                                lNewFieldUnit = "%"
                            Case "0-0:199.125.0;10"
                                lFactor -= 3
                                ' Current Stromabgleich        0-0:199.134.0
                            Case "0-0:199.134.0;2"
                                lFactor -= 3
                            Case "0-0:199.134.0;3"
                                lFactor -= 1
                                lNewFieldUnit = "%"
                            Case "0-0:199.134.0;6"
                                lFactor -= 3
                                ' Power Leistung              0-0:199.144.0
                            Case "0-0:199.144.0;2"
                                lFactor -= 3
                            Case "0-0:199.144.0;3"
                                lFactor -= 3
                                ' Power Factor                0-0:199.145.0
                            Case "0-0:199.145.0;2"
                                lFactor -= 3
                            Case "0-0:199.145.0;3"
                                lFactor -= 3
                        End Select
                End Select

                ' The multiplicator is rebuilt as 10 raised to the corrected exponent, and the
                ' chosen prefix goes in front of the current unit.
                GridColumnFieldMultiplicator(aDataColumnIndex) = Math.Pow(10, lFactor)
                GridColumnFieldUnit(aDataColumnIndex) = lNewFieldUnit + GridColumnFieldUnit(aDataColumnIndex)

                ' A negative exponent sets that many decimals, so -1 gives "F1" and -3 gives "F3".
                If lFactor < 0 Then
                    lFormat = "F" & Math.Abs(lFactor)
                    GridColumnFormat(aDataColumnIndex) = lFormat
                End If
            End If    ' Typ double
        End If

        If Not String.IsNullOrEmpty(GridColumnVisibleObjectLogicalName(aDataColumnIndex)) Then
            ' The caption is rebuilt last so that the percent or kilo prefix appears inside the
            ' unit brackets.
            lDataColumn.Caption = GetColumnCaption(aDataColumnIndex)
        End If
        Return lDataColumn
    End Function

End Class
