Option Strict On

Imports System.Collections.Specialized
Imports System.Xml
Imports System.Globalization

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

        ''' <summary>Text shown in place of a time stamp the device left unspecified.</summary>
        Public Const INVALID_TIMESTAMP_TEXT As String = "-"

        ''' <summary>
        ''' A duration in seconds as "hh:mm:ss", with the days in front ("2.03:04:05") from one day
        ''' on; text that is no whole number of seconds is returned as it is.
        ''' </summary>
        Public Shared Function GetDurationText(ByVal aSeconds As String) As String
            Dim lSeconds As Long
            If Not Long.TryParse(aSeconds, NumberStyles.Integer, CultureInfo.InvariantCulture, lSeconds) OrElse lSeconds < 0 Then
                Return If(aSeconds, String.Empty)
            End If
            Dim lSpan As TimeSpan = TimeSpan.FromSeconds(lSeconds)
            Return lSpan.ToString(If(lSpan.Days > 0, "d\.hh\:mm\:ss", "hh\:mm\:ss"), CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' A time stamp text as it is, or INVALID_TIMESTAMP_TEXT when the device left it unspecified
        ''' (empty, or only "not specified" bytes FF / wildcards).
        ''' </summary>
        Public Shared Function ReplaceInvalidTimeStamp(ByVal aTimeStamp As String) As String
            Dim lText As String = If(aTimeStamp, String.Empty).Trim()
            If lText.Length = 0 OrElse lText.Replace("F", "").Replace("f", "").Replace("*", "").Replace(" ", "").Length = 0 Then
                Return INVALID_TIMESTAMP_TEXT
            End If
            Return aTimeStamp
        End Function

        ''' <summary>True when bit aBit (0 = least significant) of aValue is set.</summary>
        Public Shared Function IsBitEnabled(ByVal aValue As Integer, ByVal aBit As Integer) As Boolean
            Return ((aValue >> aBit) And 1) = 1
        End Function

        ''' <summary>Pads aValue on the left with "0" up to aLength characters ("A" with 2 gives "0A"); longer values stay as they are.</summary>
        Public Shared Function addZero(ByVal aLength As Integer, ByVal aValue As String) As String
            Return If(aValue, String.Empty).PadLeft(aLength, "0"c)
        End Function

    End Class

End Namespace
