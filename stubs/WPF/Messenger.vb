' Stand-in for MvvmFoundation.Wpf.Messenger, the message hub between a feature and the command that shows it (WPF is not available under Mono; see README).

Namespace MvvmFoundation.Wpf

  ''' <summary>
  ''' Keeps callbacks per message name and calls them when the message is sent. Callbacks run on
  ''' the sending thread, in the order they were registered.
  ''' </summary>
  Public Class Messenger

    Private ReadOnly m_Callbacks As New Dictionary(Of String, List(Of [Delegate]))
    Private ReadOnly m_Lock As New Object

    ''' <summary>
    ''' Registers a callback for a message without parameter.
    ''' </summary>
    Public Sub Register(ByVal aMessage As String, ByVal aCallback As Action)
      Add(aMessage, aCallback)
    End Sub

    ''' <summary>
    ''' Registers a callback for a message with a parameter of type T.
    ''' </summary>
    Public Sub Register(Of T)(ByVal aMessage As String, ByVal aCallback As Action(Of T))
      Add(aMessage, aCallback)
    End Sub

    Public Sub Unregister(ByVal aMessage As String, ByVal aCallback As Action)
      Remove(aMessage, aCallback)
    End Sub

    Public Sub Unregister(Of T)(ByVal aMessage As String, ByVal aCallback As Action(Of T))
      Remove(aMessage, aCallback)
    End Sub

    ''' <summary>
    ''' Calls the callbacks of aMessage that take no parameter.
    ''' </summary>
    Public Sub NotifyColleagues(ByVal aMessage As String)
      For Each lCallback In GetCallbacks(aMessage)
        Dim lAction = TryCast(lCallback, Action)
        If lAction IsNot Nothing Then lAction()
      Next
    End Sub

    ''' <summary>
    ''' Calls the callbacks of aMessage whose parameter type accepts aParameter.
    ''' </summary>
    Public Sub NotifyColleagues(ByVal aMessage As String, ByVal aParameter As Object)
      For Each lCallback In GetCallbacks(aMessage)
        Dim lParameters = lCallback.Method.GetParameters()
        If lParameters.Length = 0 Then
          lCallback.DynamicInvoke()
        ElseIf lParameters.Length = 1 AndAlso (aParameter Is Nothing OrElse lParameters(0).ParameterType.IsInstanceOfType(aParameter)) Then
          lCallback.DynamicInvoke(aParameter)
        End If
      Next
    End Sub

    Private Sub Add(ByVal aMessage As String, ByVal aCallback As [Delegate])
      If String.IsNullOrEmpty(aMessage) Then Throw New ArgumentException("A message name is required.", NameOf(aMessage))
      If aCallback Is Nothing Then Throw New ArgumentNullException(NameOf(aCallback))
      SyncLock m_Lock
        Dim lList As List(Of [Delegate]) = Nothing
        If Not m_Callbacks.TryGetValue(aMessage, lList) Then
          lList = New List(Of [Delegate])
          m_Callbacks.Add(aMessage, lList)
        End If
        lList.Add(aCallback)
      End SyncLock
    End Sub

    Private Sub Remove(ByVal aMessage As String, ByVal aCallback As [Delegate])
      If aMessage Is Nothing OrElse aCallback Is Nothing Then Return
      SyncLock m_Lock
        Dim lList As List(Of [Delegate]) = Nothing
        If m_Callbacks.TryGetValue(aMessage, lList) Then
          ' Equal delegates (same target and method) match, so AddressOf of the same method works.
          Dim lIndex As Integer = lList.FindIndex(Function(d) d.Equals(aCallback))
          If lIndex >= 0 Then lList.RemoveAt(lIndex)
          If lList.Count = 0 Then m_Callbacks.Remove(aMessage)
        End If
      End SyncLock
    End Sub

    Private Function GetCallbacks(ByVal aMessage As String) As List(Of [Delegate])
      SyncLock m_Lock
        Dim lList As List(Of [Delegate]) = Nothing
        If aMessage IsNot Nothing AndAlso m_Callbacks.TryGetValue(aMessage, lList) Then
          Return New List(Of [Delegate])(lList)
        End If
        Return New List(Of [Delegate])
      End SyncLock
    End Function

  End Class

End Namespace
