Option Strict On

Imports System.Reflection
Imports System.Resources

Namespace NORLANIA.dMAP110.Common

    ''' <summary>
    ''' Message texts by ID ("IDS_..."), read from the program's message resources (a resource
    ''' set named "...MAPMessages" in the entry assembly, else in any loaded assembly), in the
    ''' current UI culture. An unknown ID is returned as it is.
    ''' </summary>
    Public NotInheritable Class MessageCenter

        Public Const ResourceSetName As String = "MAPMessages"

        Private Shared ReadOnly s_Lock As New Object()
        Private Shared s_Managers As List(Of ResourceManager) = Nothing

        Private Sub New()
        End Sub

        ''' <summary>Resource managers of the message sets, the entry assembly's first.</summary>
        Private Shared Function Managers() As List(Of ResourceManager)
            SyncLock s_Lock
                If s_Managers Is Nothing Then
                    Dim lList As New List(Of ResourceManager)
                    Dim lAssemblies As New List(Of Assembly)
                    Dim lEntry As Assembly = Assembly.GetEntryAssembly()
                    If lEntry IsNot Nothing Then lAssemblies.Add(lEntry)
                    For Each lAssembly As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                        If Not lAssemblies.Contains(lAssembly) AndAlso Not lAssembly.IsDynamic Then lAssemblies.Add(lAssembly)
                    Next
                    For Each lAssembly As Assembly In lAssemblies
                        Dim lNames As String()
                        Try
                            lNames = lAssembly.GetManifestResourceNames()
                        Catch ex As NotSupportedException
                            Continue For
                        End Try
                        For Each lName As String In lNames
                            If lName.EndsWith("." & ResourceSetName & ".resources", StringComparison.OrdinalIgnoreCase) Then
                                lList.Add(New ResourceManager(lName.Substring(0, lName.Length - ".resources".Length), lAssembly))
                            End If
                        Next
                    Next
                    If lEntry IsNot Nothing OrElse lList.Count > 0 Then s_Managers = lList
                    Return lList
                End If
                Return s_Managers
            End SyncLock
        End Function

        ''' <summary>Forget the found resource sets (look them up again on the next call).</summary>
        Public Shared Sub Reset()
            SyncLock s_Lock
                s_Managers = Nothing
            End SyncLock
        End Sub

        ''' <summary>The text of message <paramref name="aMessageId"/>; the ID itself when there is none.</summary>
        Public Shared Function GetMessage(ByVal aMessageId As String) As String
            If String.IsNullOrEmpty(aMessageId) Then Return String.Empty
            For Each lManager As ResourceManager In Managers()
                Try
                    Dim lText As String = lManager.GetString(aMessageId)
                    If lText IsNot Nothing Then Return lText
                Catch ex As MissingManifestResourceException
                Catch ex As InvalidOperationException
                End Try
            Next
            Return aMessageId
        End Function

        ''' <summary>The text of a message with its {0}.. placeholders filled.</summary>
        Public Shared Function GetMessage(ByVal aMessageId As String, ByVal ParamArray aArguments As Object()) As String
            Dim lText As String = GetMessage(aMessageId)
            If aArguments Is Nothing OrElse aArguments.Length = 0 Then Return lText
            Return String.Format(Globalization.CultureInfo.CurrentCulture, lText, aArguments)
        End Function

        ''' <summary>True when the message resources hold <paramref name="aMessageId"/>.</summary>
        Public Shared Function HasMessage(ByVal aMessageId As String) As Boolean
            Return Not String.IsNullOrEmpty(aMessageId) AndAlso Not String.Equals(GetMessage(aMessageId), aMessageId, StringComparison.Ordinal)
        End Function

        ''' <summary>The length of the longest of the given messages (to align a summary in columns).</summary>
        Public Shared Function GetMaxStringLength(ByVal ParamArray aMessageIds As String()) As Integer
            Dim lMax As Integer = 0
            For Each lId As String In aMessageIds
                lMax = Math.Max(lMax, GetMessage(lId).Length)
            Next
            Return lMax
        End Function

        ' Message IDs that the commands name as members (added by helper profiles2 for the
        ' profile-buffer read: cancelled and no-data notes).

        ''' <summary>Message IDs; the member name is the resource key.</summary>
        Public Enum TextIds
            IDS_CANCELLED
            IDS_NoData
        End Enum

        ''' <summary>The text of message <paramref name="aTextId"/>.</summary>
        Public Shared Function GetMessage(ByVal aTextId As TextIds) As String
            Return GetMessage(aTextId.ToString())
        End Function

    End Class

End Namespace
