Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Xml
Imports NORLANIA.dMAP110.Common

Namespace NORLANIA.dMAP110.Client

    ''' <summary>
    ''' Texts and key/value tables of the client from Translation.xml, and the lookups of the
    ''' device mapping (DeviceMapping.xml) that Translator offers.
    ''' </summary>
    ''' <remarks>
    ''' Translation.xml:
    ''' <code>
    ''' &lt;Translation&gt;
    '''   &lt;KeyValues&gt;
    '''     &lt;Table Name="EnDisabled"&gt;&lt;Item Key="0" Value="Disabled"/&gt;...&lt;/Table&gt;
    '''   &lt;/KeyValues&gt;
    '''   &lt;Commands&gt;
    '''     &lt;Cmd TreeText="..." OutputText="..." ErrorText="..."&gt;
    '''       &lt;OutputText Type="Write" Key="sub"&gt;text with %Tags&lt;/OutputText&gt;
    '''       &lt;Dialog Title="..." KeyLabel="..."&gt;
    '''         &lt;PreLabel Nr="1"&gt;...&lt;/PreLabel&gt;
    '''         &lt;KeyValues Field="MyValue"&gt;&lt;Item Key="0" Value="..."/&gt;&lt;/KeyValues&gt;
    '''       &lt;/Dialog&gt;
    '''     &lt;/Cmd&gt;
    '''   &lt;/Commands&gt;
    ''' &lt;/Translation&gt;
    ''' </code>
    ''' A tag is % followed by a value name; tags without a value stay as they are (no loop, so a
    ''' missing value cannot hang a caller).
    ''' </remarks>
    Public Class Translation

        ''' <summary>
        ''' How the values of an error or status lookup table are coded in a profile column.
        ''' </summary>
        Public Enum ErrorLookupTableCodings
            None = 0
            ''' <summary>Each set bit is an entry, numbered from 1.</summary>
            OneBasedBitNr
            ''' <summary>Each set bit is an entry, numbered from 0.</summary>
            ZeroBasedBitNr
            ''' <summary>The value is the number of one entry.</summary>
            EnumValue
            ''' <summary>The value is text coded as hex octets.</summary>
            HexAsString
        End Enum

        Private Const ROOT_KEY_VALUES As String = "KeyValues"
        Private Const ROOT_COMMANDS As String = "Commands"

        Private m_Translation As XmlDocument = Nothing

        Public Sub New()
            m_Translation = New XmlDocument()
        End Sub

        ''' <summary>
        ''' Loads the translation file and the device mapping; a missing device mapping file leaves
        ''' the Translator lookups empty, a missing translation file throws.
        ''' </summary>
        Public Sub LoadXMLFiles(ByVal aTranslationFileName As String, ByVal aDeviceMappingFileName As String)
            Dim lDocument As New XmlDocument()
            lDocument.Load(aTranslationFileName)
            m_Translation = lDocument
            Translator.Load(aDeviceMappingFileName)
        End Sub

