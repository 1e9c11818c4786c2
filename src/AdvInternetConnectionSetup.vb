' Shows fifteen request/response text box pairs on a dynamic tab page and moves them to and from a
' key/value data set. Pair n uses key M_InitString(2n-1) for the request and M_InitString(2n) for
' the response. InitType sets up the controls and places the group box on the page. InitValues
' loads text into the boxes by finding each label by name and writing to its linked control.
' GetTabData writes all thirty keys back.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.CmdKeyValueDescDataSet
Imports NORLANIA.dMAP110.Common.UserControls

Public Class AdvInternetConnectionSetup
    Inherits InitializationControl

#Region "Initialisation"
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        Me.SetType(rDynTabPage, rTranslation, rDlg)
        ' Runs after SetType, so the labels are linked before the group box goes onto the page.
        InitControls()
        rDynTabPage.Controls.Add(Me.grpCommSettings)
    End Sub

    Protected Overrides Sub InitControls()
        MyBase.InitControls()
        ' InitValues reaches each text box only through its label's LinkedControl, so these links
        ' decide which boxes it can fill.
        lblRequest11.LinkedControl = tboRequest11
        lblRequest12.LinkedControl = tboRequest12
        lblRequest13.LinkedControl = tboRequest13
        lblRequest14.LinkedControl = tboRequest14
        lblRequest15.LinkedControl = tboRequest15
        lblResponse11.LinkedControl = tboResponse11
        lblResponse12.LinkedControl = tboResponse12
        lblResponse13.LinkedControl = tboResponse13
        lblResponse14.LinkedControl = tboResponse14
        lblResponse15.LinkedControl = tboResponse15
    End Sub

#End Region

#Region "Get/Set Data"

    Protected Overrides Sub InitValues(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)
        ' Only direct children of grpCommSettings are enumerated, so a label nested in another
        ' container is never matched.
        Dim _ctrEn As IEnumerator = grpCommSettings.Controls.GetEnumerator
        For lLoop As Integer = 1 To 15
            ' For example, lLoop = 4 gives request key M_InitString7 and response key
            ' M_InitString8, matched to lblRequest4 and lblResponse4.
            Dim strTmpKeyReq As String = "M_InitString" & (lLoop * 2 - 1).ToString
            Dim strTmpKeyRes As String = "M_InitString" & (lLoop * 2).ToString
            ' Adv. Settings
            If aValues.Contains(CStr(strTmpKeyReq)) Then
                ' The same enumerator is reused for every search, so it must be reset before each
                ' full scan.
                _ctrEn.Reset()
                Do While (_ctrEn.MoveNext())
                    If (TypeOf (_ctrEn.Current) Is DynLabel) AndAlso (CType(_ctrEn.Current, DynLabel).Name = "lblRequest" & lLoop.ToString) Then
                        ' LinkedControl must be a DynTextBox, or DirectCast throws; a key missing
                        ' from aValues leaves the box's current text unchanged.
                        DirectCast(CType(_ctrEn.Current, DynLabel).LinkedControl, DynTextBox).Text = aValues.GetValue(CStr(strTmpKeyReq))
                    End If
                Loop
            End If
            If aValues.Contains(CStr(strTmpKeyRes)) Then
                _ctrEn.Reset()
                Do While (_ctrEn.MoveNext())
                    If (TypeOf (_ctrEn.Current) Is DynLabel) AndAlso (CType(_ctrEn.Current, DynLabel).Name = "lblResponse" & lLoop.ToString) Then
                        DirectCast(CType(_ctrEn.Current, DynLabel).LinkedControl, DynTextBox).Text = aValues.GetValue(CStr(strTmpKeyRes))
                    End If
                Loop
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each key is set from the current text, empty text included, so the odd-request and
    ''' even-response numbering must match InitValues.
    ''' </summary>
    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        ' Adv. settings
        aValues.SetValue("M_InitString1", tboRequest1.Text)
        aValues.SetValue("M_InitString3", tboRequest2.Text)
        aValues.SetValue("M_InitString5", tboRequest3.Text)
        aValues.SetValue("M_InitString7", tboRequest4.Text)
        aValues.SetValue("M_InitString9", tboRequest5.Text)
        aValues.SetValue("M_InitString11", tboRequest6.Text)
        aValues.SetValue("M_InitString13", tboRequest7.Text)
        aValues.SetValue("M_InitString15", tboRequest8.Text)
        aValues.SetValue("M_InitString17", tboRequest9.Text)
        aValues.SetValue("M_InitString19", tboRequest10.Text)
        aValues.SetValue("M_InitString21", tboRequest11.Text)
        aValues.SetValue("M_InitString23", tboRequest12.Text)
        aValues.SetValue("M_InitString25", tboRequest13.Text)
        aValues.SetValue("M_InitString27", tboRequest14.Text)
        aValues.SetValue("M_InitString29", tboRequest15.Text)
        aValues.SetValue("M_InitString2", tboResponse1.Text)
        aValues.SetValue("M_InitString4", tboResponse2.Text)
        aValues.SetValue("M_InitString6", tboResponse3.Text)
        aValues.SetValue("M_InitString8", tboResponse4.Text)
        aValues.SetValue("M_InitString10", tboResponse5.Text)
        aValues.SetValue("M_InitString12", tboResponse6.Text)
        aValues.SetValue("M_InitString14", tboResponse7.Text)
        aValues.SetValue("M_InitString16", tboResponse8.Text)
        aValues.SetValue("M_InitString18", tboResponse9.Text)
        aValues.SetValue("M_InitString20", tboResponse10.Text)
        aValues.SetValue("M_InitString22", tboResponse11.Text)
        aValues.SetValue("M_InitString24", tboResponse12.Text)
        aValues.SetValue("M_InitString26", tboResponse13.Text)
        aValues.SetValue("M_InitString28", tboResponse14.Text)
        aValues.SetValue("M_InitString30", tboResponse15.Text)
    End Function

#End Region
End Class
