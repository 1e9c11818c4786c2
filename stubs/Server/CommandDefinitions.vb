' Stand-in for the command catalogue of the business layer NORLANIA.dMAP110.Server (not available here; see README): the simulated meter learns a command's fields from the program's Commands.xml.
Imports System.Globalization
Imports System.IO
Imports System.Xml

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' One dialog field of a command as Commands.xml defines it (element under
    ''' Commands/&lt;Name&gt;/Dialog).
    ''' </summary>
    Public Class CommandField
        Public Property Name As String = ""
        Public Property FieldType As String = ""
        Public Property DefaultValue As String = ""
        ''' <summary>Input rules in document order: rule name (lower case) and its value.</summary>
        Public ReadOnly Property Rules As New List(Of KeyValuePair(Of String, String))

        ''' <summary>True for the field types that carry a date and time.</summary>
        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return FieldType = "DateTime" OrElse FieldType = "DateTimeSeason"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The fields of the commands, read from Commands.xml next to the program. The file is read
    ''' again when it changes.
    ''' </summary>
    Public Class CommandDefinitions

        Public Const FILE_NAME As String = "Commands.xml"

        Private ReadOnly m_Lock As New Object
        Private ReadOnly m_FileName As String
        Private m_LoadedWriteTime As DateTime = DateTime.MinValue
        Private m_Document As XmlDocument = Nothing

        Public Sub New()
            Me.New(Path.Combine(NORLANIA.General.Common.AppDataPath.LocalToProgramFiles, FILE_NAME))
        End Sub

        Public Sub New(ByVal aFileName As String)
            m_FileName = aFileName
        End Sub

        ''' <summary>
        ''' True when Commands.xml has an element for the command.
        ''' </summary>
        Public Function IsDefined(ByVal aCommandName As String) As Boolean
            Return GetCommandElement(aCommandName) IsNot Nothing
        End Function

        ''' <summary>
        ''' The command's dialog fields in document order; empty when it has none.
        ''' </summary>
        Public Function GetFields(ByVal aCommandName As String) As List(Of CommandField)
            Dim lFields As New List(Of CommandField)
            Dim lCommand As XmlElement = GetCommandElement(aCommandName)
            If lCommand Is Nothing Then Return lFields

            Dim lDialog As XmlElement = TryCast(lCommand.SelectSingleNode("Dialog"), XmlElement)
            If lDialog Is Nothing Then Return lFields

            For Each lNode As XmlNode In lDialog.ChildNodes
                Dim lElement As XmlElement = TryCast(lNode, XmlElement)
                If lElement Is Nothing Then Continue For
                Dim lField As New CommandField
                lField.Name = lElement.Name
                lField.FieldType = lElement.GetAttribute("FieldType")
                Dim lDefault As XmlNode = lElement.SelectSingleNode("DefValue")
                If lDefault IsNot Nothing Then lField.DefaultValue = lDefault.InnerText
                Dim lRules As XmlNode = lElement.SelectSingleNode("InputRules")
                If lRules IsNot Nothing Then
                    For Each lRule As XmlNode In lRules.ChildNodes
                        If TypeOf lRule Is XmlElement AndAlso lRule.InnerText <> "" Then
                            lField.Rules.Add(New KeyValuePair(Of String, String)(lRule.Name.ToLowerInvariant(), lRule.InnerText))
                        End If
                    Next
                End If
                lFields.Add(lField)
            Next
            Return lFields
        End Function

        ''' <summary>
        ''' Checks a value against the field's input rules the way the meter does; returns Nothing
        ''' when the value is accepted, otherwise why it is refused.
        ''' </summary>
        Public Shared Function CheckRules(ByVal aField As CommandField, ByVal aValue As String) As String
            For Each lRule As KeyValuePair(Of String, String) In aField.Rules
                Dim lLimit As Double
                Dim lNumber As Double
                Select Case lRule.Key
                    Case "minchars"
                        If Double.TryParse(lRule.Value, NumberStyles.Float, CultureInfo.InvariantCulture, lLimit) AndAlso aValue.Length < lLimit Then
                            Return String.Format(CultureInfo.InvariantCulture, "{0}: at least {1} characters required", aField.Name, lRule.Value)
                        End If
                    Case "maxchars"
                        If Double.TryParse(lRule.Value, NumberStyles.Float, CultureInfo.InvariantCulture, lLimit) AndAlso aValue.Length > lLimit Then
                            Return String.Format(CultureInfo.InvariantCulture, "{0}: at most {1} characters allowed", aField.Name, lRule.Value)
                        End If
                    Case "ishex"
                        If aValue.Trim("ABCDEF0123456789".ToCharArray()) <> "" Then
                            Return aField.Name & ": hexadecimal digits only"
                        End If
                    Case "ishexupperandlowercase"
                        If aValue.Trim("ABCDEFabcdef0123456789".ToCharArray()) <> "" Then
                            Return aField.Name & ": hexadecimal digits only"
                        End If
                    Case "minvalue", "maxvalue"
                        If Not TryParseNumber(aValue, lNumber) Then
                            Return aField.Name & ": a number is required"
                        End If
                        If Double.TryParse(lRule.Value, NumberStyles.Float, CultureInfo.InvariantCulture, lLimit) Then
                            If lRule.Key = "minvalue" AndAlso lNumber < lLimit Then
                                Return String.Format(CultureInfo.InvariantCulture, "{0}: value below {1}", aField.Name, lRule.Value)
                            ElseIf lRule.Key = "maxvalue" AndAlso lNumber > lLimit Then
                                Return String.Format(CultureInfo.InvariantCulture, "{0}: value above {1}", aField.Name, lRule.Value)
                            End If
                        End If
                    Case "pfthreshold"
                        If Not TryParseNumber(aValue, lNumber) OrElse lNumber < 0 OrElse lNumber > 1 Then
                            Return aField.Name & ": a value from 0 to 1 is required"
                        End If
                End Select
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Parses a number written with either decimal separator.
        ''' </summary>
        Public Shared Function TryParseNumber(ByVal aValue As String, ByRef aNumber As Double) As Boolean
            If String.IsNullOrEmpty(aValue) Then Return False
            Return Double.TryParse(aValue.Trim().Replace(","c, "."c), NumberStyles.Float, CultureInfo.InvariantCulture, aNumber)
        End Function

        Private Function GetCommandElement(ByVal aCommandName As String) As XmlElement
            If String.IsNullOrEmpty(aCommandName) Then Return Nothing
            Dim lDocument As XmlDocument = GetDocument()
            If lDocument Is Nothing OrElse lDocument.DocumentElement Is Nothing Then Return Nothing
            For Each lNode As XmlNode In lDocument.DocumentElement.ChildNodes
                If TypeOf lNode Is XmlElement AndAlso lNode.Name = aCommandName Then
                    Return DirectCast(lNode, XmlElement)
                End If
            Next
            Return Nothing
        End Function

        Private Function GetDocument() As XmlDocument
            SyncLock m_Lock
                Try
                    If File.Exists(m_FileName) Then
                        Dim lWriteTime As DateTime = File.GetLastWriteTimeUtc(m_FileName)
                        If m_Document Is Nothing OrElse lWriteTime <> m_LoadedWriteTime Then
                            Dim lDocument As New XmlDocument
                            lDocument.Load(m_FileName)
                            m_Document = lDocument
                            m_LoadedWriteTime = lWriteTime
                        End If
                    End If
                Catch ex As Exception
                    Trace.WriteLine("CommandDefinitions: " & m_FileName & ": " & ex.Message)
                End Try
                Return m_Document
            End SyncLock
        End Function

    End Class

End Namespace
