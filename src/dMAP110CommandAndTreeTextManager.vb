' Resolves display texts for commands, folders, tree nodes, dialogs, display list items and value
' groups from ResourceManagers, which are cached in m_ResourceManagers under fixed keys or
' resource names. The constructor fills that cache and the group dictionary, and the lookup
' methods rely on the fixed keys being present. GetCommandText runs LookupText and, when that
' yields nothing, LookupDefaultText. It then expands the built-in % tags with ReplaceCommandTags
' and turns \t and \n into real control characters. The overload taking a Collection repeats that
' and then fills the remaining % tags from the collection's values.
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.Diagnostics.CodeAnalysis
Imports System.Reflection
Imports System.Resources
''' <summary>
''' Loads resource files and provides default texts for commands or trees based on a command with parameters etc.
''' </summary>
''' <remarks>
''' Text ids are looked up as [command]_[command type label] first, then as [command].
''' If nothing is found, the default text [text type]_[command type label] is used,
''' where [text type] is "OutputText", "ProgressText", "TreeText" or "ErrorText".
''' If no text could be found the command itself is returned.
''' </remarks>
Public Class dMAP110CommandAndTreeTextManager
    ''' <summary>
    ''' Chooses both the ResourceManager that LookupText searches and the
    ''' "&lt;group&gt;_&lt;label&gt;" key that LookupDefaultText falls back to.
    ''' </summary>
    Public Enum TextTypes
        OUTPUT_TEXT
        PROGRESS_TEXT
        ERROR_TEXT
        TREE_TEXT
    End Enum

    ''' <summary>
    ''' A tag runs from TAG_START up to the last character before any character of TAG_END, which
    ''' holds space, backslash, period, comma, colon, semicolon, !, ?, brackets, braces and
    ''' parentheses.
    ''' </summary>
    Private Const TAG_START As String = "%"
    Private Const TAG_END As String = " \.,:;!?[]{}()"
    ''' <summary>
    ''' ReplaceCommandTags expands these four tags from the Default resources; MY_VALUE_TEXT and
    ''' REGISTER_VALUE_TEXT are marker values that redirect a lookup.
    ''' </summary>
    Private Const TAG As String = TAG_START & "Tag"
    Private Const TREE_TEXT As String = TAG_START & "TreeText"
    Private Const ERROR_TEXT_EXECUTE As String = TAG_START & "ErrorText_Execute"
    Private Const ERROR_TEXT_READ As String = TAG_START & "ErrorText_Read"
    Private Const ERROR_TEXT_WRITE As String = TAG_START & "ErrorText_Write"
    Private Const MY_VALUE_TEXT As String = TAG_START & "MyValueText"
    Private Const REGISTER_VALUE_TEXT As String = TAG_START & "RegisterValueText"
    ''' <summary>
    ''' When the collection holds exactly two items, this tag is turned into an enum label through
    ''' GetCommandEnumText.
    ''' </summary>
    Public Const OUTPUT_STATUS As String = TAG_START & "OutputStatus"
    ''' <summary>
    ''' {0} is filled with an empty string or "_&lt;firmware&gt;" to form the resource name.
    ''' </summary>
    Private Const DISPLAY_LIST_DESCRIPTION = "dMAP110DisplayList_Description{0}"
    Private Const DISPLAY_LIST_IDSTRING = "dMAP110DisplayList_IdString{0}"
    Private Const GROUPS As String = "Groups"
    Private Const FOLDERS As String = "Folders"
    Private Const TREE As String = "Tree"
    Private Const COMMAND_DEFAULT As String = "Default"
    Private Const COMMAND_OUTPUT As String = "Output"
    Private Const COMMAND_ERROR As String = "Error"
    Private Const COMMAND_PROGRESS As String = "Progress"
    Private Const COMMAND_DIALOG As String = "Dialog"
    ''' <summary>
    ''' The fixed keys come from the constructor; display list keys are resource names added on
    ''' demand by GetRessourceManager(key, True).
    ''' </summary>
    Private m_ResourceManagers As Dictionary(Of String, ResourceManager) = New Dictionary(Of String, ResourceManager)
    ''' <summary>
    ''' Maps a group id to its localized name for GetGroupName.
    ''' </summary>
    Private m_CurrentrValueGroups As Dictionary(Of String, String) = New Dictionary(Of String, String)

    Public Sub New()
        MyBase.New
        InitResourceManagers
        InitCurrentValueGroups
    End Sub

    Private Function CreateRessourceManager(ByVal aRessoureType As Type) As ResourceManager
        ' Only the simple type name is used, so the base name becomes "<this class's
        ' namespace>.<resource class name>".
        Return CreateRessourceManager(aRessoureType.Name)
    End Function

    Private Function CreateRessourceManager(ByVal aRessoureFileName As String) As ResourceManager
        ' Me.GetType gives the runtime type, so a derived class in another namespace changes every
        ' base name. Building a ResourceManager does not load anything; a missing resource only
        ' shows up on GetString as a MissingManifestResourceException.
        Return New ResourceManager(String.Format("{0}.{1}", Me.GetType.Namespace, aRessoureFileName), Assembly.GetExecutingAssembly)
    End Function

    Private Sub InitResourceManagers()
        ' Each ContainsKey guard keeps Dictionary.Add from throwing on a key that is already
        ' cached.
        If Not m_ResourceManagers.ContainsKey(GROUPS) Then
            m_ResourceManagers.Add(GROUPS, CreateRessourceManager(GetType(My.Resources.dMAP110CurrentValueGroups)))
        End If

        If Not m_ResourceManagers.ContainsKey(FOLDERS) Then
            m_ResourceManagers.Add(FOLDERS, CreateRessourceManager(GetType(My.Resources.dMAP110Folders)))
        End If

        If Not m_ResourceManagers.ContainsKey(TREE) Then
            m_ResourceManagers.Add(TREE, CreateRessourceManager(GetType(My.Resources.dMAP110CommandsTree)))
        End If

        If Not m_ResourceManagers.ContainsKey(COMMAND_DEFAULT) Then
            m_ResourceManagers.Add(COMMAND_DEFAULT, CreateRessourceManager(GetType(My.Resources.dMAP110CommandDefaults)))
        End If

        If Not m_ResourceManagers.ContainsKey(COMMAND_OUTPUT) Then
            m_ResourceManagers.Add(COMMAND_OUTPUT, CreateRessourceManager(GetType(My.Resources.dMAP110CommandsOutput)))
        End If

        If Not m_ResourceManagers.ContainsKey(COMMAND_ERROR) Then
            m_ResourceManagers.Add(COMMAND_ERROR, CreateRessourceManager(GetType(My.Resources.dMAP110CommandsError)))
        End If

        If Not m_ResourceManagers.ContainsKey(COMMAND_PROGRESS) Then
            m_ResourceManagers.Add(COMMAND_PROGRESS, CreateRessourceManager(GetType(My.Resources.dMAP110CommandsProgress)))
        End If

        If Not m_ResourceManagers.ContainsKey(COMMAND_DIALOG) Then
            m_ResourceManagers.Add(COMMAND_DIALOG, CreateRessourceManager(GetType(My.Resources.dMAP110CommandsDialogLabels)))
        End If
    End Sub

    Private Sub InitCurrentValueGroups()
        ' Clear first, since Dictionary.Add throws on a duplicate key when this runs again.
        m_CurrentrValueGroups.Clear
        m_CurrentrValueGroups.Add("IdNumbers", My.Resources.dMAP110CurrentValueGroups.IdentificationNumbers)
        m_CurrentrValueGroups.Add("Energy", My.Resources.dMAP110CurrentValueGroups.Energy)
        m_CurrentrValueGroups.Add("Demand", My.Resources.dMAP110CurrentValueGroups.Demand)
        m_CurrentrValueGroups.Add("InstallationControl", My.Resources.dMAP110CurrentValueGroups.InstallationControl)
        m_CurrentrValueGroups.Add("Constants", My.Resources.dMAP110CurrentValueGroups.Constants)
        m_CurrentrValueGroups.Add("VoltageDips", My.Resources.dMAP110CurrentValueGroups.VoltageDips)
        m_CurrentrValueGroups.Add("PowerQuality", My.Resources.dMAP110CurrentValueGroups.PowerQuality)
        m_CurrentrValueGroups.Add("Diagnostics", My.Resources.dMAP110CurrentValueGroups.Diagnostics)
        m_CurrentrValueGroups.Add("FraudDetection", My.Resources.dMAP110CurrentValueGroups.FraudDetection)
        m_CurrentrValueGroups.Add("DedicatedEvents", My.Resources.dMAP110CurrentValueGroups.DedicatedEvents)
        m_CurrentrValueGroups.Add("Extrema", My.Resources.dMAP110CurrentValueGroups.Extrema)
        m_CurrentrValueGroups.Add("CurrentHours", My.Resources.dMAP110CurrentValueGroups.CurrentHours)
        m_CurrentrValueGroups.Add("MultiUtility", My.Resources.dMAP110CurrentValueGroups.MultiUtility)
        m_CurrentrValueGroups.Add("Values", My.Resources.dMAP110CurrentValueGroups.Values)
        m_CurrentrValueGroups.Add("Communication", My.Resources.dMAP110CurrentValueGroups.Communication)
        m_CurrentrValueGroups.Add("Clock", My.Resources.dMAP110CurrentValueGroups.Clock)
        m_CurrentrValueGroups.Add("Losses", My.Resources.dMAP110CurrentValueGroups.Losses)
        m_CurrentrValueGroups.Add("Harmonics", My.Resources.dMAP110CurrentValueGroups.Harmonics)
        m_CurrentrValueGroups.Add("Prepayment", My.Resources.dMAP110CurrentValueGroups.Prepayment)
    End Sub

    Public Function GetFolderText(ByVal aCommand As String, ByVal aDefaultText As String) As String
        Dim lText As String = Nothing
        ' GetString returns Nothing for a missing key, which brings in aDefaultText; a resource
        ' holding an empty string is returned as it is.
        If m_ResourceManagers.ContainsKey(FOLDERS) AndAlso Not String.IsNullOrEmpty(aCommand) Then
            lText = m_ResourceManagers.Item(FOLDERS).GetString(aCommand, My.Application.UICulture)
        End If

        If lText Is Nothing Then
            lText = aDefaultText
        End If

        Return lText
    End Function

    Public Function GetCommandTreeText(ByVal aCommand As String, ByVal aDefaultText As String) As String
        Dim lText As String = Nothing
        If m_ResourceManagers.ContainsKey(TREE) AndAlso Not String.IsNullOrEmpty(aCommand) Then
            lText = m_ResourceManagers.Item(TREE).GetString(aCommand, My.Application.UICulture)
        End If

        If lText Is Nothing Then
            lText = aDefaultText
        End If

        Return lText
    End Function

    ''' <summary>
    ''' With aCreate, an unknown key is cached with a manager whose base name is namespace plus key;
    ''' whether that resource exists is not checked here.
    ''' </summary>
    Private Function GetRessourceManager(ByVal aKey As String, Optional ByVal aCreate As Boolean = False) As ResourceManager
        If m_ResourceManagers.ContainsKey(aKey) Then
            Return m_ResourceManagers.Item(aKey)
        Else
            If aCreate Then
                m_ResourceManagers.Add(aKey, CreateRessourceManager(aKey))
                Return m_ResourceManagers.Item(aKey)
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' COMMAND_DEFAULT is only kept for a value outside the four named text types.
    ''' </summary>
    Private Function GetRessourceManager(ByVal aTextType As TextTypes) As ResourceManager
        Dim lRessourceManager As ResourceManager = GetRessourceManager(COMMAND_DEFAULT)
        Select Case aTextType
            Case TextTypes.OUTPUT_TEXT
                lRessourceManager = GetRessourceManager(COMMAND_OUTPUT)
            Case TextTypes.TREE_TEXT
                lRessourceManager = GetRessourceManager(TREE)
            Case TextTypes.PROGRESS_TEXT
                lRessourceManager = GetRessourceManager(COMMAND_PROGRESS)
            Case TextTypes.ERROR_TEXT
                lRessourceManager = GetRessourceManager(COMMAND_ERROR)
        End Select

        Return lRessourceManager
    End Function

    Public Function GetCommandText(ByVal aCommand As String, ByVal aCommandType As GuiCmdBase.CommandTypes, ByVal aTextType As TextTypes) As String
        Dim lText As String = Nothing
        Select Case aCommandType
            ' Folder and submenu commands skip the lookup and tag expansion and return the folder
            ' text or an empty string.
            Case GuiCmdBase.CommandTypes.FolderCmd, GuiCmdBase.CommandTypes.SubMneuCmd
                lText = GetFolderText(aCommand, String.Empty)
            Case Else
                lText = LookupText(GetRessourceManager(aTextType), aCommandType, aCommand)
                Select Case aTextType
                    Case TextTypes.OUTPUT_TEXT
                        ' If the output text is still the %MyValueText marker, LookupText found no
                        ' redirect, so the marker itself goes to LookupDefaultText and ends at the
                        ' OutputText group default. An unresolved %RegisterValueText is kept and
                        ' left to the collection pass.
                        If MY_VALUE_TEXT = lText Then
                            lText = LookupDefaultText(aCommandType, lText, aTextType)
                        ElseIf String.IsNullOrEmpty(lText) Then
                            lText = LookupDefaultText(aCommandType, aCommand, aTextType)
                        End If
                    Case Else
                        If String.IsNullOrEmpty(lText) Then
                            lText = LookupDefaultText(aCommandType, aCommand, aTextType)
                        End If
                End Select

                ' Tags are expanded before control characters, so \t and \n inside substituted
                ' texts are converted too.
                lText = ReplaceCommandTags(lText, aCommand)
                lText = ReplaceFormatControlCharacters(lText)
        End Select

        Return lText
    End Function

    ''' <summary>
    ''' Example: aCommand "Relay", aValue "1" and aEnumTag "%OutputStatus" look up "Relay_Enum1" in
    ''' the dialog labels. Every occurrence of the tag is replaced by that label, or by "1" when the
    ''' label is missing. The string comes back unchanged when the tag is absent.
    ''' </summary>
    Public Function GetCommandEnumText(ByVal aCommand As String, ByVal aCommandInfoString As String, ByVal aEnumTag As String, ByVal aValue As String) As String
        If Not String.IsNullOrEmpty(aCommandInfoString) AndAlso Not String.IsNullOrEmpty(aEnumTag) AndAlso -1 < aCommandInfoString.IndexOf(aEnumTag) AndAlso m_ResourceManagers.ContainsKey(COMMAND_DIALOG) Then
            Dim lTagText As String = m_ResourceManagers.Item(COMMAND_DIALOG).GetString(String.Format("{0}_Enum{1}", aCommand, aValue))
            If Not String.IsNullOrEmpty(lTagText) Then
                aCommandInfoString = aCommandInfoString.Replace(aEnumTag, lTagText)
            Else
                aCommandInfoString = aCommandInfoString.Replace(aEnumTag, aValue)
            End If
        End If
        Return aCommandInfoString
    End Function

    Private Function HasTag(ByVal aCommandText As String) As Boolean
        ' aCommandText must not be Nothing, since IndexOf is called on it.
        Return (-1 < aCommandText.IndexOf(TAG_START))
    End Function

    ''' <summary>
    ''' Example: in "Value %Energy kWh" the % is at 6 and the space at 13, so the end is 12 and the
    ''' tag is "%Energy". Without a later terminator, IndexOfAny gives -1, and the tag runs to the
    ''' end of the text.
    ''' </summary>
    Private Function GetTag(ByVal aCommandText As String) As String
        Dim lTagStartIndex As Integer = aCommandText.IndexOf(TAG_START)
        Dim lTagEndIndex As Integer = aCommandText.IndexOfAny(TAG_END.ToCharArray, lTagStartIndex) - 1

        Dim lTag As String = String.Empty
        If 0 < lTagEndIndex Then
            lTag = aCommandText.Substring(lTagStartIndex, lTagEndIndex - lTagStartIndex + 1)
        Else
            lTag = aCommandText.Substring(lTagStartIndex)
        End If

        Return lTag
    End Function

    Private Function GetCollectionValue(ByVal aTag As String, ByVal aCollection As Collection) As String
        If Not String.IsNullOrEmpty(aTag) AndAlso aCollection IsNot Nothing Then
            ' One leading % is stripped before the lookup. AllKeys.Contains uses ordinal string
            ' equality, so the key must match exactly, case included. A missing key gives an empty
            ' string.
            Dim lNameValueCollection As NameValueCollection = Common.Util.CastCollection(aCollection)

            If aTag.StartsWith(TAG_START) Then
                aTag = aTag.Substring(1)
            End If

            If lNameValueCollection.AllKeys.Contains(aTag) Then
                Return lNameValueCollection.Item(aTag)
            End If
        End If
        Return String.Empty
    End Function

    Private Function CollectionContainsTag(ByVal aTag As String, ByVal aCollection As Collection) As Boolean
        If Not String.IsNullOrEmpty(aTag) AndAlso aCollection IsNot Nothing Then
            Dim lNameValueCollection As NameValueCollection = Common.Util.CastCollection(aCollection)

            If aTag.StartsWith(TAG_START) Then
                aTag = aTag.Substring(1)
            End If

            Return lNameValueCollection.AllKeys.Contains(aTag)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each pass takes the tag at the first % and replaces all of its occurrences. The loop ends
    ''' when no % remains or when a pass leaves the text unchanged: a tag that does not resolve to a
    ''' non-empty value from aCollection, or a literal %, then stays in the text, and so does every
    ''' tag after it. A value that holds the tag it would replace, such as "50%" for a literal %,
    ''' is not put in, since the tag would come back on every pass.
    ''' </summary>
    Public Function GetCommandText(ByVal aCommand As String, ByVal aCommandType As GuiCmdBase.CommandTypes, ByVal aTextType As TextTypes, ByVal aCollection As Collection) As String
        Dim lText As String = GetCommandText(aCommand, aCommandType, aTextType)

        While HasTag(lText)
            Dim lPassText As String = lText
            Dim lTag As String = GetTag(lText)

            If Not String.IsNullOrEmpty(lTag) Then
                Dim lValue As String = String.Empty
                If CollectionContainsTag(lTag, aCollection) Then
                    lValue = GetCollectionValue(lTag, aCollection)
                ElseIf aCollection.Count = 2 Then
                    Dim lCollectionLastValue As String = CStr(aCollection.Item(2))
                    If OUTPUT_STATUS = lTag Then
                        ' GetCommandEnumText edits lText directly and lValue stays empty, so the
                        ' replacement below is skipped.
                        lText = GetCommandEnumText(aCommand, lText, OUTPUT_STATUS, lCollectionLastValue)
                    Else
                        lValue = lCollectionLastValue
                    End If
                End If

                If Not String.IsNullOrEmpty(lValue) AndAlso Not lValue.Contains(lTag) Then
                    lText = lText.Replace(lTag, lValue)
                End If
            End If

            If lPassText = lText Then
                Exit While
            End If
        End While

        Return lText
    End Function

    Private Function LookupText(aResourceManager As ResourceManager, ByVal aCommandType As GuiCmdBase.CommandTypes, ByVal aCommand As String) As String
        Dim lText As String = Nothing

        If aResourceManager IsNot Nothing Then
            lText = aResourceManager.GetString(String.Format("{0}_{1}", aCommand, GuiCmdBase.GetCommandTypeLabel(aCommandType)))
            If String.IsNullOrEmpty(lText) Then
                lText = aResourceManager.GetString(aCommand)
                ' For a marker, the marker name without % is tried with the label suffix, then the
                ' marker with % in the same manager, then both plain forms in the Default
                ' resources. The marker is returned when none of them yields text.
                If MY_VALUE_TEXT = lText OrElse REGISTER_VALUE_TEXT = lText Then
                    Dim lCommandName As String = lText.Substring(1)
                    Dim lDefautText As String = String.Empty

                    lDefautText = aResourceManager.GetString(String.Format("{0}_{1}", lCommandName, GuiCmdBase.GetCommandTypeLabel(aCommandType)))
                    If String.IsNullOrEmpty(lDefautText) Then
                        lDefautText = aResourceManager.GetString(lText)
                        If String.IsNullOrEmpty(lDefautText) Then
                            ' The COMMAND_DEFAULT entry is indexed directly, relying on the
                            ' constructor having added it.
                            lDefautText = m_ResourceManagers.Item(COMMAND_DEFAULT).GetString(String.Format("{0}_{1}", lCommandName, GuiCmdBase.GetCommandTypeLabel(aCommandType)))
                            If String.IsNullOrEmpty(lDefautText) Then
                                lDefautText = m_ResourceManagers.Item(COMMAND_DEFAULT).GetString(lCommandName)
                            End If
                        End If
                    End If

                    If Not String.IsNullOrEmpty(lDefautText) Then
                        lText = lDefautText
                    End If
                End If
            End If
        End If

        Return lText
    End Function

    Private Function LookupDefaultText(ByVal aCommandType As GuiCmdBase.CommandTypes, ByVal aCommand As String, ByVal aTextType As TextTypes) As String
        Dim lCommandRessourceManager As ResourceManager = GetRessourceManager(COMMAND_DEFAULT)
        Dim lText As String = Nothing
        Dim lGroup As String = String.Empty

        ' Only %MyValueText is resolved here; a %RegisterValueText command goes straight to the
        ' group default.
        If MY_VALUE_TEXT = aCommand Then
            Dim lDefaultText As String = lCommandRessourceManager.GetString(String.Format("{0}_{1}", aCommand.Substring(1), GuiCmdBase.GetCommandTypeLabel(aCommandType)))
            If Not String.IsNullOrEmpty(lDefaultText) Then
                lText = lDefaultText
            Else
                lText = lCommandRessourceManager.GetString(aCommand.Substring(1))
            End If

        End If

        If String.IsNullOrEmpty(lText) Then
            ' A text type outside the four cases leaves lGroup empty, so the key becomes
            ' "_<label>".
            Select Case aTextType
                Case TextTypes.OUTPUT_TEXT
                    lGroup = "OutputText"
                Case TextTypes.TREE_TEXT
                    lGroup = "TreeText"
                Case TextTypes.PROGRESS_TEXT
                    lGroup = "ProgressText"
                Case TextTypes.ERROR_TEXT
                    lGroup = "ErrorText"
            End Select

            lText = lCommandRessourceManager.GetString(String.Format("{0}_{1}", lGroup, GuiCmdBase.GetCommandTypeLabel(aCommandType)))
        End If

        If String.IsNullOrEmpty(lText) Then
            lText = aCommand
        End If

        Return lText
    End Function

    Private Function ReplaceCommandTags(ByVal aText As String, ByVal aCommand As String) As String
        If Not String.IsNullOrEmpty(aText) Then
            Dim lCommandDefaultManager As ResourceManager = GetRessourceManager(COMMAND_DEFAULT)
            Dim lAgain As Boolean = False

            ' The loop repeats until a pass replaces nothing, so a substituted error text that
            ' contains %Tag is expanded on the next pass. A missing resource gives Nothing, and
            ' String.Replace then removes the tag.
            Do
                lAgain = False

                If aText.Contains(TAG) Then
                    aText = aText.Replace(TAG, lCommandDefaultManager.GetString("_Tag"))
                    lAgain = True
                End If

                If aText.Contains(TREE_TEXT) Then
                    ' The tree text for the same command is used, or an empty string when there is
                    ' none.
                    Dim lTreeText As String = GetCommandTreeText(aCommand, "")
                    aText = aText.Replace(TREE_TEXT, lTreeText)
                    lAgain = True
                End If

                If aText.Contains(ERROR_TEXT_EXECUTE) Then
                    ' TrimStart drops the %, so the Default key is "ErrorText_Execute"; the read
                    ' and write cases below work the same way.
                    aText = aText.Replace(ERROR_TEXT_EXECUTE, lCommandDefaultManager.GetString(ERROR_TEXT_EXECUTE.TrimStart(TAG_START)))
                    lAgain = True
                End If

                If aText.Contains(ERROR_TEXT_READ) Then
                    aText = aText.Replace(ERROR_TEXT_READ, lCommandDefaultManager.GetString(ERROR_TEXT_READ.TrimStart(TAG_START)))
                    lAgain = True
                End If

                If aText.Contains(ERROR_TEXT_WRITE) Then
                    aText = aText.Replace(ERROR_TEXT_WRITE, lCommandDefaultManager.GetString(ERROR_TEXT_WRITE.TrimStart(TAG_START)))
                    lAgain = True
                End If

            Loop While (lAgain)
        End If
        Return aText
    End Function

    Private Function ReplaceFormatControlCharacters(ByVal aText As String) As String
        If Not String.IsNullOrEmpty(aText) Then
            ' Resource texts hold the two characters backslash and t or n, since they carry no
            ' escapes, and these become a tab or CR LF.
            aText = aText.Replace("\t", vbTab)
            aText = aText.Replace("\n", vbCrLf)
        End If
        Return aText
    End Function

    Public Sub GetDisplayListItemInfos(ByVal aFirmware As String, ByVal aLogicalName As String, ByRef aLabel As String, ByRef aIdString As String)
        ' With an empty logical name, aLabel and aIdString keep the caller's values.
        If Not String.IsNullOrEmpty(aLogicalName) Then
            ' Find if the listitem has a firmware dependent entry
            Dim lFirmwareFix As String = String.Empty
            ' Example: firmware "F1" and logical name "0100" read key "LN0100" from the resources
            ' "dMAP110DisplayList_Description_F1" and "dMAP110DisplayList_IdString_F1". An empty
            ' firmware uses the names without a suffix.
            If Not String.IsNullOrEmpty(aFirmware) Then
                lFirmwareFix = String.Format("_{0}", aFirmware)
            End If

            Dim lDescriptionRessManagerName As String = String.Format(DISPLAY_LIST_DESCRIPTION, lFirmwareFix)
            Dim lIdStringRessManagerName As String = String.Format(DISPLAY_LIST_IDSTRING, lFirmwareFix)
            Dim lDescriptionRessManager As ResourceManager = GetRessourceManager(lDescriptionRessManagerName, True)
            Dim lIdStringRessManager As ResourceManager = GetRessourceManager(lIdStringRessManagerName, True)
            If lDescriptionRessManager IsNot Nothing AndAlso lIdStringRessManager IsNot Nothing Then
                Dim lTextKey As String = "LN" & aLogicalName
                aLabel = lDescriptionRessManager.GetString(lTextKey)
                aIdString = lIdStringRessManager.GetString(lTextKey)
            End If
        End If
    End Sub

    Public Function GetGroupName(ByVal aGroupId As String) As String
        ' Dictionary keys compare case-sensitively, so "energy" misses and comes back unchanged.
        If Not String.IsNullOrEmpty(aGroupId) AndAlso m_CurrentrValueGroups.ContainsKey(aGroupId) Then
            Return m_CurrentrValueGroups.Item(aGroupId)
        Else
            Return aGroupId
        End If
    End Function

    Public Function GetDialogInfoText(ByVal aCommand As String, ByVal aAttributeName As String, Optional ByVal aAttributeValue As String = "") As String
        If m_ResourceManagers.ContainsKey(COMMAND_DIALOG) Then
            Dim lResourceManager As ResourceManager = m_ResourceManagers.Item(COMMAND_DIALOG)
            ' Example: ("Relay", "Mode", "2") gives the key "Relay_Mode_2", and an empty attribute
            ' name gives "Relay_2". A missing key returns Nothing, and the tag and control
            ' character steps are then skipped.
            Dim lTentativeId As Text.StringBuilder = New Text.StringBuilder(aCommand)
            If 0 < lTentativeId.Length AndAlso Not String.IsNullOrEmpty(aAttributeName) Then
                lTentativeId.Append("_")
                lTentativeId.Append(aAttributeName)
            End If
            If 0 < lTentativeId.Length AndAlso Not String.IsNullOrEmpty(aAttributeValue) Then
                lTentativeId.Append("_")
                lTentativeId.Append(aAttributeValue)
            End If

            Dim lText As String = lResourceManager.GetString(lTentativeId.ToString)

            If Not String.IsNullOrEmpty(lText) Then
                lText = ReplaceCommandTags(lText, aCommand)
                lText = ReplaceFormatControlCharacters(lText)
            End If
            Return lText
        Else
            Return Nothing
        End If
    End Function
End Class