#Region " Device mapping "

        ''' <summary>
        ''' How the values of a profile column are coded for a device model (see
        ''' Translator.GetErrorLookupTableCodingAtDlmsSelectType).
        ''' </summary>
        Public Function GetErrorLookupTableCodingAtDlmsSelectType(ByVal aObisCode As String, ByVal aAttributeIndex As Integer, ByVal aModelId As String) As ErrorLookupTableCodings
            Return Translator.GetErrorLookupTableCodingAtDlmsSelectType(aObisCode, aAttributeIndex, aModelId)
        End Function

#End Region

#Region " Key/value tables "

        ''' <summary>
        ''' The items of table aTable (Collection of KeyValueItem keyed by Key, in file order).
        ''' </summary>
        Public Function GetKeyValuesCollection(ByVal aTable As String) As Collection
            Return ReadItems(SelectElement(ROOT_KEY_VALUES & "/Table[@Name=" & XPathLiteral(aTable) & "]"), Nothing)
        End Function

        ''' <summary>
        ''' Fills a combo box with the items of table aTable (shown: Value, SelectedValue: Key).
        ''' aFilter (String array or Collection of keys, or Nothing for all) limits the items to the
        ''' keys it holds. The first item is selected.
        ''' </summary>
        Public Sub GetKeyValues(ByVal aTable As String, ByVal aComboBox As ComboBox, Optional ByVal aFilter As Object = Nothing)
            FillComboBox(aComboBox, GetKeyValuesCollection(aTable), aFilter)
        End Sub

#End Region

#Region " Commands "

        ''' <summary>
        ''' The tree text of a command (Commands/&lt;name&gt;/@TreeText); aLabel when there is none.
        ''' </summary>
        Public Function TranslateTreeText(ByVal aCommandType As [Enum], ByVal aCommandName As String, ByVal aLabel As String) As String
            Dim lText As String = GetCommandText(aCommandName, aCommandType, "TreeText", Nothing, Nothing)
            If String.IsNullOrEmpty(lText) Then
                Return aLabel
            End If
            Return lText
        End Function

        ''' <summary>
        ''' Text aParameterName of a command: the child element &lt;aParameterName&gt; of
        ''' Commands/&lt;aCommandName&gt; whose Key is aSubParameter (any when Nothing) and whose Type
        ''' is the command type's label (Read, Write, Execute ...) or missing, else the attribute
        ''' aParameterName of the command element. %Tags named in aValues (flat name, value, ...
        ''' Collection) are filled. "" when the command has no such text.
        ''' </summary>
        Public Function GetCommandText(ByVal aCommandName As String, ByVal aCommandType As [Enum], ByVal aParameterName As String, Optional ByVal aSubParameter As String = Nothing, Optional ByVal aValues As Collection = Nothing) As String
            Dim lCommand As XmlElement = GetCommandElement(aCommandName)
            Dim lText As String = Nothing

            If Not IsNothing(lCommand) AndAlso Not String.IsNullOrEmpty(aParameterName) Then
                Dim lTypeLabel As String = GetCommandTypeLabel(aCommandType)
                Dim lUntyped As String = Nothing
                For Each lNode As XmlNode In lCommand.ChildNodes
                    Dim lElement As XmlElement = TryCast(lNode, XmlElement)
                    If IsNothing(lElement) OrElse Not String.Equals(lElement.Name, aParameterName) Then Continue For
                    If Not String.IsNullOrEmpty(aSubParameter) AndAlso Not String.Equals(lElement.GetAttribute("Key"), aSubParameter) Then Continue For
                    Dim lType As String = lElement.GetAttribute("Type")
                    If String.Equals(lType, lTypeLabel, StringComparison.OrdinalIgnoreCase) Then
                        lText = lElement.InnerText
                        Exit For
                    ElseIf String.IsNullOrEmpty(lType) AndAlso IsNothing(lUntyped) Then
                        lUntyped = lElement.InnerText
                    End If
                Next
                If IsNothing(lText) Then lText = lUntyped
                If IsNothing(lText) AndAlso lCommand.HasAttribute(aParameterName) Then
                    lText = lCommand.GetAttribute(aParameterName)
                End If
            End If

            If IsNothing(lText) Then Return String.Empty
            Return FillTags(lText, aValues)
        End Function

        ''' <summary>
        ''' Dialog information at aPath (e.g. "Commands/&lt;cmd&gt;/Dialog", below the root): the
        ''' text of child element aAttributeName, else the attribute aAttributeName. When
        ''' aAttributeValue has the form name="value" it selects the child element by that
        ''' attribute; any other aAttributeValue is the default that is returned when nothing is
        ''' found (a selector gives "").
        ''' </summary>
        Public Function GetDialogInfo(ByVal aPath As String, ByVal aAttributeName As String, Optional ByVal aAttributeValue As String = Nothing) As String
            Dim lSelector As Match = Nothing
            Dim lDefault As String = aAttributeValue
            If Not String.IsNullOrEmpty(aAttributeValue) Then
                lSelector = Regex.Match(aAttributeValue, "^\s*(\w+)\s*=\s*""([^""]*)""\s*$")
                If lSelector.Success Then
                    lDefault = String.Empty
                Else
                    lSelector = Nothing
                End If
            End If
            If String.IsNullOrEmpty(aPath) OrElse String.IsNullOrEmpty(aAttributeName) Then Return lDefault

            Dim lNode As XmlElement = Nothing
            Try
                lNode = SelectElement(aPath)
            Catch ex As XPath.XPathException
                Return lDefault
            End Try
            If IsNothing(lNode) Then Return lDefault

            For Each lChild As XmlNode In lNode.ChildNodes
                Dim lElement As XmlElement = TryCast(lChild, XmlElement)
                If IsNothing(lElement) OrElse Not String.Equals(lElement.Name, aAttributeName) Then Continue For
                If IsNothing(lSelector) OrElse String.Equals(lElement.GetAttribute(lSelector.Groups(1).Value), lSelector.Groups(2).Value) Then
                    Return lElement.InnerText
                End If
            Next
            If IsNothing(lSelector) AndAlso lNode.HasAttribute(aAttributeName) Then
                Return lNode.GetAttribute(aAttributeName)
            End If
            Return lDefault
        End Function

        ''' <summary>
        ''' The key/value items of a command's dialog (Commands/&lt;cmd&gt;/Dialog/KeyValues), those
        ''' of field aKeyLabel when given (KeyValues Field="..."), else the first list. Collection of
        ''' KeyValueItem keyed by Key.
        ''' </summary>
        Public Function GetCommandKeyValuesCollection(ByVal aCommandName As String, Optional ByVal aKeyLabel As String = Nothing) As Collection
            Dim lDialog As XmlElement = Nothing
            Dim lCommand As XmlElement = GetCommandElement(aCommandName)
            If Not IsNothing(lCommand) Then
                lDialog = TryCast(lCommand.SelectSingleNode("Dialog"), XmlElement)
            End If
            Dim lList As XmlElement = Nothing
            If Not IsNothing(lDialog) Then
                If Not String.IsNullOrEmpty(aKeyLabel) Then
                    lList = TryCast(lDialog.SelectSingleNode("KeyValues[@Field=" & XPathLiteral(aKeyLabel) & "]"), XmlElement)
                End If
                If IsNothing(lList) Then
                    lList = TryCast(lDialog.SelectSingleNode("KeyValues"), XmlElement)
                End If
            End If
            Return ReadItems(lList, Nothing)
        End Function

        ''' <summary>
        ''' Fills a combo box with the key/value items of a command's dialog field and selects the
        ''' item of aValue (the first one when aValue is not a key).
        ''' </summary>
        Public Sub GetCommandKeyValues(ByVal aCommandName As String, ByVal aComboBox As ComboBox, ByVal aFieldName As String, ByVal aValue As String)
            FillComboBox(aComboBox, GetCommandKeyValuesCollection(aCommandName, aFieldName), Nothing)
            If Not String.IsNullOrEmpty(aValue) AndAlso 0 < aComboBox.Items.Count Then
                For lIndex As Integer = 0 To aComboBox.Items.Count - 1
                    If String.Equals(CType(aComboBox.Items(lIndex), KeyValueItem).Key, aValue) Then
                        aComboBox.SelectedIndex = lIndex
                        Exit For
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' The value texts of a flat name, value, ... Collection whose values are keys of the
        ''' command's dialog key/value list (names without list keep their value).
        ''' </summary>
        Public Function GetCommandKeyValues(ByVal aCommandName As String, ByVal aValues As Collection) As Collection
            Dim lResult As New Collection
            If IsNothing(aValues) Then Return lResult
            For lIndex As Integer = 1 To aValues.Count - 1 Step 2
                Dim lName As String = CStr(aValues(lIndex))
                Dim lValue As String = CStr(aValues(lIndex + 1))
                Dim lItems As Collection = GetCommandKeyValuesCollection(aCommandName, lName)
                If Not IsNothing(lValue) AndAlso lItems.Contains(lValue) Then
                    lValue = CType(lItems(lValue), KeyValueItem).Value
                End If
                lResult.Add(lName)
                lResult.Add(lValue)
            Next
            Return lResult
        End Function

#End Region

#Region " Helpers "

        Private Function GetCommandElement(ByVal aCommandName As String) As XmlElement
            If String.IsNullOrEmpty(aCommandName) OrElse IsNothing(m_Translation.DocumentElement) Then Return Nothing
            Dim lCommands As XmlElement = TryCast(m_Translation.DocumentElement.SelectSingleNode(ROOT_COMMANDS), XmlElement)
            If IsNothing(lCommands) Then Return Nothing
            For Each lNode As XmlNode In lCommands.ChildNodes
                If lNode.NodeType = XmlNodeType.Element AndAlso String.Equals(lNode.Name, aCommandName) Then
                    Return CType(lNode, XmlElement)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The element at a path below the root element (Nothing when there is none).
        ''' </summary>
        Private Function SelectElement(ByVal aPath As String) As XmlElement
            If IsNothing(m_Translation.DocumentElement) Then Return Nothing
            Return TryCast(m_Translation.DocumentElement.SelectSingleNode(aPath), XmlElement)
        End Function

        Private Shared Function ReadItems(ByVal aList As XmlElement, ByVal aFilter As Object) As Collection
            Dim lItems As New Collection
            If IsNothing(aList) Then Return lItems
            For Each lNode As XmlNode In aList.SelectNodes("Item")
                Dim lItem As XmlElement = CType(lNode, XmlElement)
                Dim lKey As String = lItem.GetAttribute("Key")
                If Not lItems.Contains(lKey) Then
                    lItems.Add(New KeyValueItem(lKey, If(lItem.HasAttribute("Value"), lItem.GetAttribute("Value"), lItem.InnerText)), lKey)
                End If
            Next
            Return lItems
        End Function

        Private Shared Sub FillComboBox(ByVal aComboBox As ComboBox, ByVal aItems As Collection, ByVal aFilter As Object)
            Dim lKeys As HashSet(Of String) = Nothing
            If TypeOf aFilter Is IEnumerable AndAlso Not TypeOf aFilter Is String Then
                lKeys = New HashSet(Of String)
                For Each lKey As Object In CType(aFilter, IEnumerable)
                    lKeys.Add(CStr(lKey))
                Next
            End If
            ' The list is a Collection keyed by Key, as the dialogs that take an item out of a
            ' filled combo box (DataSource, Remove(key)) expect.
            Dim lList As New Collection()
            For Each lItem As KeyValueItem In aItems
                If (IsNothing(lKeys) OrElse lKeys.Contains(lItem.Key)) AndAlso Not lList.Contains(lItem.Key) Then
                    lList.Add(lItem, lItem.Key)
                End If
            Next
            aComboBox.DataSource = Nothing
            aComboBox.Items.Clear()
            aComboBox.DisplayMember = "Value"
            aComboBox.ValueMember = "Key"
            ' A combo box that is not yet on a form has no binding context, and without one the
            ' list would only be bound later: give it its own so that Items and SelectedValue work
            ' at once.
            If IsNothing(aComboBox.BindingContext) Then
                aComboBox.BindingContext = New BindingContext()
            End If
            aComboBox.DataSource = lList
            If 0 < aComboBox.Items.Count Then
                aComboBox.SelectedIndex = 0
            End If
        End Sub

        ''' <summary>
        ''' Replaces every %Name whose name aValues (flat name, value, ... Collection) holds with its
        ''' value; longer names first, so %MyValue2 is not taken for %MyValue.
        ''' </summary>
        Private Shared Function FillTags(ByVal aText As String, ByVal aValues As Collection) As String
            If String.IsNullOrEmpty(aText) OrElse IsNothing(aValues) OrElse aText.IndexOf("%"c) < 0 Then Return aText
            Dim lPairs As New List(Of KeyValuePair(Of String, String))
            For lIndex As Integer = 1 To aValues.Count - 1 Step 2
                lPairs.Add(New KeyValuePair(Of String, String)(CStr(aValues(lIndex)), CStr(aValues(lIndex + 1))))
            Next
            For Each lPair In lPairs.OrderByDescending(Function(aPair) If(aPair.Key, String.Empty).Length)
                If Not String.IsNullOrEmpty(lPair.Key) Then
                    aText = aText.Replace("%" & lPair.Key, If(lPair.Value, String.Empty))
                End If
            Next
            Return aText
        End Function

        ''' <summary>
        ''' The label of a command type as the texts use it: ReadCmd gives Read, TraceableWriteCmd
        ''' gives Write, Folder and ExecutableFolder give Folder.
        ''' </summary>
        Private Shared Function GetCommandTypeLabel(ByVal aCommandType As [Enum]) As String
            If IsNothing(aCommandType) Then Return String.Empty
            Dim lName As String = aCommandType.ToString()
            Select Case lName
                Case "TraceableWriteCmd"
                    Return "Write"
                Case "ExecutableFolder"
                    Return "Folder"
                Case "InternalCmd"
                    Return "Internal"
            End Select
            If lName.EndsWith("Cmd", StringComparison.Ordinal) Then
                Return lName.Substring(0, lName.Length - 3)
            End If
            Return lName
        End Function

        Private Shared Function XPathLiteral(ByVal aValue As String) As String
            If IsNothing(aValue) Then aValue = String.Empty
            If aValue.IndexOf("'"c) < 0 Then Return "'" & aValue & "'"
            Return """" & aValue & """"
        End Function

#End Region

        ''' <summary>
        ''' Lookups of the device mapping (DeviceMapping.xml):
        ''' <code>
        ''' &lt;DeviceMapping&gt;
        '''   &lt;ErrorLookupTables&gt;
        '''     &lt;Table Object="0.0.97.98.0.255" Attribute="2" ModelIds="D1*" Coding="OneBasedBitNr"/&gt;
        '''   &lt;/ErrorLookupTables&gt;
        '''   &lt;ObjectNames&gt;
        '''     &lt;Object Name="TIME_STAMP" Attribute="0"&gt;Time stamp&lt;/Object&gt;
        '''   &lt;/ObjectNames&gt;
        ''' &lt;/DeviceMapping&gt;
        ''' </code>
        ''' </summary>
        Public Class Translator

            Private Shared ReadOnly s_Lock As New Object
            Private Shared s_DeviceMapping As XmlDocument = Nothing

            ''' <summary>
            ''' Loads the device mapping; a missing file empties the lookups.
            ''' </summary>
            Public Shared Sub Load(ByVal aFileName As String)
                Dim lDocument As XmlDocument = Nothing
                If Not String.IsNullOrEmpty(aFileName) AndAlso IO.File.Exists(aFileName) Then
                    lDocument = New XmlDocument()
                    lDocument.Load(aFileName)
                End If
                SyncLock s_Lock
                    s_DeviceMapping = lDocument
                End SyncLock
            End Sub

            ''' <summary>
            ''' How the values of the profile column of object aObisCode, attribute aAttributeIndex
            ''' are coded for device model aModelId: the first ErrorLookupTables/Table with that
            ''' object and attribute whose ModelIds (comma separated, * as wildcard, missing = all)
            ''' match; None when no table fits.
            ''' </summary>
            Public Shared Function GetErrorLookupTableCodingAtDlmsSelectType(ByVal aObisCode As String, ByVal aAttributeIndex As Integer, ByVal aModelId As String) As ErrorLookupTableCodings
                For Each lTable As XmlElement In SelectElements("ErrorLookupTables/Table")
                    If String.Equals(lTable.GetAttribute("Object"), aObisCode) AndAlso _
                       String.Equals(lTable.GetAttribute("Attribute"), aAttributeIndex.ToString(Globalization.CultureInfo.InvariantCulture)) AndAlso _
                       MatchesModelId(lTable.GetAttribute("ModelIds"), aModelId) Then
                        Dim lCoding As ErrorLookupTableCodings = ErrorLookupTableCodings.None
                        If [Enum].TryParse(lTable.GetAttribute("Coding"), True, lCoding) Then
                            Return lCoding
                        End If
                        Return ErrorLookupTableCodings.None
                    End If
                Next
                Return ErrorLookupTableCodings.None
            End Function

            ''' <summary>
            ''' The display name of a lookup object (ObjectNames/Object by Name and Attribute, an
            ''' Object without Attribute fits any; aIndex picks the n-th fitting entry, 0 the
            ''' first); the name itself when there is none.
            ''' </summary>
            Public Shared Function GetErrorLookupObjectName(ByVal aName As String, ByVal aAttributeIndex As Integer, ByVal aIndex As Integer) As String
                Dim lFound As Integer = 0
                For Each lObject As XmlElement In SelectElements("ObjectNames/Object")
                    If String.Equals(lObject.GetAttribute("Name"), aName) AndAlso _
                       (Not lObject.HasAttribute("Attribute") OrElse String.Equals(lObject.GetAttribute("Attribute"), aAttributeIndex.ToString(Globalization.CultureInfo.InvariantCulture))) Then
                        If lFound = aIndex Then
                            Return lObject.InnerText
                        End If
                        lFound += 1
                    End If
                Next
                Return aName
            End Function

            Private Shared Function SelectElements(ByVal aPath As String) As List(Of XmlElement)
                Dim lElements As New List(Of XmlElement)
                SyncLock s_Lock
                    If Not IsNothing(s_DeviceMapping) AndAlso Not IsNothing(s_DeviceMapping.DocumentElement) Then
                        For Each lNode As XmlNode In s_DeviceMapping.DocumentElement.SelectNodes(aPath)
                            If TypeOf lNode Is XmlElement Then lElements.Add(CType(lNode, XmlElement))
                        Next
                    End If
                End SyncLock
                Return lElements
            End Function

            Private Shared Function MatchesModelId(ByVal aPatterns As String, ByVal aModelId As String) As Boolean
                If String.IsNullOrEmpty(aPatterns) Then Return True
                For Each lPattern As String In aPatterns.Split(","c)
                    Dim lRegex As String = "^" & Regex.Escape(lPattern.Trim()).Replace("\*", ".*").Replace("\?", ".") & "$"
                    If Regex.IsMatch(If(aModelId, String.Empty), lRegex, RegexOptions.IgnoreCase) Then
                        Return True
                    End If
                Next
                Return False
            End Function

        End Class

        ''' <summary>The display name of a lookup object (see Translator.GetErrorLookupObjectName).</summary>
        Public Function GetErrorLookupObjectName(ByVal aName As String, ByVal aAttributeIndex As Integer, ByVal aIndex As Integer) As String
            Return Translator.GetErrorLookupObjectName(aName, aAttributeIndex, aIndex)
        End Function

    End Class

End Namespace
