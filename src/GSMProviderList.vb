Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Mobile network operators by their network code (MCC followed by MNC, e.g. "22801"), as the
''' communication unit's signal-strength log reports them. The list is read once from
''' GSMProviderList.xml beside the program (&lt;Provider Code="..." Name="..."/&gt;).
''' </summary>
Public Class GSMProviderList

    Private Const PROVIDER_FILE_NAME As String = "GSMProviderList.xml"

    Private ReadOnly m_Providers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        Dim lFileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, PROVIDER_FILE_NAME)
        If File.Exists(lFileName) Then
            For Each lProvider As XElement In XDocument.Load(lFileName).Root.Elements("Provider")
                Dim lCode As String = CStr(lProvider.Attribute("Code"))
                If Not String.IsNullOrEmpty(lCode) Then
                    m_Providers(lCode.Trim()) = CStr(lProvider.Attribute("Name"))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The operator's name for a network code; the code split into MCC and MNC where the code
    ''' is numeric but not listed; empty for an empty code.
    ''' </summary>
    Public Function GetProviederName(ByVal aProviderCode As String) As String
        If String.IsNullOrWhiteSpace(aProviderCode) Then
            Return String.Empty
        End If
        Dim lCode As String = aProviderCode.Trim()
        Dim lName As String = Nothing
        If m_Providers.TryGetValue(lCode, lName) Then
            Return lName
        End If
        If lCode.Length > 3 AndAlso lCode.All(AddressOf Char.IsDigit) Then
            Return String.Format("MCC {0} / MNC {1}", lCode.Substring(0, 3), lCode.Substring(3))
        End If
        Return lCode
    End Function

End Class
