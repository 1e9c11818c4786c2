Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Message for the end user: the message text and its severity, without the technical details
    ''' of the exception (those go to the trace only).
    ''' </summary>
    Public NotInheritable Class EndUserMessageDialog

        Private Sub New()
        End Sub

        Public Shared Function Show(ByVal aOwner As IWin32Window, ByVal aTitle As String, ByVal aText As String, ByVal aException As Exception, ByVal aLevel As MessageDialog.ReportSeverityLevels, ByVal aStartPosition As FormStartPosition) As DialogResult
            If Not IsNothing(aException) Then
                Trace.WriteLine(String.Format("{0}: {1}{2}{3}", aTitle, aText, Environment.NewLine, aException))
            End If
            Dim lText As String = aText
            If String.IsNullOrEmpty(lText) AndAlso Not IsNothing(aException) Then
                lText = aException.Message
            End If
            Return MessageDialog.Show(aOwner, aTitle, lText, aLevel, aStartPosition)
        End Function

    End Class

End Namespace
