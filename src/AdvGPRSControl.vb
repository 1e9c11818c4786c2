' Provides a settings tab for GPRS communication parameters, built by InitType in a fixed sequence
' that ends with adding grpCommSettings to the tab page. InitValues copies each key present in a
' CmdKeyValueDataSet into its control, and GetTabData writes the control contents back. CheckRules
' shows or hides fields depending on the GPRS mode and the protocol, and resets hidden fields to
' fixed values. The change handlers re-run the rules or range-check each edited text box.
Imports NORLANIA.dMAP110.Common

Public Class AdvGPRSControl
    Inherits ComSettingsTypeControl

    ''' <summary>
    ''' Upper bound for the transmit buffer size, used in three places: the tooltip, the range check
    ''' and the value written while the field is hidden. Keep them consistent by changing only this
    ''' constant.
    ''' </summary>
    Const HDLC_BUFFER_MAX As Integer = 248

    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        SetType(rDynTabPage, rTranslation, rDlg)
        InitControls()
        FillComboBoxes()
        SetToolTipText()
        addToOrderControl()
        rDynTabPage.Controls.Add(grpCommSettings)
    End Sub

    ''' <summary>
    ''' The ranges shown in these tooltips match the bounds that the TextChanged handlers below
    ''' enforce, so a change to a range must be made in both places.
    ''' </summary>
    Protected Overrides Sub SetToolTipText()
        MyBase.SetToolTipText()
        tboAliveInterval.SetToolTip(GetTextIntBetween("0", "60"))
        tboRepetitions.SetToolTip(GetTextIntBetween("0", "10"))
        tboRepetitionsDelay.SetToolTip(GetTextIntBetween("0", "20000"))
        tboTimeout.SetToolTip(GetTextIntBetween("0", "255"))
        tboTransmitBufferSize.SetToolTip(GetTextIntBetween("62", HDLC_BUFFER_MAX.ToString))

    End Sub

    ''' <summary>
    ''' Enumerates only the direct children of grpCommSettings, so a control placed inside a nested
    ''' container inside the group is not registered.
    ''' </summary>
    Protected Sub addToOrderControl()
        For Each control As Control In grpCommSettings.Controls
            m_ControlOrderClass.registerControl(control, True)
        Next
    End Sub

    Protected Overrides Sub InitControls()
        'Links zwischen Label und Eingabeelement erzeugen
        MyBase.InitControls()
        lblIdentMode.LinkedControl = cboIdentMode
        lblAliveMode.LinkedControl = cboAliveMode
        lblAliveInterval.LinkedControl = tboAliveInterval
        lblRepetitionDelay.LinkedControl = tboRepetitionsDelay
        lblRepetitions.LinkedControl = tboRepetitions
        lblPingCommand.LinkedControl = tboPingCommand
        lblTransmitBufferSize.LinkedControl = tboTransmitBufferSize
        lblTimeout.LinkedControl = tboTimeout
        lblProtocolSelection.LinkedControl = cboProtocolSelection
        lblNetworkID.LinkedControl = tboNetworkID
    End Sub

    ''' <summary>
    ''' Each list comes from a translation key. InitValues assigns SelectedValue against these
    ''' entries, so the lists must be filled before values are loaded.
    ''' </summary>
    Protected Overrides Sub FillComboBoxes()
        m_Translation.GetKeyValues("GPRSMode", cboGPRSMode, Nothing)
        m_Translation.GetKeyValues("GPRS_IdentMode", cboIdentMode, Nothing)
        m_Translation.GetKeyValues("GPRS_AliveMode", cboAliveMode, Nothing)
        m_Translation.GetKeyValues("GPRS_ProtocolSelection", cboProtocolSelection, Nothing)
    End Sub

    ''' <summary>
    ''' Only keys present in the data set are applied, and any control whose key is missing keeps
    ''' its current content.
    ''' </summary>
    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)
        Dim value As String
        If aValues.Contains("Class3") Then cboProtocolSelection.SelectedValue = aValues.GetValue("Class3")
        If aValues.Contains("GPRSLogicalName3") Then
            ' The CInt/CStr round trip normalises the stored text, so "04" becomes "4" and can
            ' match the combo values. Text that is not numeric throws an InvalidCastException
            ' here.
            value = CStr(CInt(aValues.GetValue("GPRSLogicalName3")))
            cboGPRSMode.SelectedValue = value
        End If
        If aValues.Contains("GPRS_IdentMode") Then cboIdentMode.SelectedValue = aValues.GetValue("GPRS_IdentMode")
        If aValues.Contains("GPRS_AliveMode") Then cboAliveMode.SelectedValue = aValues.GetValue("GPRS_AliveMode")
        If aValues.Contains("GPRS_AliveInterval") Then tboAliveInterval.Text = aValues.GetValue("GPRS_AliveInterval")
        If aValues.Contains("GPRS_Repetitions") Then tboRepetitions.Text = aValues.GetValue("GPRS_Repetitions")
        If aValues.Contains("GPRS_RepetitionsDelay") Then tboRepetitionsDelay.Text = aValues.GetValue("GPRS_RepetitionsDelay")
        If aValues.Contains("GPRS_Timeout") Then tboTimeout.Text = aValues.GetValue("GPRS_Timeout")
        If aValues.Contains("GPRS_PingCommand") Then tboPingCommand.Text = aValues.GetValue("GPRS_PingCommand")
        If aValues.Contains("HDLC_TransmitBufferSize") Then tboTransmitBufferSize.Text = aValues.GetValue("HDLC_TransmitBufferSize")
        If aValues.Contains("NetworkID") Then tboNetworkID.Text = aValues.GetValue("NetworkID")
    End Sub

    ''' <summary>
    ''' CInt of a SelectedValue that is Nothing yields 0, so a combo with no selection falls into
    ''' the Else branch of both checks.
    ''' </summary>
    Protected Overrides Sub CheckRules()
        If CInt(cboGPRSMode.SelectedValue) = 4 Then
            lblIdentMode.SetVisible(True)
            cboIdentMode.SetVisible(True)
            lblAliveMode.SetVisible(True)
            cboAliveMode.SetVisible(True)
            lblPingCommand.SetVisible(False)
            tboPingCommand.SetVisible(False)
        Else
            lblIdentMode.SetVisible(False)
            cboIdentMode.SetVisible(False)
            lblAliveMode.SetVisible(False)
            cboAliveMode.SetVisible(False)
            lblPingCommand.SetVisible(True)
            tboPingCommand.SetVisible(True)
        End If

        ' With protocol 23 the transmit buffer size is editable and the timeout is hidden; any
        ' other protocol reverses this.
        If CInt(cboProtocolSelection.SelectedValue) = 23 Then
            lblTransmitBufferSize.SetVisible(True)
            tboTransmitBufferSize.SetVisible(True)
            lblTimeout.SetVisible(False)
            tboTimeout.SetVisible(False)
            ' The hidden timeout is forced to 0 so GetTabData does not save a stale value. Setting
            ' Text raises TextChanged, and 0 passes the 0..255 check.
            tboTimeout.Text = "0"
        Else
            lblTransmitBufferSize.SetVisible(False)
            tboTransmitBufferSize.SetVisible(False)
            ' The hidden buffer size is reset to 248, which lies inside the 62..248 range its
            ' TextChanged check accepts.
            tboTransmitBufferSize.Text = HDLC_BUFFER_MAX.ToString
            lblTimeout.SetVisible(True)
            tboTimeout.SetVisible(True)
        End If

    End Sub

    ''' <summary>
    ''' Writes back only keys already present in aValues, so the data set decides which parameters
    ''' this tab saves. GPRSLogicalName3 is the exception. The function always returns True.
    ''' </summary>
    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        Dim Class3 As String

        ' LogicalName3 is derived from the protocol only when Class3 exists. "23" and "11100" each
        ' get their own string, and every other value gets the all-F string.
        If aValues.Contains("Class3") Then
            Class3 = CStr(cboProtocolSelection.SelectedValue)
            aValues.SetValue("Class3", Class3, False)

            'wenn Wrapper eingestellt wird, dann wird er direkt als LogicalName3
            'gesetzt, da keine Abhängigkeit zum GPRSMode zu haben scheint
            If Class3 = "23" Then
                aValues.SetValue("LogicalName3", "0003160000FF", False)
            ElseIf Class3 = "11100" Then
                aValues.SetValue("LogicalName3", "0000F033FFFF", False)
            Else
                aValues.SetValue("LogicalName3", "FFFFFFFFFFFF", False)
            End If
        End If

        If aValues.Contains("HDLC_TransmitBufferSize") Then aValues.SetValue("HDLC_TransmitBufferSize", tboTransmitBufferSize.Text, False)
        If aValues.Contains("GPRS_AliveInterval") Then aValues.SetValue("GPRS_AliveInterval", tboAliveInterval.Text, False)
        If aValues.Contains("GPRS_Repetitions") Then aValues.SetValue("GPRS_Repetitions", tboRepetitions.Text, False)
        If aValues.Contains("GPRS_RepetitionsDelay") Then aValues.SetValue("GPRS_RepetitionsDelay", tboRepetitionsDelay.Text, False)
        If aValues.Contains("GPRS_Timeout") Then aValues.SetValue("GPRS_Timeout", tboTimeout.Text, False)
        If aValues.Contains("GPRS_PingCommand") Then aValues.SetValue("GPRS_PingCommand", tboPingCommand.Text, False)
        ' Unlike the surrounding keys, this is written even when the data set did not contain it.
        ' The mode value is passed through Util.addZero with 2 before storing.
        aValues.SetValue("GPRSLogicalName3", Util.addZero(2, CStr(cboGPRSMode.SelectedValue)), False)
        If aValues.Contains("GPRS_IdentMode") Then aValues.SetValue("GPRS_IdentMode", CStr(cboIdentMode.SelectedValue), False)
        If aValues.Contains("GPRS_AliveMode") Then aValues.SetValue("GPRS_AliveMode", CStr(cboAliveMode.SelectedValue), False)
        If aValues.Contains("NetworkID") Then aValues.SetValue("NetworkID", tboNetworkID.Text, False)

        Return True
    End Function

    ''' <summary>
    ''' Both combo handlers re-evaluate field visibility through ConditionalCheckRules whenever the
    ''' selection changes.
    ''' </summary>
    Private Sub cboGPRSMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboGPRSMode.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboProtocolSelection_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboProtocolSelection.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    ''' <summary>
    ''' Each text box is range-checked on every edit, using the same bounds its tooltip shows.
    ''' </summary>
    Private Sub tboAliveInterval_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tboAliveInterval.TextChanged
        CheckIntError(tboAliveInterval, 0, 60)
    End Sub

    Private Sub tboRepetitions_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tboRepetitions.TextChanged
        CheckIntError(tboRepetitions, 0, 10)
    End Sub

    Private Sub tboRepetitionsDelay_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tboRepetitionsDelay.TextChanged
        CheckIntError(tboRepetitionsDelay, 0, 20000)
    End Sub

    Private Sub tboTimeout_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tboTimeout.TextChanged
        CheckIntError(tboTimeout, 0, 255)
    End Sub

    Private Sub tboTransmitBufferSize_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tboTransmitBufferSize.TextChanged
        ' The buffer size must lie between 62 and HDLC_BUFFER_MAX, the same limits as its tooltip.
        CheckIntError(tboTransmitBufferSize, 62, HDLC_BUFFER_MAX)
    End Sub

End Class
