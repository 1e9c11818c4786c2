Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

''' <summary>
''' Settings page for caller identification: an on/off flag plus five caller numbers, or twenty when
''' the firmware check passes.
''' </summary>
Public Class CallIdentificationStringsControl
    Inherits NORLANIA.dMAP110.Client.Forms.ComSettingsTypeControl

    ''' <summary>
    ''' Text boxes in slot order, so entry i - 1 holds key "CallIdentification" + i. It holds 5
    ''' entries, or 20 in extended mode.
    ''' </summary>
    Private m_CallIdentification As New List(Of Control)

#Region "Init Type, Control and Values, TabPageData"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As System.Windows.Forms.Form)

        setType(rDynTabPage, rTranslation, rDlg)

        InitControls()
        fillComboBoxes()
        setToolTipText()

        addToOrderControl()
        rDynTabPage.Controls.Add(grpCommSettings)

    End Sub

    Protected Overrides Sub InitControls()
        MyBase.InitControls()

        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(50, 50)

        m_CallIdentification.Add(tboCallIdentification1)
        m_CallIdentification.Add(tboCallIdentification2)
        m_CallIdentification.Add(tboCallIdentification3)
        m_CallIdentification.Add(tboCallIdentification4)
        m_CallIdentification.Add(tboCallIdentification5)

        ' InitValues and GetTabData pick their loop bound from this same check, so both loops stay
        ' inside the list.
        If Me.HasExtendedCallIdentificationList Then

            m_CallIdentification.Add(tboCallIdentification6)
            m_CallIdentification.Add(tboCallIdentification7)
            m_CallIdentification.Add(tboCallIdentification8)
            m_CallIdentification.Add(tboCallIdentification9)
            m_CallIdentification.Add(tboCallIdentification10)
            m_CallIdentification.Add(tboCallIdentification11)
            m_CallIdentification.Add(tboCallIdentification12)
            m_CallIdentification.Add(tboCallIdentification13)
            m_CallIdentification.Add(tboCallIdentification14)
            m_CallIdentification.Add(tboCallIdentification15)
            m_CallIdentification.Add(tboCallIdentification16)
            m_CallIdentification.Add(tboCallIdentification17)
            m_CallIdentification.Add(tboCallIdentification18)
            m_CallIdentification.Add(tboCallIdentification19)
            m_CallIdentification.Add(tboCallIdentification20)

        End If

    End Sub

    Private ReadOnly Property HasExtendedCallIdentificationList() As Boolean
        Get
            ' Evaluated on every access, so all callers see the same device info.
            Return m_DeviceInfo.checkFirmware("D72+") 'D72 R10 XX
        End Get
    End Property

    ' Yep this is almost the same as the base class - but this class is a really special case!
    Protected Sub addToOrderControl()
        ' Als Reihenfolge der Controls die Position der Controls zugrunde legen (selbst wenn diese vermischt sind)

        Dim c As Control 'System.Windows.Forms.Control
        ' Registration follows the group's collection order, in which the designer put the strings
        ' panel at index 0.
        For Each c In Me.grpCommSettings.Controls
            m_ControlOrderClass.registerControl(c, True)
        Next

    End Sub

    Protected Overrides Sub InitValues(ByRef aValues As Common.CmdKeyValueDataSet)

        Me.HasEnbleDisableCheckBox = True

        Dim maxCallIdentificationCnt As Integer = 5
        If Me.HasExtendedCallIdentificationList Then
            '06.12.2013 bei der d72 ist es moeglich 20 faxnummer einzugeben, allerdings muss die Rubrik CallIdentificationString muss an sein
            'selbst bei der D72 R10 XX ist es so. Erst bei einer neuen device darf es aus sein
            maxCallIdentificationCnt = 20
        Else
            ' This panel holds boxes 6 to 20, which are never loaded or saved without the extended
            ' list.
            Me.pnlCallIdentificationStringsEx.Visible = False
        End If

        If aValues.Contains("CallIdentificationEnabled") Then
            ' Only the exact string "True" checks the box; any other value unchecks it.
            Me.chkCommSettings.Checked = "True" = aValues.GetValue("CallIdentificationEnabled")
            ' Called directly so the box visibility follows the loaded flag.
            Me.HandleCommSettings_CheckedChanged()
        End If

        Dim i As Integer
        For i = 1 To maxCallIdentificationCnt
            Dim key As String = "CallIdentification" + i.ToString()
            ' Slots missing from the dataset keep their current text.
            If aValues.Contains(key) AndAlso i <= maxCallIdentificationCnt Then
                m_CallIdentification(i - 1).Text = aValues.GetValue(key)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Always returns True; nothing here is validated.
    ''' </summary>
    Protected Overloads Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean

        ' Vererbung ... (kein Handle Changes in der Basisklasse zu tun!)
        MyBase.GetTabData(aValues)

        ' Written as "True" or "False", the same form InitValues reads.
        If Me.chkCommSettings.Checked Then
            aValues.SetValue("CallIdentificationEnabled", "True", False)
        Else
            aValues.SetValue("CallIdentificationEnabled", "False", False)
        End If

        Dim maxCallIdentificationCnt As Integer = 5
        If Me.HasExtendedCallIdentificationList Then
            '06.12.2013 bei der d72 ist es moeglich 20 faxnummer einzugeben, allerdings muss die Rubrik CallIdentificationString muss an sein
            'selbst bei der D72 R10 XX ist es so. Erst bei einer neuen device darf es aus sein
            maxCallIdentificationCnt = 20
        End If

        Dim i As Integer
        For i = 1 To maxCallIdentificationCnt
            Dim key As String = "CallIdentification" + i.ToString()
            ' Only keys already in the dataset are updated; missing slots are not added.
            If aValues.Contains(key) AndAlso i <= maxCallIdentificationCnt Then
                aValues.SetValue(key, m_CallIdentification(i - 1).Text, False)
            End If
        Next

        Return True

    End Function
#End Region

#Region "Event Handlers"
    Private Sub cboPINonSIM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ConditionalCheckRules()

    End Sub

    Private Sub cboCallIdentification_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ConditionalCheckRules()

    End Sub

    Public Overrides Sub HandleCommSettings_CheckedChanged()

        ' In extended mode the boxes stay visible whatever the flag says.
        If Not Me.HasExtendedCallIdentificationList Then
            ' Ist notwendig, da die Labels ueber die "Classname---Value"-Variante (im Translation-File) eingelesen werden

            Dim max As Integer = 5
            For i As Integer = 1 To max

                m_CallIdentification(i - 1).Visible = chkCommSettings.Checked

            Next

            lblCallIdentification1.Visible = chkCommSettings.Checked
            lblCallIdentification2.Visible = chkCommSettings.Checked
            lblCallIdentification3.Visible = chkCommSettings.Checked
            lblCallIdentification4.Visible = chkCommSettings.Checked
            lblCallIdentification5.Visible = chkCommSettings.Checked

        End If
    End Sub
#End Region


End Class
