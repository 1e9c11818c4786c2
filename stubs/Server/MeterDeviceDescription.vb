' Stand-in for the business layer's device-description requests of the WPF feature commands (the layer that talks to real meters is not available here; see README): answers their DataSet reads and takes their writes, from and to the simulated meter's state.
Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The feature commands: every command whose Commands.xml element holds
    ''' &lt;Transport&gt;DeviceDescription&lt;/Transport&gt;. A read answers a device description with
    ''' the objects, attributes and fields of the command's model mapping, filled from the meter's
    ''' values of that command; a write stores the values of the mapped attributes.
    ''' The meter keeps the values under the command name (MeterSimulation.xml):
    '''   key &lt;logical ID&gt;         the value of that object (the attribute's first field);
    '''   key "Model.&lt;logical ID&gt;" its model ID: "&lt;class&gt;_&lt;logical name&gt;.&lt;attribute&gt;", e.g.
    '''                              "3_0100010800FF.2", or that attribute's first field
    '''                              "3_0100010800FF.2.0"; without it the attribute is named
    '''                              "&lt;command&gt;.&lt;logical ID&gt;";
    '''   key "Access.&lt;logical ID&gt;" "R" for a value the meter does not let write;
    '''   key "Param.&lt;label&gt;"      a command parameter (header Parameters row).
    ''' A mapping row the header already holds keeps its model ID.
    ''' </summary>
    Public Class MeterDeviceDescriptionHandler
        Implements IMeterCommandHandler

        Public Const TRANSPORT_ELEMENT As String = "Transport"
        Public Const TRANSPORT_DEVICE_DESCRIPTION As String = "DeviceDescription"
        Public Const MODEL_PREFIX As String = "Model."
        Public Const ACCESS_PREFIX As String = "Access."
        Public Const PARAMETER_PREFIX As String = "Param."

        Private Shared ReadOnly s_Lock As New Object
        Private Shared s_FileName As String = Nothing
        Private Shared s_LoadedWriteTime As DateTime = DateTime.MinValue
        Private Shared s_Commands As New HashSet(Of String)(StringComparer.Ordinal)

        ''' <summary>True for a command that Commands.xml marks as device-description transport.</summary>
        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            If String.IsNullOrEmpty(aCommandName) Then Return False
            Return GetFeatureCommands().Contains(aCommandName)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lCommandName As String = aCmdHeader.Command.CommandName
            If Not aMeter.KnowsCommand(lCommandName) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.UnknownCommandText(lCommandName))
                Return
            End If

            Select Case GetKind(aCommandType)
                Case RequestKind.Write
                    Dim lRefusal As String = Write(aMeter, lCommandName, aCmdHeader, TryCast(aCmdData, DeviceDescriptionDataSet))
                    If lRefusal IsNot Nothing Then
                        aCmdHeader.Errors.AddErrorsRow("MAP", "", BlController.RefusalText(lRefusal))
                    End If
                Case RequestKind.Read
                    aCmdData = Read(aMeter, lCommandName, aCmdHeader)
                Case Else
                    ' Session and internal requests do not reach the meter's objects.
            End Select
        End Sub

