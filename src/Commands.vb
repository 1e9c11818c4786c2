' Answers queries about commands described in an XML configuration whose root element is Commands
' and whose child elements are named after each command. LoadXMLFile must run first: it fills the
' shared XmlDocument and creates the XPathNavigator that GetDialogInfo, GetInputRules and
' GetFields evaluate against, while the other lookups query the document directly with
' SelectSingleNode. Every query builds its XPath by appending the command name, so a name has to
' be a valid element step. Lookups that find nothing fall back to a default or an empty collection
' and report the outcome to the tracer.
Option Strict On
Imports NORLANIA.General.Common
Public Class Commands
    Dim m_Tracer As TracingClass = Nothing
    Dim objxmlDoc As Xml.XmlDocument = Nothing
    ''' <summary>
    ''' Stays Nothing until LoadXMLFile runs, so the navigator-based dialog queries cannot be called
    ''' before a file is loaded.
    ''' </summary>
    Dim navigator As Xml.XPath.XPathNavigator = Nothing

    Public Sub New()
        m_Tracer = New TracingClass(Me.GetType.Name, TracingDataSet.Owners.MAP, True, True)
        Call m_Tracer.Trace("New")
        objxmlDoc = New Xml.XmlDocument

    End Sub

    Public Sub LoadXMLFile(ByVal filename As String)
        Call m_Tracer.Trace("LoadXMLFile(" & filename & ")")
        ' Load replaces the whole document content, so a second call discards the previous
        ' configuration; nothing here catches its errors, so a missing or malformed file surfaces
        ' to the caller.
        Call objxmlDoc.Load(filename)
        navigator = objxmlDoc.CreateNavigator()
    End Sub

    ''' <summary>
    ''' Retrieves the name of the alternative command for the main command
    ''' </summary>
    Public Function GetAlternativeCommandName(ByVal aMainCommandName As String) As String
        ' Passing Nothing as the default means a command without an AlternativeCommand element
        ' yields Nothing rather than an empty string.
        Return GetElementString(aMainCommandName, "AlternativeCommand", Nothing)
    End Function

    ''' <summary>
    ''' Retrieves a command dialog info
    ''' </summary>
    Public Function GetDialogInfo(ByVal cmd As String) As Collection
        Dim info As Collection = Nothing
        Dim nlDialogFields As Xml.XPath.XPathNodeIterator = Nothing
        Call m_Tracer.Trace("GetDialogInfo(" & cmd & ")")
        info = New Collection
        nlDialogFields = CType(navigator.Evaluate("Commands/" & cmd & "/Dialog/*"), Xml.XPath.XPathNodeIterator)

        Call nlDialogFields.Current.MoveToFirstChild()
        Do While nlDialogFields.MoveNext()
            ' GetAttribute returns an empty string for a missing attribute, so each Dialog child
            ' adds exactly one entry and positions stay aligned with the fields in document order.
            Dim fieldType As String = nlDialogFields.Current.GetAttribute("FieldType", "")
            Call info.Add(fieldType)
        Loop
        Return info
    End Function

    ''' <summary>
    ''' Retrieves INPUT RULES for a command dialog
    ''' </summary>
    Public Function GetInputRules(ByVal cmd As String, ByVal field As String) As Collection
        Dim LookUpPair As Collection = New Collection
        Dim nlInputRules As Xml.XPath.XPathNodeIterator = Nothing
        Call m_Tracer.Trace("GetInputRules(" & cmd & ", " & field & ")")
        nlInputRules = CType(navigator.Evaluate("Commands/" & cmd & "/Dialog/" & field & "/InputRules/*"), Xml.XPath.XPathNodeIterator)
        ' Count works on a clone of the iterator, so checking it does not move the position used
        ' by the loop below.
        If nlInputRules.Count = 0 Then Return LookUpPair
        Do While nlInputRules.MoveNext()
            ' Value is the concatenated text of the rule element, so <Min>0</Min> adds the pair
            ' (Min, 0) while an empty <Max/> is skipped.
            If nlInputRules.Current.Name <> "" And nlInputRules.Current.Value <> "" Then
                LookUpPair.Add(New KeyValueItem(nlInputRules.Current.Name, nlInputRules.Current.Value))
            End If
        Loop
        Return LookUpPair
    End Function

    ''' <summary>
    ''' Retrieves fields for a command dialog
    ''' </summary>
    Public Function GetFields(ByVal vCmd As String) As Collection
        ' The result is flat and alternates name and default: fields
        ' <A><DefValue>5</DefValue></A><B/> give A, 5, B, "". In this 1-based Collection, names
        ' sit at odd indices and each default at the next even one.
        Dim info As Collection = New Collection
        Dim nlDialogFields As Xml.XPath.XPathNodeIterator = Nothing
        Call m_Tracer.Trace("GetFields(" & vCmd & ")")
        nlDialogFields = CType(navigator.Evaluate("Commands/" & vCmd & "/Dialog/*"), Xml.XPath.XPathNodeIterator)
        If nlDialogFields.Count = 0 Then
            Return info
        End If
        Do While nlDialogFields.MoveNext()
            If nlDialogFields.Current.Name <> "" Then
                info.Add(nlDialogFields.Current.Name)
                Dim nlList As Xml.XPath.XPathNodeIterator = nlDialogFields.Current.SelectChildren("DefValue", "")
                ' Only the first DefValue child is read; a field without one still gets an empty
                ' default, so the name/default pairing never shifts.
                If nlList.Count > 0 Then
                    Call nlList.MoveNext()
                    info.Add(nlList.Current.Value)
                Else
                    info.Add("")
                End If
            End If
        Loop
        Return info
    End Function

    ''' <summary>
    ''' Determines if a dialogs structure can be created by a given xml configuration file
    ''' </summary>
    Public Function HasGenericDialogConfiguration(ByVal vCmd As String) As Boolean
        Dim node As Xml.XmlNode = Nothing

        ' True as soon as the Dialog element has at least one child element, whatever that child
        ' contains.
        node = objxmlDoc.SelectSingleNode("Commands/" & vCmd & "/Dialog/*")
        If node Is Nothing Then
            Call m_Tracer.Trace("HasGenericDialogConfiguration(" & vCmd & ") = False")
            Return False
        Else
            Call m_Tracer.Trace("HasGenericDialogConfiguration(" & vCmd & ") = True")
            Return True
        End If
    End Function

    Public Function GetCommandAttribut(ByVal vCmd As String, ByVal vAttribute As String, Optional ByVal vDefault As String = "") As String
        Dim node As Xml.XmlNode = Nothing

        ' A missing command, a missing attribute or any exception while selecting, such as an
        ' XPath error from a name that is not a valid step, all end in vDefault instead of an
        ' error.
        Try
            node = objxmlDoc.SelectSingleNode("Commands/" & vCmd)
            If node Is Nothing = False Then
                Dim attr As Xml.XmlAttribute = node.Attributes(vAttribute)
                If attr Is Nothing = False Then
                    Call m_Tracer.Trace("GetCommandAttribut(" & vCmd & ", " & vAttribute & ") = '" & attr.Value & "'")
                    Return attr.Value
                End If
            End If
        Catch
        End Try
        Call m_Tracer.Trace("GetCommandAttribut(" & vCmd & ", " & vAttribute & ") = '" & vDefault & "'")
        Return vDefault
    End Function

    ''' <summary>
    ''' GetElementString
    ''' </summary>
    Public Function GetElementString(ByVal vCmd As String, ByVal vElementName As String, Optional ByVal vDefault As String = "") As String
        Dim node As Xml.XmlNode = Nothing

        Try
            ' InnerText flattens all text beneath the first matching element into one string; any
            ' failure falls through to vDefault.
            node = objxmlDoc.SelectSingleNode("Commands/" & vCmd & "/" & vElementName)
            If node Is Nothing = False Then
                Call m_Tracer.Trace("GetElementString(" & vCmd & ", " & vElementName & ") = '" & node.InnerText & "'")
                Return node.InnerText
            End If
        Catch
        End Try

        Call m_Tracer.Trace("GetElementString(" & vCmd & ", " & vElementName & ") = '" & vDefault & "'")
        Return vDefault
    End Function

    ''' <summary>
    ''' Retrieves TEMPLATE for a command dialog
    ''' </summary>
    Public Function GetTemplate(ByVal vCmd As String) As String
        Call m_Tracer.Trace("GetTemplate: GetElementString")
        ' Uses the empty-string default, so a command without an ExcelTemplate element yields "".
        Return GetElementString(vCmd, "ExcelTemplate")
    End Function
    ''' <summary>
    ''' Retrieves the attribute's value from the class node of the configured command. 
    ''' </summary>
    Public Function GetCommandClassAttribute(ByVal aCmdName As String,
           ByVal aCmdType As GuiCmdBase.CommandTypes,
           ByVal aAttribute As String) As String

        Dim cmdNode As Xml.XmlNode = Nothing
        Dim attr As Xml.XmlAttribute = Nothing

        ' Uses the same Class element that GetCommandClass resolves, so attributes follow the same
        ' untyped-first precedence; a missing node or attribute yields "".
        cmdNode = GetCommandNode(aCmdName, aCmdType)
        If Not cmdNode Is Nothing Then
            attr = cmdNode.Attributes(aAttribute)
            If attr IsNot Nothing Then
                Call m_Tracer.Trace("GetCommandClassAttribute(" & aCmdName & ", " & aCmdType.ToString & ", " & aAttribute & ") = '" & attr.Value & "'")
                Return attr.Value
            End If
        End If
        Call m_Tracer.Trace("GetCommandClassAttribute(" & aCmdName & ", " & aCmdType.ToString & ", " & aAttribute & ") = ''")
        Return ""
    End Function

    ''' <summary>
    ''' Retrieves the classname for a specific command from the commands.xml file
    ''' </summary>
    Public Function GetCommandClass(ByVal aCmdName As String,
       ByVal aCmdType As GuiCmdBase.CommandTypes) As String

        Dim cmdNode As Xml.XmlNode = Nothing
        Dim className As String = Nothing

        ' CommandTypes.None skips the lookup and uses the command name itself as the class name.
        If aCmdType = GuiCmdBase.CommandTypes.None Then
            className = aCmdName
        Else
            cmdNode = GetCommandNode(aCmdName, aCmdType)
            If cmdNode Is Nothing Then
                ' Without a configured Class element the name falls back to the type's label
                ' followed by Simple; ExecuteCmd borrows the WriteCmd label, so it resolves to the
                ' same fallback class as a write command.
                If aCmdType = GuiCmdBase.CommandTypes.ExecuteCmd Then
                    className = GuiCmdBase.GetCommandTypeLabel(GuiCmdBase.CommandTypes.WriteCmd) & "Simple"
                Else
                    className = GuiCmdBase.GetCommandTypeLabel(aCmdType) & "Simple"
                End If
            Else
                ' The text of the Class element is taken as the class name.
                className = cmdNode.InnerText
            End If
        End If
        Call m_Tracer.Trace("GetCommandClass(" & aCmdName & ", " & aCmdType.ToString & ") = '" & className & "'")
        Return className
    End Function

    ''' <summary>
    ''' Retrieves the specific node for the current command in the command.xml
    ''' </summary>
    Private Function GetCommandNode(ByVal aCmdName As String,
       ByVal aCmdType As GuiCmdBase.CommandTypes) As Xml.XmlNode

        Dim cmdNode As Xml.XmlNode = Nothing

        Call m_Tracer.Trace("GetCommandNode(" & aCmdName & ", " & aCmdType.ToString & ")")
        'If there is a class element without the type attribute (old style) take it as is
        cmdNode = objxmlDoc.SelectSingleNode("Commands/" & aCmdName & "/Class[not(@Type)]")

        ' An untyped Class element takes precedence even when a typed one also exists, so a
        ' type-specific element is ignored while an untyped one is present.
        If cmdNode IsNot Nothing Then
            Return cmdNode
        Else
            'otherwise select the appropriate class element depending on the type
            cmdNode = objxmlDoc.SelectSingleNode("Commands/" & aCmdName & "/Class[@Type = """ & GuiCmdBase.GetCommandTypeLabel(aCmdType) & """]")

            ' The type label is quoted inside the predicate, so the Type attribute must match it
            ' exactly, case included; no match returns Nothing.
            If cmdNode IsNot Nothing Then
                Return cmdNode
            Else
                Return Nothing
            End If
        End If

    End Function

    ''' <summary>
    ''' GetWriteCompare
    ''' </summary>
    Public Function GetWriteCompare(ByVal vCmd As String) As String
        Call m_Tracer.Trace("WriteCompare: GetElementString")
        ' Reads the WriteCompare attribute of the command element, returning "" when it is absent.
        Return GetCommandAttribut(vCmd, "WriteCompare", "")
    End Function

    ''' <summary>
    ''' Determines if the new timestamp entry config option is set in the xml file for present command.
    ''' </summary>
    Public Function HasSkipEntryByInvalidTimeStamp(ByVal vCmd As String) As Boolean
        Dim value As String = GetCommandAttribut(vCmd, "OmitNotValidTimeStamps")
        ' Only the exact text 1 enables it; true, an absent attribute or any other value gives
        ' False.
        Return ("1" = value)
    End Function
    ''' <summary>
    ''' Determines if the FirstBufferSelector is enabled in the xml file for the present command. 
    ''' </summary>
    Public Function GetBufferSelector1Enabled(ByVal aCommandName As String) As Boolean
        ' A missing attribute defaults to true, so the selector stays enabled unless the
        ' configuration switches it off.
        Dim yes_or_no As String = GetCommandAttribut(aCommandName, "BufferSelector1Enabled", "true")
        Call m_Tracer.Trace("GetBufferSelector1Enabled: value = " & yes_or_no, TracingDataSet.VerboseLevels.Low)
        ' CType accepts True or False in any letter case and numeric text, where nonzero is True;
        ' any other text throws InvalidCastException to the caller.
        Return CType(yes_or_no, Boolean)
    End Function

End Class
