' Edits ten request/response string pairs on a dynamic tab page, stored in a key-value set under
' keys M_InitString1 to M_InitString20. Odd keys hold requests and even keys hold responses.
' InitType builds the page and links each label to its text box. InitValues then finds text boxes
' through those label links to fill them. GetTabData writes the boxes back under the same keys.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows

Public Class InitializationControl

    ''' <summary>
    ''' The order matters: SetType runs first, and InitControls must run before InitValues, because
    ''' InitValues reaches the text boxes only through the LinkedControl links set there. The group
    ''' box is added to the tab page last, after it is prepared.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        Me.SetType(rDynTabPage, rTranslation, rDlg)

        Me.InitControls()

        rDynTabPage.Controls.Add(Me.grpCommSettings)
    End Sub
    Protected Overloads Overrides Sub InitControls()
        MyBase.InitControls()

        ' These links are the only path InitValues uses to reach a text box. If a link is missing,
        ' InitValues gets Nothing from the cast and fails when it sets Text.
        Me.lblRequest1.LinkedControl = Me.tboRequest1
        Me.lblRequest2.LinkedControl = Me.tboRequest2
        Me.lblRequest3.LinkedControl = Me.tboRequest3
        Me.lblRequest4.LinkedControl = Me.tboRequest4
        Me.lblRequest5.LinkedControl = Me.tboRequest5
        Me.lblRequest6.LinkedControl = Me.tboRequest6
        Me.lblRequest7.LinkedControl = Me.tboRequest7
        Me.lblRequest8.LinkedControl = Me.tboRequest8
        Me.lblRequest9.LinkedControl = Me.tboRequest9
        Me.lblRequest10.LinkedControl = Me.tboRequest10

        Me.lblResponse1.LinkedControl = Me.tboResponse1
        Me.lblResponse2.LinkedControl = Me.tboResponse2
        Me.lblResponse3.LinkedControl = Me.tboResponse3
        Me.lblResponse4.LinkedControl = Me.tboResponse4
        Me.lblResponse5.LinkedControl = Me.tboResponse5
        Me.lblResponse6.LinkedControl = Me.tboResponse6
        Me.lblResponse7.LinkedControl = Me.tboResponse7
        Me.lblResponse8.LinkedControl = Me.tboResponse8
        Me.lblResponse9.LinkedControl = Me.tboResponse9
        Me.lblResponse10.LinkedControl = Me.tboResponse10

    End Sub
    ''' <summary>
    ''' Keys that are absent from aValues leave their text box unchanged. A scan looks only at
    ''' direct children of grpCommSettings, so a label nested deeper is never found.
    ''' </summary>
    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)
        ' Durchlaufe alle Controls
        Dim ControlEnum As IEnumerator = Me.grpCommSettings.Controls.GetEnumerator


        ' Durchlaufe alle 10 Zeilen
        For iCount As Integer = 1 To 10

            ' Row n reads its request from key 2n-1 and its response from key 2n. For example, row
            ' 3 uses M_InitString5 for the request and M_InitString6 for the response.
            If aValues.Contains("M_InitString" & (iCount * 2 - 1).ToString) Then
                ' Den Inhalt von den Pending allen Application-Values in die Dynamic-Text-Boxes stellen
                ControlEnum.Reset()
                ' The enumerator is reset before every scan because one enumerator is reused for
                ' all twenty lookups.
                While ControlEnum.MoveNext
                    ' A label is matched by its exact name, so lblRequest1 does not match
                    ' lblRequest10. The linked control must be a DynTextBox, or DirectCast throws.
                    If TypeOf (ControlEnum.Current) Is DynLabel AndAlso DirectCast(ControlEnum.Current, DynLabel).Name = "lblRequest" & iCount.ToString Then
                        DirectCast(DirectCast(ControlEnum.Current, DynLabel).LinkedControl, DynTextBox).Text = aValues.GetValue("M_InitString" & (iCount * 2 - 1).ToString)
                    End If
                End While
            End If

            If aValues.Contains("M_InitString" & (iCount * 2).ToString) Then
                ' Den Inhalt von den Pending allen Application-Values in die Dynamic-Text-Boxes stellen
                ControlEnum.Reset()
                While ControlEnum.MoveNext
                    If TypeOf (ControlEnum.Current) Is DynLabel AndAlso DirectCast(ControlEnum.Current, DynLabel).Name = "lblResponse" & iCount.ToString Then
                        DirectCast(DirectCast(ControlEnum.Current, DynLabel).LinkedControl, DynTextBox).Text = aValues.GetValue("M_InitString" & (iCount * 2).ToString)
                    End If
                End While
            End If
        Next
    End Sub
    ''' <summary>
    ''' All twenty keys are written every time, including empty text. This mirrors the odd/even
    ''' layout that InitValues reads.
    ''' </summary>
    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        aValues.SetValue("M_InitString1", Me.tboRequest1.Text, False)
        aValues.SetValue("M_InitString3", Me.tboRequest2.Text, False)
        aValues.SetValue("M_InitString5", Me.tboRequest3.Text, False)
        aValues.SetValue("M_InitString7", Me.tboRequest4.Text, False)
        aValues.SetValue("M_InitString9", Me.tboRequest5.Text, False)
        aValues.SetValue("M_InitString11", Me.tboRequest6.Text, False)
        aValues.SetValue("M_InitString13", Me.tboRequest7.Text, False)
        aValues.SetValue("M_InitString15", Me.tboRequest8.Text, False)
        aValues.SetValue("M_InitString17", Me.tboRequest9.Text, False)
        aValues.SetValue("M_InitString19", Me.tboRequest10.Text, False)

        ' Response n goes to the even key 2n. For example, tboResponse5 is stored under
        ' M_InitString10.
        aValues.SetValue("M_InitString2", Me.tboResponse1.Text, False)
        aValues.SetValue("M_InitString4", Me.tboResponse2.Text, False)
        aValues.SetValue("M_InitString6", Me.tboResponse3.Text, False)
        aValues.SetValue("M_InitString8", Me.tboResponse4.Text, False)
        aValues.SetValue("M_InitString10", Me.tboResponse5.Text, False)
        aValues.SetValue("M_InitString12", Me.tboResponse6.Text, False)
        aValues.SetValue("M_InitString14", Me.tboResponse7.Text, False)
        aValues.SetValue("M_InitString16", Me.tboResponse8.Text, False)
        aValues.SetValue("M_InitString18", Me.tboResponse9.Text, False)
        aValues.SetValue("M_InitString20", Me.tboResponse10.Text, False)

    End Function

End Class