#Region "Read"

        ''' <summary>
        ''' Fills the header's parameters and model mapping and answers a device description with
        ''' the meter's current values.
        ''' </summary>
        Public Shared Function Read(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCmdHeader As CmdDataSet) As DeviceDescriptionDataSet
            Dim lData As New DeviceDescriptionDataSet
            For Each lValue As KeyValuePair(Of String, String) In aMeter.GetValues(aCommandName)
                If lValue.Key.StartsWith(MODEL_PREFIX, StringComparison.Ordinal) OrElse lValue.Key.StartsWith(ACCESS_PREFIX, StringComparison.Ordinal) Then Continue For
                If lValue.Key.StartsWith(PARAMETER_PREFIX, StringComparison.Ordinal) Then
                    BlController.SetParameter(aCmdHeader, lValue.Key.Substring(PARAMETER_PREFIX.Length), lValue.Value)
                    Continue For
                End If

                Dim lAccess As String = If(aMeter.GetValue(aCommandName, ACCESS_PREFIX & lValue.Key), "RW")
                Dim lMapping As CmdDataSet.ModelMappingRow = aCmdHeader.ModelMapping.FindByLogicalID(lValue.Key)
                If lMapping Is Nothing Then
                    lMapping = aCmdHeader.ModelMapping.AddModelMappingRow(lValue.Key, GetModelId(aMeter, aCommandName, lValue.Key), lAccess, "")
                End If
                AddValue(lData, lMapping.ModelID, lAccess, lValue.Value)
            Next
            lData.AcceptChanges()
            Return lData
        End Function

        ''' <summary>
        ''' Adds the object, attribute and first field that a model ID names: "class_LN.attr" (an
        ''' object with that attribute) or any other name (an attribute of that name).
        ''' </summary>
        Private Shared Sub AddValue(ByVal aData As DeviceDescriptionDataSet, ByVal aModelId As String, ByVal aAccess As String, ByVal aValue As String)
            Dim lObject As DeviceDescriptionDataSet.ObjectsRow = Nothing
            Dim lAttributeIndex As Integer = 2
            Dim lClassId As Integer
            Dim lLogicalName As String = Nothing
            If TryParseModelId(aModelId, lClassId, lLogicalName, lAttributeIndex) Then
                lObject = aData.Objects.FindByLnAddress(lClassId, lLogicalName, False)
                If lObject Is Nothing Then lObject = aData.Objects.AddObjectsRow(lClassId, lLogicalName, lClassId.ToString(CultureInfo.InvariantCulture) & "_" & lLogicalName)
            End If
            Dim lAttributeName As String = If(lObject Is Nothing, aModelId, lObject.ObjectName & "." & lAttributeIndex.ToString(CultureInfo.InvariantCulture))
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aData.Attributes.AddAttributesRow(lObject, lAttributeIndex, lAttributeName)
            lAttribute.AccessRight = aAccess
            aData.Fields.AddFieldsRow(lAttribute, Nothing, 0, lAttributeName & ".0", GetFieldType(aValue), aValue)
        End Sub

        ''' <summary>"3_0100010800FF.2" (or its first field "3_0100010800FF.2.0") → class 3, logical name 0100010800FF, attribute 2.</summary>
        Public Shared Function TryParseModelId(ByVal aModelId As String, ByRef aClassId As Integer, ByRef aLogicalName As String, ByRef aAttributeIndex As Integer) As Boolean
            If String.IsNullOrEmpty(aModelId) Then Return False
            Dim lParts As String() = aModelId.Split("."c)
            If lParts.Length = 3 AndAlso lParts(2) = "0" Then ReDim Preserve lParts(1)
            If lParts.Length <> 2 Then Return False
            Dim lSeparator As Integer = lParts(0).IndexOf("_"c)
            If lSeparator <= 0 Then Return False
            If Not Integer.TryParse(lParts(0).Substring(0, lSeparator), NumberStyles.None, CultureInfo.InvariantCulture, aClassId) Then Return False
            If Not Integer.TryParse(lParts(1), NumberStyles.None, CultureInfo.InvariantCulture, aAttributeIndex) Then Return False
            aLogicalName = lParts(0).Substring(lSeparator + 1)
            Return aLogicalName.Length = 12 AndAlso aLogicalName.Trim("0123456789ABCDEFabcdef".ToCharArray()) = ""
        End Function

        Private Shared Function GetModelId(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aLogicalId As String) As String
            Dim lModelId As String = aMeter.GetValue(aCommandName, MODEL_PREFIX & aLogicalId)
            Return If(String.IsNullOrEmpty(lModelId), aCommandName & "." & aLogicalId, lModelId)
        End Function

#End Region

#Region "Write"

        ''' <summary>
        ''' Stores the first field of every mapped attribute the request holds; returns why the
        ''' meter refuses the request (and stores nothing), or Nothing.
        ''' </summary>
        Public Shared Function Write(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCmdHeader As CmdDataSet, ByVal aData As DeviceDescriptionDataSet) As String
            If aData Is Nothing Then Return aCommandName & ": no device description"

            Dim lNewValues As New List(Of KeyValuePair(Of String, String))
            For Each lMapping As CmdDataSet.ModelMappingRow In aCmdHeader.ModelMapping
                If lMapping.RowState = DataRowState.Deleted Then Continue For
                Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = FindAttribute(aData, lMapping.ModelID)
                If lAttribute Is Nothing Then Continue For
                Dim lFields As DeviceDescriptionDataSet.FieldsRow() = lAttribute.ChildFields
                If lFields.Length = 0 Then Continue For

                Dim lValue As String = lFields(0).FieldValue
                Dim lCurrent As String = aMeter.GetValue(aCommandName, lMapping.LogicalID)
                If lValue = lCurrent Then Continue For
                Dim lRefusal As String = CheckValue(aMeter, aCommandName, lMapping.LogicalID, lCurrent, lValue)
                If lRefusal IsNot Nothing Then Return lRefusal
                lNewValues.Add(New KeyValuePair(Of String, String)(lMapping.LogicalID, lValue))
            Next

            For Each lValue As KeyValuePair(Of String, String) In lNewValues
                aMeter.SetValue(aCommandName, lValue.Key, lValue.Value)
            Next
            Return Nothing
        End Function

        Private Shared Function FindAttribute(ByVal aData As DeviceDescriptionDataSet, ByVal aModelId As String) As DeviceDescriptionDataSet.AttributesRow
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aData.Attributes.FindByAttributeName(aModelId)
            If lAttribute IsNot Nothing Then Return lAttribute
            Dim lClassId, lAttributeIndex As Integer
            Dim lLogicalName As String = Nothing
            If Not TryParseModelId(aModelId, lClassId, lLogicalName, lAttributeIndex) Then Return Nothing
            Dim lObject As DeviceDescriptionDataSet.ObjectsRow = aData.Objects.FindByLnAddress(lClassId, lLogicalName, False)
            Return If(lObject Is Nothing, Nothing, lObject.FindAttributeBy(lAttributeIndex, False))
        End Function

        ''' <summary>
        ''' The meter takes a value it lets write, of the kind it holds: True/False for a boolean, a
        ''' whole number for a number, whole bytes of hex digits for an octet string.
        ''' </summary>
        Public Shared Function CheckValue(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aLogicalId As String, ByVal aCurrent As String, ByVal aValue As String) As String
            If String.Equals(aMeter.GetValue(aCommandName, ACCESS_PREFIX & aLogicalId), "R", StringComparison.OrdinalIgnoreCase) Then
                Return aLogicalId & ": read only"
            End If
            If String.IsNullOrEmpty(aValue) Then Return aLogicalId & ": a value is required"
            If String.IsNullOrEmpty(aCurrent) Then Return Nothing
            Select Case GetFieldType(aCurrent)
                Case CosemTypes.CosemDataTypes.Boolean
                    If GetFieldType(aValue) <> CosemTypes.CosemDataTypes.Boolean Then Return aLogicalId & ": True or False is required"
                Case CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED
                    Dim lNumber As Double
                    If Not CommandDefinitions.TryParseNumber(aValue, lNumber) OrElse lNumber < 0 OrElse lNumber <> Math.Floor(lNumber) Then
                        Return aLogicalId & ": a whole number is required"
                    End If
                Case CosemTypes.CosemDataTypes.OctetString
                    If aValue.Length Mod 2 <> 0 OrElse aValue.Trim("0123456789ABCDEFabcdef".ToCharArray()) <> "" Then
                        Return aLogicalId & ": hexadecimal bytes are required"
                    End If
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' The COSEM type of a value: True/False boolean, up to 10 digits a whole number, an even
        ''' number of hex digits with a letter or longer than 10 digits an octet string, else text.
        ''' </summary>
        Public Shared Function GetFieldType(ByVal aValue As String) As CosemTypes.CosemDataTypes
            If aValue Is Nothing Then Return CosemTypes.CosemDataTypes.visible_string
            If String.Equals(aValue, "True", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(aValue, "False", StringComparison.OrdinalIgnoreCase) Then
                Return CosemTypes.CosemDataTypes.Boolean
            End If
            Dim lIsDigits As Boolean = aValue.Length > 0 AndAlso aValue.Trim("0123456789".ToCharArray()) = ""
            If lIsDigits AndAlso aValue.Length <= 10 Then Return CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED
            If aValue.Length > 0 AndAlso aValue.Length Mod 2 = 0 AndAlso aValue.Trim("0123456789ABCDEFabcdef".ToCharArray()) = "" Then
                Return CosemTypes.CosemDataTypes.OctetString
            End If
            Return CosemTypes.CosemDataTypes.visible_string
        End Function

#End Region

#Region "Commands.xml"

        Private Enum RequestKind
            Read
            Write
            Other
        End Enum

        ''' <summary>Reads (Read, CmdRead, ReadStruct ...) and writes (Write, CmdWrite, Execute ...).</summary>
        Private Shared Function GetKind(ByVal aCommandType As String) As RequestKind
            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.Contains("WRITE") OrElse lType.Contains("SET") OrElse lType.Contains("EXECUTE") Then Return RequestKind.Write
            If lType.Contains("READ") OrElse lType.Contains("GET") Then Return RequestKind.Read
            Return RequestKind.Other
        End Function

        ''' <summary>
        ''' The names of the commands marked as device-description transport in Commands.xml next
        ''' to the program; read again when the file changes.
        ''' </summary>
        Public Shared Function GetFeatureCommands() As HashSet(Of String)
            SyncLock s_Lock
                If s_FileName Is Nothing Then s_FileName = Path.Combine(NORLANIA.General.Common.AppDataPath.LocalToProgramFiles, CommandDefinitions.FILE_NAME)
                Dim lWriteTime As DateTime = If(File.Exists(s_FileName), File.GetLastWriteTimeUtc(s_FileName), DateTime.MinValue)
                If lWriteTime <> s_LoadedWriteTime Then
                    Dim lCommands As New HashSet(Of String)(StringComparer.Ordinal)
                    If lWriteTime <> DateTime.MinValue Then
                        Dim lDocument As New XmlDocument()
                        lDocument.Load(s_FileName)
                        For Each lNode As XmlNode In lDocument.DocumentElement.ChildNodes
                            Dim lTransport As XmlNode = If(TypeOf lNode Is XmlElement, lNode.SelectSingleNode(TRANSPORT_ELEMENT), Nothing)
                            If lTransport IsNot Nothing AndAlso lTransport.InnerText.Trim() = TRANSPORT_DEVICE_DESCRIPTION Then lCommands.Add(lNode.Name)
                        Next
                    End If
                    s_Commands = lCommands
                    s_LoadedWriteTime = lWriteTime
                End If
                Return s_Commands
            End SyncLock
        End Function

#End Region

    End Class

End Namespace
