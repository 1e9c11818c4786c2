Imports System.Reflection

''' <summary>
''' Test helper: answers the modal forms and message boxes that the program opens while a test
''' drives it, the way a user would. A Windows Forms timer on the test's thread keeps ticking
''' inside every modal loop; each new visible form that is not ignored is handed to the answer
''' function once, and message box texts are recorded.
''' </summary>
Public NotInheritable Class ModalFormWatcher
    Implements IDisposable

    Private WithEvents m_Timer As New Timer With {.Interval = 40}
    Private ReadOnly m_Answer As Func(Of Form, Boolean)
    Private ReadOnly m_Handled As New HashSet(Of Form)
    Private ReadOnly m_Ignored As New HashSet(Of Form)
    Private ReadOnly m_FirstSeen As New Dictionary(Of Form, Date)

    ''' <summary>A modal form nobody answers within this time is cancelled, so that a broken job fails its test instead of hanging the run.</summary>
    Public Shared ReadOnly UnansweredTimeout As TimeSpan = TimeSpan.FromSeconds(60)

    ''' <summary>Type names of the modal forms that were cancelled because nobody answered them.</summary>
    Public ReadOnly Property Unanswered As New List(Of String)

    ''' <summary>Texts of the message boxes answered so far.</summary>
    Public ReadOnly Property Messages As New List(Of String)

    ''' <summary>Type names of the other forms answered so far.</summary>
    Public ReadOnly Property FormsSeen As New List(Of String)

    ''' <param name="aAnswer">Gets each new form; returns True once it has answered it. Message
    ''' boxes without an answer are closed with their first button.</param>
    Public Sub New(Optional ByVal aAnswer As Func(Of Form, Boolean) = Nothing)
        m_Answer = aAnswer
        For Each f As Form In Application.OpenForms
            m_Ignored.Add(f)
        Next
        m_Timer.Start()
    End Sub

    Public Sub Ignore(ByVal aForm As Form)
        m_Ignored.Add(aForm)
    End Sub

    ''' <summary>Text of a message box form (Mono keeps it in a private field), else Nothing.</summary>
    Public Shared Function MessageBoxText(ByVal aForm As Form) As String
        Dim field As FieldInfo = aForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(aForm)))
    End Function

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        ' A form that was hidden is answered again when it is shown again.
        m_Handled.RemoveWhere(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If m_Ignored.Contains(f) OrElse m_Handled.Contains(f) OrElse Not f.Visible OrElse Not f.IsHandleCreated Then Continue For
            Dim text As String = MessageBoxText(f)
            If text IsNot Nothing Then
                m_Handled.Add(f)
                Messages.Add(text)
                If m_Answer Is Nothing OrElse Not m_Answer(f) Then f.DialogResult = DialogResult.OK
            ElseIf f.Modal AndAlso m_Answer IsNot Nothing AndAlso m_Answer(f) Then
                m_Handled.Add(f)
                FormsSeen.Add(f.GetType().Name)
            ElseIf f.Modal Then
                If Not m_FirstSeen.ContainsKey(f) Then m_FirstSeen(f) = Date.Now
                If Date.Now - m_FirstSeen(f) > UnansweredTimeout Then
                    m_Handled.Add(f)
                    Unanswered.Add(f.GetType().Name)
                    f.DialogResult = DialogResult.Cancel
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
        m_Timer.Dispose()
    End Sub

End Class
