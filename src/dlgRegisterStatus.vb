' A dialog that shows a 32-bit register status as one row per bit, with a bit name label, a
' checkbox for whether the bit is set, and a state description label. The constructor casts the
' given command to GuiCmdRegisterStatus and gets an event/status mapper for the device's model id.
' SetDlgData then fills each row: names come from the mapper, checkboxes from StatusValue, and
' state texts from translation tables. Those tables are loaded on first use and cached in fields,
' so later bits reuse them.
Imports NORLANIA.dMAP110.Common

Public Class dlgRegisterStatus

    ''' <summary>
    ''' The command whose StatusValue and header drive every row. It is assigned only in the
    ''' constructor, and SetDlgData does nothing while it is Nothing.
    ''' </summary>
    Private m_CmdRegisterStatus As GuiCmdRegisterStatus = Nothing
    ''' <summary>
    ''' Cached translation table keyed by the one-based bit number as a string. It stays Nothing
    ''' until the first GetStateDescription call.
    ''' </summary>
    Private m_BitDescriptions As Collection = Nothing
    ''' <summary>
    ''' Second-stage table, keyed by the text found in m_BitDescriptions rather than by bit number.
    ''' </summary>
    Private m_AdditionalBitDescriptions As Collection = Nothing
    ''' <summary>
    ''' Source of the bit name labels. When it is Nothing, GetBitDescription falls back to the
    ''' not_used resource text.
    ''' </summary>
    Private m_EventAndStatusMapper As dMAP.ClientBase.WPF.dMAPEventAndStatusMapperBase = Nothing

#Region "Hilfsfunktionen"

    ''' <summary>
    ''' Header of the command, which names both translation tables. Reading it while
    ''' m_CmdRegisterStatus is Nothing raises a NullReferenceException.
    ''' </summary>
    Private ReadOnly Property CmdHeader() As CmdHeaderRegisterStatusDataSet
        Get
            Return m_CmdRegisterStatus.CmdHeader
        End Get
    End Property

#End Region

    ''' <summary>
    ''' rGuiCmd must hold a GuiCmdRegisterStatus, because CType throws an InvalidCastException for
    ''' any other command type.
    ''' </summary>
    Public Sub New(ByRef rGuiCmd As GuiCmdBase, Optional ByVal aTitle As String = "")
        MyBase.New()
        InitializeComponent()
        m_CmdRegisterStatus = CType(rGuiCmd, GuiCmdRegisterStatus)
        ' The mapper is chosen by the fixed identifier string, the VDEProfileStati mapper type and
        ' the device's ModelId, so different models can get different bit names.
        m_EventAndStatusMapper = NORLANIA.dMAP.ClientBase.WPF.dMAPEventAndStatusMapperFactory.GetEventMapper("0-0:96.3.0", NORLANIA.dMAP.Client.WPF.dMAPEventAndStatusMapperType.VDEProfileStati, m_CmdRegisterStatus.DeviceInfos.ModelId)
    End Sub

#Region "Daten setzen"

    ''' <summary>
    ''' The method fills all 32 rows in three passes. The checkbox pass must run before the state
    ''' description pass, because that pass reads each checkbox's Checked value.
    ''' </summary>
    Public Sub SetDlgData(ByVal cmdHeader As CmdDataSet)
        If Not IsNothing(m_CmdRegisterStatus) Then

            ' Name labels are looked up by zero-based bit number, unlike the state texts, which
            ' use one-based keys.
            lblBitDescription0.Text = GetBitDescription(0)
            lblBitDescription1.Text = GetBitDescription(1)
            lblBitDescription2.Text = GetBitDescription(2)
            lblBitDescription3.Text = GetBitDescription(3)
            lblBitDescription4.Text = GetBitDescription(4)
            lblBitDescription5.Text = GetBitDescription(5)
            lblBitDescription6.Text = GetBitDescription(6)
            lblBitDescription7.Text = GetBitDescription(7)
            lblBitDescription8.Text = GetBitDescription(8)
            lblBitDescription9.Text = GetBitDescription(9)
            lblBitDescription10.Text = GetBitDescription(10)
            lblBitDescription11.Text = GetBitDescription(11)
            lblBitDescription12.Text = GetBitDescription(12)
            lblBitDescription13.Text = GetBitDescription(13)
            lblBitDescription14.Text = GetBitDescription(14)
            lblBitDescription15.Text = GetBitDescription(15)
            lblBitDescription16.Text = GetBitDescription(16)
            lblBitDescription17.Text = GetBitDescription(17)
            lblBitDescription18.Text = GetBitDescription(18)
            lblBitDescription19.Text = GetBitDescription(19)
            lblBitDescription20.Text = GetBitDescription(20)
            lblBitDescription21.Text = GetBitDescription(21)
            lblBitDescription22.Text = GetBitDescription(22)
            lblBitDescription23.Text = GetBitDescription(23)
            lblBitDescription24.Text = GetBitDescription(24)
            lblBitDescription25.Text = GetBitDescription(25)
            lblBitDescription26.Text = GetBitDescription(26)
            lblBitDescription27.Text = GetBitDescription(27)
            lblBitDescription28.Text = GetBitDescription(28)
            lblBitDescription29.Text = GetBitDescription(29)
            lblBitDescription30.Text = GetBitDescription(30)
            lblBitDescription31.Text = GetBitDescription(31)

            ' Bit 0 needs no shift. For StatusValue = 5 (binary 101), boxes 0 and 2 are checked
            ' and box 1 is not. Bits above 31 get no checkbox.
            cboState0.Checked = (m_CmdRegisterStatus.StatusValue And 1UL) <> 0UL
            ' Shifting right by n and masking with 1 isolates bit n. For example, with StatusValue
            ' = 6 (binary 110), 6 >> 1 gives 3, 3 And 1 gives 1, so the box is checked.
            cboState1.Checked = ((m_CmdRegisterStatus.StatusValue >> 1) And 1UL) <> 0UL
            cboState2.Checked = ((m_CmdRegisterStatus.StatusValue >> 2) And 1UL) <> 0UL
            cboState3.Checked = ((m_CmdRegisterStatus.StatusValue >> 3) And 1UL) <> 0UL
            cboState4.Checked = ((m_CmdRegisterStatus.StatusValue >> 4) And 1UL) <> 0UL
            cboState5.Checked = ((m_CmdRegisterStatus.StatusValue >> 5) And 1UL) <> 0UL
            cboState6.Checked = ((m_CmdRegisterStatus.StatusValue >> 6) And 1UL) <> 0UL
            cboState7.Checked = ((m_CmdRegisterStatus.StatusValue >> 7) And 1UL) <> 0UL
            cboState8.Checked = ((m_CmdRegisterStatus.StatusValue >> 8) And 1UL) <> 0UL
            cboState9.Checked = ((m_CmdRegisterStatus.StatusValue >> 9) And 1UL) <> 0UL
            cboState10.Checked = ((m_CmdRegisterStatus.StatusValue >> 10) And 1UL) <> 0UL
            cboState11.Checked = ((m_CmdRegisterStatus.StatusValue >> 11) And 1UL) <> 0UL
            cboState12.Checked = ((m_CmdRegisterStatus.StatusValue >> 12) And 1UL) <> 0UL
            cboState13.Checked = ((m_CmdRegisterStatus.StatusValue >> 13) And 1UL) <> 0UL
            cboState14.Checked = ((m_CmdRegisterStatus.StatusValue >> 14) And 1UL) <> 0UL
            cboState15.Checked = ((m_CmdRegisterStatus.StatusValue >> 15) And 1UL) <> 0UL
            cboState16.Checked = ((m_CmdRegisterStatus.StatusValue >> 16) And 1UL) <> 0UL
            cboState17.Checked = ((m_CmdRegisterStatus.StatusValue >> 17) And 1UL) <> 0UL
            cboState18.Checked = ((m_CmdRegisterStatus.StatusValue >> 18) And 1UL) <> 0UL
            cboState19.Checked = ((m_CmdRegisterStatus.StatusValue >> 19) And 1UL) <> 0UL
            cboState20.Checked = ((m_CmdRegisterStatus.StatusValue >> 20) And 1UL) <> 0UL
            cboState21.Checked = ((m_CmdRegisterStatus.StatusValue >> 21) And 1UL) <> 0UL
            cboState22.Checked = ((m_CmdRegisterStatus.StatusValue >> 22) And 1UL) <> 0UL
            cboState23.Checked = ((m_CmdRegisterStatus.StatusValue >> 23) And 1UL) <> 0UL
            cboState24.Checked = ((m_CmdRegisterStatus.StatusValue >> 24) And 1UL) <> 0UL
            cboState25.Checked = ((m_CmdRegisterStatus.StatusValue >> 25) And 1UL) <> 0UL
            cboState26.Checked = ((m_CmdRegisterStatus.StatusValue >> 26) And 1UL) <> 0UL
            cboState27.Checked = ((m_CmdRegisterStatus.StatusValue >> 27) And 1UL) <> 0UL
            cboState28.Checked = ((m_CmdRegisterStatus.StatusValue >> 28) And 1UL) <> 0UL
            cboState29.Checked = ((m_CmdRegisterStatus.StatusValue >> 29) And 1UL) <> 0UL
            cboState30.Checked = ((m_CmdRegisterStatus.StatusValue >> 30) And 1UL) <> 0UL
            cboState31.Checked = ((m_CmdRegisterStatus.StatusValue >> 31) And 1UL) <> 0UL

            ' The checkboxes were just set from StatusValue, so each Checked value passed here
            ' matches the register bit.
            lblStateDescription0.Text = GetStateDescription(0, cboState0.Checked)
            lblStateDescription1.Text = GetStateDescription(1, cboState1.Checked)
            lblStateDescription2.Text = GetStateDescription(2, cboState2.Checked)
            lblStateDescription3.Text = GetStateDescription(3, cboState3.Checked)
            lblStateDescription4.Text = GetStateDescription(4, cboState4.Checked)
            lblStateDescription5.Text = GetStateDescription(5, cboState5.Checked)
            lblStateDescription6.Text = GetStateDescription(6, cboState6.Checked)
            lblStateDescription7.Text = GetStateDescription(7, cboState7.Checked)
            lblStateDescription8.Text = GetStateDescription(8, cboState8.Checked)
            lblStateDescription9.Text = GetStateDescription(9, cboState9.Checked)
            lblStateDescription10.Text = GetStateDescription(10, cboState10.Checked)
            lblStateDescription11.Text = GetStateDescription(11, cboState11.Checked)
            lblStateDescription12.Text = GetStateDescription(12, cboState12.Checked)
            lblStateDescription13.Text = GetStateDescription(13, cboState13.Checked)
            lblStateDescription14.Text = GetStateDescription(14, cboState14.Checked)
            lblStateDescription15.Text = GetStateDescription(15, cboState15.Checked)
            lblStateDescription16.Text = GetStateDescription(16, cboState16.Checked)
            lblStateDescription17.Text = GetStateDescription(17, cboState17.Checked)
            lblStateDescription18.Text = GetStateDescription(18, cboState18.Checked)
            lblStateDescription19.Text = GetStateDescription(19, cboState19.Checked)
            lblStateDescription20.Text = GetStateDescription(20, cboState20.Checked)
            lblStateDescription21.Text = GetStateDescription(21, cboState21.Checked)
            lblStateDescription22.Text = GetStateDescription(22, cboState22.Checked)
            lblStateDescription23.Text = GetStateDescription(23, cboState23.Checked)
            lblStateDescription24.Text = GetStateDescription(24, cboState24.Checked)
            lblStateDescription25.Text = GetStateDescription(25, cboState25.Checked)
            lblStateDescription26.Text = GetStateDescription(26, cboState26.Checked)
            lblStateDescription27.Text = GetStateDescription(27, cboState27.Checked)
            lblStateDescription28.Text = GetStateDescription(28, cboState28.Checked)
            lblStateDescription29.Text = GetStateDescription(29, cboState29.Checked)
            lblStateDescription30.Text = GetStateDescription(30, cboState30.Checked)
            lblStateDescription31.Text = GetStateDescription(31, cboState31.Checked)

        End If
    End Sub

#End Region

#Region "Daten holen"

    Public Sub GetDlgData()
        If Not IsNothing(m_CmdRegisterStatus) Then
        End If
    End Sub

#End Region

#Region "Summary"

    ''' <summary>
    ''' The bit number is passed to the mapper as a decimal string, so bit 7 looks up "7".
    ''' </summary>
    Private Function GetBitDescription(ByVal aZeroBasedBitNr As Integer) As String
        If Not m_EventAndStatusMapper Is Nothing Then
            Return m_EventAndStatusMapper.GetTextByIndex(aZeroBasedBitNr.ToString)
        Else
            Return My.Resources.not_used
        End If
    End Function

    ''' <summary>
    ''' The lookup has two stages. Bit 4 uses key "5" in the bit description table. If the text
    ''' found there is itself a key in the additional table, that table's value replaces it. If no
    ''' entry exists, the result is an empty string.
    ''' </summary>
    Private Function GetStateDescription(ByVal aZeroBasedBitNr As Integer, ByVal aState As Boolean) As String
        Dim objTranslation As Translation = m_CmdRegisterStatus.MAP110Client.objTranslation
        Dim strDescription As String = String.Empty

        ' The table is fetched only once and then reused for all 32 bits. If the lookup returns
        ' Nothing, the field stays Nothing and the fetch is retried on the next call.
        If IsNothing(m_BitDescriptions) Then m_BitDescriptions = objTranslation.GetKeyValuesCollection(CmdHeader.BitDescriptionTableName)

        ' Keys are one-based, so aZeroBasedBitNr + 1 is converted to a string. Bit 0 looks up "1".
        If Not IsNothing(m_BitDescriptions) AndAlso m_BitDescriptions.Contains(CType(aZeroBasedBitNr + 1, String)) Then
            strDescription = CType(m_BitDescriptions.Item(CType(aZeroBasedBitNr + 1, String)), KeyValueItem).Value

            ' The additional table is loaded only after a base entry has been found. It is then
            ' cached the same way as m_BitDescriptions.
            If IsNothing(m_AdditionalBitDescriptions) Then m_AdditionalBitDescriptions = objTranslation.GetKeyValuesCollection(CmdHeader.BitDescriptionAdditionalTableName)

            ' The text from the first table serves as the key here. A text with no entry in the
            ' additional table is returned unchanged.
            If Not IsNothing(m_AdditionalBitDescriptions) AndAlso m_AdditionalBitDescriptions.Contains(strDescription) Then
                strDescription = CType(m_AdditionalBitDescriptions.Item(strDescription), KeyValueItem).Value
            End If

        End If

        ' The result is empty when the bit has no entry or the bit description table is missing.
        Return strDescription
    End Function

#End Region

End Class
