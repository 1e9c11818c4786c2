Imports System.Xml

Namespace NORLANIA.General.Common

  ''' <summary>
  ''' Reads nodes of an XML document by XPath. Documents with a default namespace on their root
  ''' are searched as if they had none: a path step without prefix matches an element of that
  ''' namespace too.
  ''' </summary>
  Public Class XmlDocHelper

    Private ReadOnly m_Document As XmlDocument

    Public Sub New(ByVal aDocument As XmlDocument)
      If aDocument Is Nothing Then Throw New ArgumentNullException("aDocument")
      m_Document = aDocument
    End Sub

    Public ReadOnly Property Document As XmlDocument
      Get
        Return m_Document
      End Get
    End Property

    ''' <summary>
    ''' The first node that aXPath selects, or Nothing.
    ''' </summary>
    Public Function GetNode(ByVal aXPath As String) As XmlNode
      If String.IsNullOrEmpty(aXPath) Then Return Nothing
      Dim lNode As XmlNode = m_Document.SelectSingleNode(aXPath)
      If lNode Is Nothing Then
        Dim lRoot As XmlElement = m_Document.DocumentElement
        If lRoot IsNot Nothing AndAlso Not String.IsNullOrEmpty(lRoot.NamespaceURI) Then
          lNode = m_Document.SelectSingleNode(WithoutNamespace(aXPath))
        End If
      End If
      Return lNode
    End Function

    ''' <summary>
    ''' Every step "name" of the path becomes "*[local-name()='name']".
    ''' </summary>
    Private Shared Function WithoutNamespace(ByVal aXPath As String) As String
      Dim lSteps() As String = aXPath.Split("/"c)
      For i As Integer = 0 To lSteps.Length - 1
        Dim lStep As String = lSteps(i)
        If lStep.Length > 0 AndAlso (Char.IsLetter(lStep(0)) OrElse lStep(0) = "_"c) AndAlso lStep.IndexOfAny(New Char() {":"c, "("c, "["c}) < 0 Then
          lSteps(i) = String.Format("*[local-name()='{0}']", lStep)
        End If
      Next
      Return String.Join("/", lSteps)
    End Function

  End Class

End Namespace
