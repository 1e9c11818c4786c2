' Parses a GSM cell scan reply and passes each reported cell to the dlgGsmInstallation progress
' dialog. GetProgressDialogType names that dialog type for the base class. ReadValues walks the
' XML reader node by node. For each node whose name starts with "Cell", it sends the plmn and rssi
' attributes and the number taken from the name to SetDlgData, which moves the call onto the
' dialog's UI thread.
Imports System.Xml

Public Class GuiCmdCU_GSMInstallation
    Inherits GuiCmdBackgroundBase

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Public Overrides Function GetProgressDialogType() As System.Type
        Return GetType(dlgGsmInstallation)
    End Function

    Protected Overrides Sub ReadValues(ByRef rReader As XmlTextReader)
        Dim plmn As String = ""
        Dim rssi As String = ""
        Dim sNr As String = ""

        Try
            Do While rReader.Read()

                Try
                    ' StartsWith is case-sensitive, so only names beginning with exactly "Cell"
                    ' match.
                    If rReader.Name.StartsWith("Cell") = True Then
                        plmn = rReader.GetAttribute("plmn")
                        rssi = rReader.GetAttribute("rssi")
                        sNr = rReader.Name
                        ' Every "Cell" in the name is removed, so "Cell12" gives the cell number
                        ' "12".
                        sNr = sNr.Replace("Cell", "")
                        SetDlgData(plmn, rssi, sNr)
                    End If
                Catch ex As Exception
                    ' A failure on one node skips only that node, and the loop continues with the
                    ' next one.
                    Continue Do
                End Try
            Loop
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("GSM cell scan reply could not be read: " & ex.ToString())
            ' Errors from the reader itself are traced and then rethrown, so the caller still sees
            ' the failure.
            Throw
        End Try
    End Sub


    Private Delegate Sub InvokedMethod(ByVal s1 As String, ByVal s2 As String, ByVal s3 As String)

    Private Sub SetDlgData(ByVal plmn As String, ByVal rssi As String, ByVal sNr As String)
        ' When called from the reading thread, the method runs itself again on the dialog's thread
        ' through Invoke, which blocks until the dialog has taken the values.
        If DirectCast(m_dlg, Control).InvokeRequired Then
            Dim oInvok As New InvokedMethod(AddressOf SetDlgData)
            DirectCast(m_dlg, Control).Invoke(oInvok, New Object() {plmn, rssi, sNr})
        Else
            ' Without a window handle the values are dropped, and the message box appears only
            ' while a debugger is attached.
            If DirectCast(m_dlg, Control).IsHandleCreated Then
                DirectCast(m_dlg, dlgGsmInstallation).SetDlgData(plmn, rssi, sNr)
            Else
                If System.Diagnostics.Debugger.IsAttached Then MsgBox("Missing control handle at method call.", MsgBoxStyle.Exclamation, ToString())
            End If
        End If
    End Sub
End Class
