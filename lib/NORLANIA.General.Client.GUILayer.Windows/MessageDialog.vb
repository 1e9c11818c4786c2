Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Modal report of a message or an exception, with its severity; the details of an exception
    ''' can be unfolded.
    ''' </summary>
    Public Class MessageDialog
        Inherits Form

        ''' <summary>
        ''' The severity selects the icon through GetIcon, becomes the caption when no title is
        ''' given, and starts the trace line written by ShowCore; Error, Critical and Fatal all
        ''' share the error icon.
        ''' </summary>
        Public Enum ReportSeverityLevels
            Information
            Warning
            Exclamation
            [Error]
            Critical
            Fatal
        End Enum

        ''' <summary>
        ''' Kept in a field so the Details button's handler can toggle it. It sits at y 170, exactly
        ''' the folded client height, so it lies outside the visible area until the dialog grows.
        ''' </summary>
        Private ReadOnly m_Details As TextBox

        Private Sub New(ByVal aTitle As String, ByVal aText As String, ByVal aDetails As String, ByVal aLevel As ReportSeverityLevels, ByVal aStartPosition As FormStartPosition)
            ' With no title the caption is the severity name, e.g. "Warning" for
            ' ReportSeverityLevels.Warning.
            Text = If(String.IsNullOrEmpty(aTitle), aLevel.ToString(), aTitle)
            StartPosition = aStartPosition
            FormBorderStyle = FormBorderStyle.FixedDialog
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            ' 170 is the folded height. The unfolded height 332 used below is the details box top
            ' 170 plus its height 150 plus a margin of 12.
            ClientSize = New Size(460, 170)

            ' GetIcon returns a system icon; ToBitmap turns it into an image that the picture box
            ' stretches to 32 x 32.
            Dim icon As New PictureBox() With {.Location = New Point(12, 12), .Size = New Size(32, 32), .SizeMode = PictureBoxSizeMode.StretchImage, .Image = GetIcon(aLevel).ToBitmap()}
            Dim message As New Label() With {.Location = New Point(56, 12), .Size = New Size(392, 90), .Text = aText, .Name = "lblMessage"}
            Dim cmdOk As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(373, 135), .Size = New Size(75, 23), .Name = "cmdOK"}
            ' The details box is always added, hidden. Only the button that reveals it depends on
            ' details being present.
            m_Details = New TextBox() With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Location = New Point(12, 170), .Size = New Size(436, 150), .Text = aDetails, .Visible = False, .Name = "txtDetails"}
            Controls.AddRange(New Control() {icon, message, cmdOk, m_Details})
            ' Details exist only when ShowCore received an exception, so a plain text message gets
            ' no Details button.
            If Not String.IsNullOrEmpty(aDetails) Then
                Dim cmdDetails As New Button() With {.Text = "Details >>", .Location = New Point(12, 135), .Size = New Size(90, 23), .Name = "cmdDetails"}
                ' Each click flips the box's visibility and resizes the client area to match: 170
                ' folded, 332 unfolded.
                AddHandler cmdDetails.Click, Sub()
                                                 m_Details.Visible = Not m_Details.Visible
                                                 ClientSize = New Size(460, If(m_Details.Visible, 332, 170))
                                             End Sub
                Controls.Add(cmdDetails)
            End If
            ' OK is both the accept and the cancel button, so Enter and Escape both press it.
            AcceptButton = cmdOk
            CancelButton = cmdOk
        End Sub

        ''' <summary>
        ''' Information maps to the information icon, Warning and Exclamation to the warning icon,
        ''' and every other level to the error icon.
        ''' </summary>
        Private Shared Function GetIcon(ByVal aLevel As ReportSeverityLevels) As Icon
            Select Case aLevel
                Case ReportSeverityLevels.Information
                    Return SystemIcons.Information
                Case ReportSeverityLevels.Warning, ReportSeverityLevels.Exclamation
                    Return SystemIcons.Warning
                Case Else
                    Return SystemIcons.Error
            End Select
        End Function

        ''' <summary>
        ''' Every Show overload ends here. The text falls back to the exception message, the details
        ''' take the full exception text, a trace line is written, and the dialog is shown modally
        ''' and disposed by the Using block.
        ''' </summary>
        Private Shared Function ShowCore(ByVal aOwner As IWin32Window, ByVal aTitle As String, ByVal aText As String, ByVal aException As Exception, ByVal aLevel As ReportSeverityLevels, ByVal aStartPosition As FormStartPosition) As DialogResult
            Dim text As String = aText
            Dim details As String = Nothing
            If aException IsNot Nothing Then
                ' For example, with aText Nothing and an exception whose message is "File not
                ' found", the label shows that message and the details show the exception's
                ' ToString.
                If String.IsNullOrEmpty(text) Then text = aException.Message
                details = aException.ToString()
            End If
            ' String.Format renders a Nothing title as empty, so a call without a title traces
            ' e.g. "Error:  File not found".
            Trace.WriteLine(String.Format("{0}: {1} {2}", aLevel, aTitle, text))
            Using dlg As New MessageDialog(aTitle, text, details, aLevel, aStartPosition)
                ' Without an owner, ShowDialog lets WinForms use the currently active window as
                ' the owner.
                If aOwner Is Nothing Then
                    Return dlg.ShowDialog()
                Else
                    Return dlg.ShowDialog(aOwner)
                End If
            End Using
        End Function

        ''' <summary>
        ''' Overloads without an owner default to CenterScreen; those with an owner default to
        ''' CenterParent. Overloads taking an exception default to Error, and text-only ones to
        ''' Information.
        ''' </summary>
        Public Overloads Shared Function Show(ByVal aException As Exception, Optional ByVal aLevel As ReportSeverityLevels = ReportSeverityLevels.Error, Optional ByVal aStartPosition As FormStartPosition = FormStartPosition.CenterScreen) As DialogResult
            Return ShowCore(Nothing, Nothing, Nothing, aException, aLevel, aStartPosition)
        End Function

        Public Overloads Shared Function Show(ByVal aTitle As String, ByVal aText As String, Optional ByVal aLevel As ReportSeverityLevels = ReportSeverityLevels.Information, Optional ByVal aStartPosition As FormStartPosition = FormStartPosition.CenterScreen) As DialogResult
            Return ShowCore(Nothing, aTitle, aText, Nothing, aLevel, aStartPosition)
        End Function

        Public Overloads Shared Function Show(ByVal aTitle As String, ByVal aException As Exception, Optional ByVal aLevel As ReportSeverityLevels = ReportSeverityLevels.Error, Optional ByVal aStartPosition As FormStartPosition = FormStartPosition.CenterScreen) As DialogResult
            Return ShowCore(Nothing, aTitle, Nothing, aException, aLevel, aStartPosition)
        End Function

        Public Overloads Shared Function Show(ByVal aOwner As IWin32Window, ByVal aException As Exception, Optional ByVal aLevel As ReportSeverityLevels = ReportSeverityLevels.Error, Optional ByVal aStartPosition As FormStartPosition = FormStartPosition.CenterParent) As DialogResult
            Return ShowCore(aOwner, Nothing, Nothing, aException, aLevel, aStartPosition)
        End Function

        Public Overloads Shared Function Show(ByVal aOwner As IWin32Window, ByVal aTitle As String, ByVal aException As Exception, Optional ByVal aLevel As ReportSeverityLevels = ReportSeverityLevels.Error, Optional ByVal aStartPosition As FormStartPosition = FormStartPosition.CenterParent) As DialogResult
            Return ShowCore(aOwner, aTitle, Nothing, aException, aLevel, aStartPosition)
        End Function

        Public Overloads Shared Function Show(ByVal aOwner As IWin32Window, ByVal aTitle As String, ByVal aText As String, Optional ByVal aLevel As ReportSeverityLevels = ReportSeverityLevels.Information, Optional ByVal aStartPosition As FormStartPosition = FormStartPosition.CenterParent) As DialogResult
            Return ShowCore(aOwner, aTitle, aText, Nothing, aLevel, aStartPosition)
        End Function

        ''' <summary>
        ''' Only this overload passes both text and exception: the text is shown, and the exception
        ''' appears only in the details.
        ''' </summary>
        Public Overloads Shared Function Show(ByVal aOwner As IWin32Window, ByVal aTitle As String, ByVal aText As String, ByVal aException As Exception, Optional ByVal aLevel As ReportSeverityLevels = ReportSeverityLevels.Error, Optional ByVal aStartPosition As FormStartPosition = FormStartPosition.CenterParent) As DialogResult
            Return ShowCore(aOwner, aTitle, aText, aException, aLevel, aStartPosition)
        End Function

        ''' <summary>The text of a message ID of the message resources (the ID itself when unknown).</summary>
        Public Shared Function GetMessage(ByVal aMessageId As String) As String
            ' This only forwards the ID; the lookup and what is returned for an unknown ID are
            ' decided by MessageCenter.
            Return NORLANIA.dMAP110.Common.MessageCenter.GetMessage(aMessageId)
        End Function

    End Class

End Namespace
