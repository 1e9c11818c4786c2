' Stand-in for the business layer's meter-configuration commands (consumer messages, retries, event filters, test output LED ...; the layer that talks to real meters is not available here; see README): answers their DataSet requests from and to the simulated meter's state.
Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The configuration commands whose dialog reads a device description: the header's model
    ''' mapping names the meter's objects (logical ID → model ID), the device description holds
    ''' one attribute "DD.&lt;model ID&gt;" per object with its value in the first field.
    ''' The meter keeps each value under the command's name and the logical ID; a key
    ''' "Param.&lt;label&gt;" is a command parameter (header Parameters row) instead, e.g. a
    ''' size limit or an event name. A write stores the values of the attributes the mapping
    ''' names, after checking all of them; a refused value stores nothing.
    ''' </summary>
    Public Class MeterConfigDeviceDescriptionHandler
        Implements IMeterCommandHandler

        ''' <summary>Prefix of a meter key that is a command parameter.</summary>
        Public Const PARAMETER_PREFIX As String = "Param."
        ''' <summary>Prefix of the device description's attribute names.</summary>
        Public Const DD_NAME As String = "DD"
        ''' <summary>Suffix of the parameter key "Param.&lt;key&gt;.MaxBytes" that limits an octet string.</summary>
        Public Const MAX_BYTES_SUFFIX As String = ".MaxBytes"

        ''' <summary>The commands this handler answers.</summary>
        Private Shared ReadOnly s_Commands As New HashSet(Of String)(StringComparer.Ordinal) From {
            "ConsumerMessages",
            "EngMenuMaxRetriesRetryTimeout",
            "EventFilters",
            "TestOutputLED"}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return s_Commands.Contains(aCommandName)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lCommandName As String = aCmdHeader.Command.CommandName
            If Not aMeter.KnowsCommand(lCommandName) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(lCommandName))
                Return
            End If

            If IsWrite(aCommandType) Then
                Dim lRefusal As String = Write(aMeter, lCommandName, aCmdHeader, TryCast(aCmdData, DeviceDescriptionDataSet))
                If lRefusal IsNot Nothing Then
                    aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.RefusalText(lRefusal))
                End If
            Else
                aCmdData = Read(aMeter, lCommandName, aCmdHeader)
            End If
        End Sub

        ''' <summary>
        ''' Fills the header's parameters and model mapping and answers the device description
        ''' with the meter's current values.
        ''' </summary>
        Private Shared Function Read(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCmdHeader As CmdDataSet) As DeviceDescriptionDataSet
            Dim lData As New DeviceDescriptionDataSet
            For Each lValue As KeyValuePair(Of String, String) In aMeter.GetValues(aCommandName)
                If lValue.Key.StartsWith(PARAMETER_PREFIX, StringComparison.Ordinal) Then
                    Dim lLabel As String = lValue.Key.Substring(PARAMETER_PREFIX.Length)
                    Dim lParameter As CmdDataSet.ParametersRow = aCmdHeader.Parameters.FindByLabel(lLabel)
                    If lParameter Is Nothing Then
                        aCmdHeader.Parameters.AddParametersRow(aCmdHeader.Command, lLabel, lValue.Value)
                    Else
                        lParameter.StringValue = lValue.Value
                    End If
                    Continue For
                End If

                Dim lModelId As String = GetModelId(aCommandName, lValue.Key)
                Dim lMapping As CmdDataSet.ModelMappingRow = aCmdHeader.ModelMapping.FindByLogicalID(lValue.Key)
                If lMapping Is Nothing Then
                    aCmdHeader.ModelMapping.AddModelMappingRow(lValue.Key, lModelId, "RW", "")
                Else
                    lModelId = lMapping.ModelID
                End If

                Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = lData.Attributes.AddAttributesRow(Nothing, 2, DD_NAME & "." & lModelId)
                lAttribute.AccessRight = "RW"
                lData.Fields.AddFieldsRow(lAttribute, Nothing, 0, lAttribute.AttributeName & ".value", GetFieldType(lValue.Value), lValue.Value)
            Next
            lData.AcceptChanges()
            Return lData
        End Function

        ''' <summary>
        ''' Stores the first field of every mapped attribute; returns why the meter refuses the
        ''' request (and stores nothing), or Nothing.
        ''' </summary>
        Private Shared Function Write(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCmdHeader As CmdDataSet, ByVal aData As DeviceDescriptionDataSet) As String
            If aData Is Nothing Then Return aCommandName & ": no data"

            Dim lNewValues As New List(Of KeyValuePair(Of String, String))
            For Each lMapping As CmdDataSet.ModelMappingRow In aCmdHeader.ModelMapping
                If lMapping.RowState = DataRowState.Deleted Then Continue For
                Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aData.Attributes.FindByAttributeName(DD_NAME & "." & lMapping.ModelID)
                If lAttribute Is Nothing Then Continue For
                Dim lFields As DeviceDescriptionDataSet.FieldsRow() = lAttribute.ChildFields
                If lFields.Length = 0 Then Continue For

                Dim lValue As String = lFields(0).FieldValue
                Dim lRefusal As String = CheckValue(aMeter, aCommandName, lMapping.LogicalID, lValue)
                If lRefusal IsNot Nothing Then Return lRefusal
                lNewValues.Add(New KeyValuePair(Of String, String)(lMapping.LogicalID, lValue))
            Next

            For Each lValue As KeyValuePair(Of String, String) In lNewValues
                aMeter.SetValue(aCommandName, lValue.Key, lValue.Value)
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The meter takes a value of the kind it holds: a number for a number, hexadecimal digits
        ''' (whole bytes, no more than its parameter "Param.&lt;key&gt;.MaxBytes" allows) for an octet string.
        ''' </summary>
        Private Shared Function CheckValue(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aKey As String, ByVal aValue As String) As String
            If String.IsNullOrEmpty(aValue) Then Return aKey & ": a value is required"
            Dim lCurrent As String = aMeter.GetValue(aCommandName, aKey)
            If String.IsNullOrEmpty(lCurrent) Then Return Nothing

            Dim lNumber As Double
            Select Case GetFieldType(lCurrent)
                Case CosemTypes.CosemDataTypes.Boolean
                    If Not IsBooleanText(aValue) Then Return aKey & ": True or False is required"
                Case CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED
                    If Not CommandDefinitions.TryParseNumber(aValue, lNumber) OrElse lNumber < 0 OrElse lNumber <> Math.Floor(lNumber) Then
                        Return aKey & ": a whole number is required"
                    End If
                Case CosemTypes.CosemDataTypes.OctetString
                    If aValue.Length Mod 2 <> 0 OrElse aValue.Trim("0123456789ABCDEFabcdef".ToCharArray()) <> "" Then
                        Return aKey & ": hexadecimal bytes are required"
                    End If
                    Dim lMaxBytes As Double
                    If CommandDefinitions.TryParseNumber(aMeter.GetValue(aCommandName, PARAMETER_PREFIX & aKey & MAX_BYTES_SUFFIX), lMaxBytes) AndAlso aValue.Length \ 2 > lMaxBytes Then
                        Return String.Format(CultureInfo.InvariantCulture, "{0}: at most {1} bytes", aKey, lMaxBytes)
                    End If
            End Select
            Return Nothing
        End Function

        Private Shared Function IsBooleanText(ByVal aValue As String) As Boolean
            Return String.Equals(aValue, "True", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(aValue, "False", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' The COSEM type of a stored value: True/False boolean, digits a whole number, an even
        ''' number of hex digits with a letter or longer than 10 digits an octet string.
        ''' </summary>
        Private Shared Function GetFieldType(ByVal aValue As String) As CosemTypes.CosemDataTypes
            If IsBooleanText(aValue) Then Return CosemTypes.CosemDataTypes.Boolean
            Dim lIsDigits As Boolean = aValue.Length > 0 AndAlso aValue.Trim("0123456789".ToCharArray()) = ""
            If lIsDigits AndAlso aValue.Length <= 10 Then Return CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED
            If aValue.Length > 0 AndAlso aValue.Length Mod 2 = 0 AndAlso aValue.Trim("0123456789ABCDEFabcdef".ToCharArray()) = "" Then
                Return CosemTypes.CosemDataTypes.OctetString
            End If
            Return CosemTypes.CosemDataTypes.visible_string
        End Function

        ''' <summary>The meter's object name of a value: command and key.</summary>
        Private Shared Function GetModelId(ByVal aCommandName As String, ByVal aKey As String) As String
            Return aCommandName & "." & aKey
        End Function

        ''' <summary>Same sorting of request types as the business layer's generic path.</summary>
        Private Shared Function IsWrite(ByVal aCommandType As String) As Boolean
            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            Return lType.Contains("WRITE") OrElse lType.Contains("SET") OrElse lType.Contains("EXECUTE")
        End Function

    End Class

    ''' <summary>
    ''' Prepare meter: a read lists the actions the meter offers, each "0"; a write runs every
    ''' action sent as "1" on the simulated meter and answers its key with an empty value when it
    ''' was done, or with the reason it was not; keys sent as "0" stay "0".
    ''' Actions: TimeDate sets the meter's clock to the PC clock; every other action is a key
    ''' "Param.&lt;action&gt;" of the meter's PrepareMeter values listing commands (comma
    ''' separated) whose values go back to their "Initial.&lt;key&gt;" values; the resets are
    ''' counted under "&lt;action&gt;.Count".
    ''' </summary>
    Public Class MeterPrepareMeterHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "PrepareMeter"
        Public Const TIME_DATE As String = "TimeDate"
        Private Const COUNT_SUFFIX As String = ".Count"
        Private Const INITIAL_PREFIX As String = "Initial."

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return COMMAND_NAME = aCommandName
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            If Not aMeter.KnowsCommand(COMMAND_NAME) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(COMMAND_NAME))
                Return
            End If

            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If Not (lType.Contains("SET") OrElse lType.Contains("WRITE") OrElse lType.Contains("EXECUTE")) Then
                Dim lList As New CmdKeyValueDataSet
                For Each lKey As String In GetActions(aMeter)
                    lList.KeyValueList.AddKeyValueListRow(lKey, "0")
                Next
                lList.AcceptChanges()
                aCmdData = lList
                Return
            End If

            Dim lRequest As CmdKeyValueDataSet = TryCast(aCmdData, CmdKeyValueDataSet)
            If lRequest Is Nothing Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", COMMAND_NAME & ": no data")
                Return
            End If
            Dim lActions As List(Of String) = GetActions(aMeter)
            For Each lRow As CmdKeyValueDataSet.KeyValueListRow In lRequest.KeyValueList
                If lRow.RowState = DataRowState.Deleted Then Continue For
                If lRow.IsValueNull() OrElse lRow.Value <> "1" Then Continue For
                If Not lActions.Contains(lRow.Key) Then
                    lRow.Value = "The device does not offer this action."
                Else
                    lRow.Value = RunAction(aMeter, lRow.Key)
                End If
            Next
        End Sub

        ''' <summary>The actions: TimeDate and the keys with a "Param." list of commands.</summary>
        Private Shared Function GetActions(ByVal aMeter As SimulatedMeter) As List(Of String)
            Dim lActions As New List(Of String)
            For Each lValue As KeyValuePair(Of String, String) In aMeter.GetValues(COMMAND_NAME)
                If lValue.Key = TIME_DATE Then
                    lActions.Add(TIME_DATE)
                ElseIf lValue.Key.StartsWith(MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX, StringComparison.Ordinal) Then
                    lActions.Add(lValue.Key.Substring(MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX.Length))
                End If
            Next
            Return lActions
        End Function

        ''' <summary>Runs one action; "" when done, else why not.</summary>
        Private Shared Function RunAction(ByVal aMeter As SimulatedMeter, ByVal aKey As String) As String
            If aKey = TIME_DATE Then
                aMeter.Clock = DateTime.Now
                Return ""
            End If

            Dim lCommands As String = aMeter.GetValue(COMMAND_NAME, MeterConfigDeviceDescriptionHandler.PARAMETER_PREFIX & aKey)
            For Each lCommand As String In If(lCommands, "").Split(","c)
                Dim lName As String = lCommand.Trim()
                If lName.Length = 0 Then Continue For
                If Not aMeter.KnowsCommand(lName) Then Return String.Format(CultureInfo.InvariantCulture, "The device has no {0}.", lName)
                For Each lValue As KeyValuePair(Of String, String) In aMeter.GetValues(lName)
                    If lValue.Key.StartsWith(INITIAL_PREFIX, StringComparison.Ordinal) Then
                        aMeter.SetValue(lName, lValue.Key.Substring(INITIAL_PREFIX.Length), lValue.Value)
                    End If
                Next
            Next

            Dim lCount As Double = 0
            CommandDefinitions.TryParseNumber(aMeter.GetValue(COMMAND_NAME, aKey & COUNT_SUFFIX), lCount)
            aMeter.SetValue(COMMAND_NAME, aKey & COUNT_SUFFIX, (lCount + 1).ToString(CultureInfo.InvariantCulture))
            Return ""
        End Function

    End Class

End Namespace
