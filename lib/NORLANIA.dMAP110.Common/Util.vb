Option Strict On

Imports System.Collections.Specialized
Imports System.Xml

Namespace NORLANIA.dMAP110.Common

    ''' <summary>Helpers for the values the business layer answers with.</summary>
    Public NotInheritable Class Util

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Reads the values of the command element the reader stands on (or the next element)
        ''' into a flat, 1-based Collection: name1, value1, name2, value2, ... in document order.
        ''' A nested element gives the name "Parent/Child" (the form the requests use); an empty
        ''' element gives the value "". The reader ends on the command's end element.
        ''' </summary>
        Public Shared Function ReadValues(ByVal aXmlReader As XmlReader) As Collection
            Dim lResult As New Collection()
            If aXmlReader Is Nothing Then Return lResult
            While aXmlReader.NodeType <> XmlNodeType.Element AndAlso Not aXmlReader.EOF
                aXmlReader.Read()
            End While
            If aXmlReader.EOF OrElse aXmlReader.IsEmptyElement Then Return lResult

            Dim lPath As New List(Of String)
            Dim lDepth As Integer = aXmlReader.Depth
            Dim lText As Text.StringBuilder = Nothing
            Dim lHasChildElement As New Stack(Of Boolean)
            While aXmlReader.Read()
                Select Case aXmlReader.NodeType
                    Case XmlNodeType.Element
                        If lHasChildElement.Count > 0 Then
                            lHasChildElement.Pop()
                            lHasChildElement.Push(True)
                        End If
                        Dim lName As String = aXmlReader.Name
                        If aXmlReader.IsEmptyElement Then
                            lResult.Add(JoinPath(lPath, lName))
                            lResult.Add(String.Empty)
                        Else
                            lPath.Add(lName)
                            lHasChildElement.Push(False)
                            lText = New Text.StringBuilder()
                        End If
                    Case XmlNodeType.Text, XmlNodeType.CDATA, XmlNodeType.SignificantWhitespace, XmlNodeType.Whitespace
                        If lText IsNot Nothing Then lText.Append(aXmlReader.Value)
                    Case XmlNodeType.EndElement
                        If aXmlReader.Depth <= lDepth Then Exit While
                        Dim lHadChildren As Boolean = lHasChildElement.Pop()
                        If Not lHadChildren Then
                            lResult.Add(String.Join("/", lPath))
                            lResult.Add(If(lText Is Nothing, String.Empty, lText.ToString()))
                        End If
                        lPath.RemoveAt(lPath.Count - 1)
                        lText = Nothing
                End Select
            End While
            Return lResult
        End Function

        Private Shared Function JoinPath(ByVal aPath As List(Of String), ByVal aName As String) As String
            If aPath.Count = 0 Then Return aName
            Return String.Join("/", aPath) & "/" & aName
        End Function

        ''' <summary>The flat name, value, ... Collection as a NameValueCollection (a repeated name gets several values).</summary>
        Public Shared Function CastCollection(ByVal aCollection As Collection) As NameValueCollection
            Dim lResult As New NameValueCollection()
            If aCollection Is Nothing Then Return lResult
            Dim i As Integer = 1
            While i <= aCollection.Count
                Dim lName As String = Convert.ToString(aCollection(i), Globalization.CultureInfo.InvariantCulture)
                Dim lValue As String = If(i + 1 <= aCollection.Count, Convert.ToString(aCollection(i + 1), Globalization.CultureInfo.InvariantCulture), String.Empty)
                lResult.Add(lName, lValue)
                i += 2
            End While
            Return lResult
        End Function

        ''' <summary>A NameValueCollection as the flat, 1-based name, value, ... Collection.</summary>
        Public Shared Function CastNameValueCollection(ByVal aCollection As NameValueCollection) As Collection
            Dim lResult As New Collection()
            If aCollection Is Nothing Then Return lResult
            For Each lName As String In aCollection.AllKeys
                Dim lValues As String() = aCollection.GetValues(lName)
                If lValues Is Nothing OrElse lValues.Length = 0 Then
                    lResult.Add(lName)
                    lResult.Add(String.Empty)
                Else
                    For Each lValue As String In lValues
                        lResult.Add(lName)
                        lResult.Add(lValue)
                    Next
                End If
            Next
            Return lResult
        End Function
    End Class

End Namespace
