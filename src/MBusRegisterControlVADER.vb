' Lets the user pick an M-Bus register definition from a fixed table or enter DIF, VIF, VIFE,
' scaler and unit by hand, and moves those values to and from a keyed data set. The constructor
' fills the register table and the unit map, then binds them to the two combo boxes. Choosing a
' table row copies its fields into the text boxes, and only the first row leaves them editable.
' Each text box change refreshes a hex label, and the public Dif, Vif and VifE getters read those
' labels, so the labels feed GetValues, IsEnable and the row matching in SetValues. SetValues
' writes the stored values first and only then looks for a matching row, so selecting that row
' rewrites the boxes from the table.
Imports NORLANIA.MAP.Common

Public Class MBusRegisterControlVADER

#Region "Member Variables"

    ''' <summary>
    ''' Caption the form had before the constructor appended the register index.
    ''' </summary>
    Private _Title As String = ""
    ''' <summary>
    ''' Register table bound to cboMBusValue; the Row values run 0 to 14 in the same order as the
    ''' list positions.
    ''' </summary>
    Private m_AllValueList As List(Of MultiEnergyRegisterDefinition) = Nothing
    ''' <summary>
    ''' Maps unit code to display text and is bound to cboUnit; every Unit in the register table is
    ''' one of these keys, so selecting a row can always set cboUnit.SelectedValue.
    ''' </summary>
    Private m_AllUnitsList As Dictionary(Of String, String) = Nothing

#End Region

#Region "Properties"

    Private Property Title() As String
        Get
            Return _Title
        End Get
        Set(value As String)
            _Title = value
        End Set
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Ctor.
    ''' </summary>
    Public Sub New(ByVal aRegisterIndex As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Title = Text
        ' Appends the index to the original caption, for example caption "Register" with index 2
        ' gives "Register 2".
        Text = String.Format("{0} {1}", Title, aRegisterIndex)
        ' The lists must exist before UpdateBinding hands them to the combo boxes.
        InitValueLists()
        UpdateBinding()
    End Sub

#End Region

#Region "MethodsPrivate"

    ''' <summary>
    ''' Arguments follow the constructor order Row, text, DIF, VIF, Unit, Scaler, Resolution, VIFE,
    ''' so in row 1 "76" is the DIF, "147" the VIF, "13" the unit, "-3" the scaler and "58" the
    ''' VIFE.
    ''' </summary>
    Private Sub InitValueLists()
        ' Values based on DIM094.06s00r013
        m_AllValueList = New List(Of MultiEnergyRegisterDefinition)
        ' Row 0 holds the values shown for the hand-edited entry; the SelectedIndexChanged handler
        ' unlocks the fields only for index 0.
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(0, My.Resources.IDS_MBUS_MV_0, "1", "1", "255", "12", "", "12"))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(1, My.Resources.IDS_MBUS_MV_1, "76", "147", "13", "-3", "00000.000 m³", "58"))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(2, My.Resources.IDS_MBUS_MV_2, "76", "19", "14", "-3", "00000.000 m³", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(3, My.Resources.IDS_MBUS_MV_3, "12", "19", "14", "-3", "00000.000 m³", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(4, My.Resources.IDS_MBUS_MV_4, "12", "20", "14", "-2", "000000.00 m³", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(5, My.Resources.IDS_MBUS_MV_5, "12", "21", "14", "-1", "0000000.0 m³", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(6, My.Resources.IDS_MBUS_MV_6, "12", "22", "14", "0", "00000000 m³", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(7, My.Resources.IDS_MBUS_MV_7, "4", "19", "14", "-3", "00000.000 m³", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(8, My.Resources.IDS_MBUS_MV_8, "12", "14", "25", "6", "00000000 MJ", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(9, My.Resources.IDS_MBUS_MV_9, "12", "15", "25", "7", "000000.00 GJ", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(10, My.Resources.IDS_MBUS_MV_10, "76", "15", "25", "7", "000000.00 GJ", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(11, My.Resources.IDS_MBUS_MV_11, "12", "6", "30", "3", "00000000 kWh", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(12, My.Resources.IDS_MBUS_MV_12, "12", "7", "30", "4", "000000.00 MWh", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(13, My.Resources.IDS_MBUS_MV_13, "12", "4", "30", "1", "000000.00 kWh", ""))
        m_AllValueList.Add(New MultiEnergyRegisterDefinition(14, My.Resources.IDS_MBUS_MV_14, "12", "3", "30", "0", "00000.000 kWh", ""))

        ' Keys are the same code strings used in the rows' Unit column, so a row with unit "30"
        ' shows "Wh".
        m_AllUnitsList = New Dictionary(Of String, String)
        m_AllUnitsList.Add("255", My.Resources.IDS_MBUS_UNIT_NO_UNIT)
        m_AllUnitsList.Add("13", "m³")
        m_AllUnitsList.Add("14", My.Resources.IDS_MBUS_UNIT_CORRECTED_VOLUME)
        m_AllUnitsList.Add("25", "J")
        m_AllUnitsList.Add("30", "Wh")
    End Sub

    ''' <summary>
    ''' Assigning DataSource typically selects the first item and raises SelectedIndexChanged, so
    ''' the row 0 fields fill the boxes right after construction.
    ''' </summary>
    Private Sub UpdateBinding()
        cboMBusValue.DataSource = New BindingSource(m_AllValueList, Nothing)
        cboMBusValue.DisplayMember = "MValue"
        cboMBusValue.ValueMember = "Row"

        ' A dictionary enumerates as KeyValuePair items, hence display member Value and value
        ' member Key; SelectedValue is therefore the unit code string.
        cboUnit.DataSource = New BindingSource(m_AllUnitsList, Nothing)
        cboUnit.DisplayMember = "Value"
        cboUnit.ValueMember = "Key"
    End Sub

#End Region

#Region "EventHandler"

    ''' <summary>
    ''' Copies the selected row into the edit controls and locks them unless the first row is
    ''' chosen; setting the text boxes also fires their TextChanged handlers, which refresh the hex
    ''' labels.
    ''' </summary>
    Private Sub cboMBusValue_SelectedIndexChanged(sender As System.Object, _
                                                  e As System.EventArgs) Handles cboMBusValue.SelectedIndexChanged

        Dim aSelectedValue As MultiEnergyRegisterDefinition = TryCast(cboMBusValue.SelectedItem, MultiEnergyRegisterDefinition)

        If Not IsNothing(aSelectedValue) Then
            tbDIF.Text = aSelectedValue.Dif
            tbVIF.Text = aSelectedValue.Vif
            tbVIFE.Text = aSelectedValue.VifE
            ' Selects the unit by its code key, for example "14" for rows 2 to 7.
            cboUnit.SelectedValue = aSelectedValue.Unit
            tbScaler.Text = aSelectedValue.Scaler
            tbResolution.Text = aSelectedValue.Resolution
        End If

        ' Resolution is filled above but is neither locked nor unlocked here.
        Dim aIsFirstIndex As Boolean = cboMBusValue.SelectedIndex = 0
        tbDIF.Enabled = aIsFirstIndex
        tbVIF.Enabled = aIsFirstIndex
        tbVIFE.Enabled = aIsFirstIndex
        cboUnit.Enabled = aIsFirstIndex
        tbScaler.Enabled = aIsFirstIndex
    End Sub

    ''' <summary>
    ''' Builds the label text as "0x" plus the number in hex. Empty text, non-numeric text or a
    ''' value outside Integer range (CInt overflow) yields just "0x", which the Dif, Vif and VifE
    ''' getters turn into an empty string.
    ''' </summary>
    Private Function GetasHEXInfoString(ByVal aString As String) As String
        If Not String.IsNullOrEmpty(aString) AndAlso IsNumeric(aString) Then
            Try
                Return String.Concat("0x", StringNumberConversionUtility.Int2Hex(CInt(aString), 1))
            Catch ex As OverflowException
            End Try
        End If
        Return "0x"
    End Function

    Private Sub tbDIF_TextChanged(sender As System.Object, _
                                  e As System.EventArgs) Handles tbDIF.TextChanged

        lblDIFInfo.Text = GetasHEXInfoString(tbDIF.Text)
    End Sub

    Private Sub tbVIF_TextChanged(sender As System.Object,
                                  e As System.EventArgs) Handles tbVIF.TextChanged

        lblVIFInfo.Text = GetasHEXInfoString(tbVIF.Text)
    End Sub

    Private Sub tbVIFE_TextChanged(sender As System.Object,
                                   e As System.EventArgs) Handles tbVIFE.TextChanged

        lblVIFEInfo.Text = GetasHEXInfoString(tbVIFE.Text)
    End Sub

#End Region

#Region "Helper"

    ''' <summary>
    ''' Data holder for one table row; every field except Row is a string, so rows compare directly
    ''' with text box contents and with formatted values.
    ''' </summary>
    Private Class MultiEnergyRegisterDefinition

#Region "Member Variables"

        Private _Row As Int32
        Private _MValue As String
        Private _Dif As String
        Private _Vif As String
        Private _VifE As String
        Private _Unit As String
        Private _Scaler As String
        Private _Resolution As String

#End Region

#Region "Properties"

        Public Property Row() As Int32
            Get
                Return _Row
            End Get
            Set(value As Int32)
                _Row = value
            End Set
        End Property

        Public Property MValue() As String
            Get
                Return _MValue
            End Get
            Set(value As String)
                _MValue = value
            End Set
        End Property

        Public Property Dif() As String
            Get
                Return _Dif
            End Get
            Set(value As String)
                _Dif = value
            End Set
        End Property

        Public Property Vif() As String
            Get
                Return _Vif
            End Get
            Set(value As String)
                _Vif = value
            End Set
        End Property

        Public Property VifE() As String
            Get
                Return _VifE
            End Get
            Set(value As String)
                _VifE = value
            End Set
        End Property

        Public Property Unit() As String
            Get
                Return _Unit
            End Get
            Set(value As String)
                _Unit = value
            End Set
        End Property

        Public Property Scaler() As String
            Get
                Return _Scaler
            End Get
            Set(value As String)
                _Scaler = value
            End Set
        End Property

        Public Property Resolution() As String
            Get
                Return _Resolution
            End Get
            Set(value As String)
                _Resolution = value
            End Set
        End Property

#End Region

#Region "Constructor"

        ''' <summary>
        ''' VifE is optional and last, so most rows leave it empty; the argument order differs from
        ''' the property order, so new rows must follow this signature.
        ''' </summary>
        Public Sub New(ByVal aRow As Int32, _
                       ByVal aValue As String, _
                       ByVal aDif As String, _
                       ByVal aVif As String, _
                       ByVal aUnit As String, _
                       ByVal aScaler As String, _
                       ByVal aResolution As String, _
                       Optional ByVal aVifE As String = "")

            Row = aRow
            MValue = aValue
            Dif = aDif
            Vif = aVif
            Unit = aUnit
            Scaler = aScaler
            Resolution = aResolution
            VifE = aVifE
        End Sub

#End Region

    End Class


    ''' <summary>
    ''' DIF of register activated
    ''' </summary>
    Public Property Dif(Optional ByVal aIsHexValue As Boolean = True) As String
        Get
            ' Reads the label rather than the text box, so the result is the hex digits without
            ' the "0x" prefix, or empty when the box is empty or not a number. The parameter only
            ' affects the setter.
            Return lblDIFInfo.Text.Replace("0x", "")
        End Get
        Set(ByVal value As String)
            tbDIF.Text = FormatRegisterValue(aIsHexValue, value)
        End Set
    End Property

    ''' <summary>
    ''' VIF of register activated
    ''' </summary>
    Public Property Vif(Optional ByVal aIsHexValue As Boolean = True) As String
        Get
            Return lblVIFInfo.Text.Replace("0x", "")
        End Get
        Set(ByVal value As String)
            tbVIF.Text = FormatRegisterValue(aIsHexValue, value)
        End Set
    End Property

    ''' <summary>
    ''' VIFE of register activated
    ''' </summary>
    Public Property VifE(Optional ByVal aIsHexValue As Boolean = True) As String
        Get
            Return lblVIFEInfo.Text.Replace("0x", "")
        End Get
        Set(ByVal value As String)
            tbVIFE.Text = FormatRegisterValue(aIsHexValue, value)
        End Set
    End Property

    ''' <summary>
    ''' Scaler of register activated
    ''' </summary>
    Public Property Scaler() As String
        Get
            Return tbScaler.Text
        End Get
        Set(value As String)
            tbScaler.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Unit of register activated
    ''' </summary>
    Public Property Unit() As String
        Get
            ' Enum.Parse accepts the numeric code string held in SelectedValue, so a code such as
            ' "30" becomes the PhysicalQuantities value for that number, returned as text.
            Dim aPhysicalQuantity As CosemTypes.PhysicalQuantities = _
                CType([Enum].Parse(GetType(CosemTypes.PhysicalQuantities), _
                                   CStr(cboUnit.SelectedValue), _
                                   True), CosemTypes.PhysicalQuantities)
            Return aPhysicalQuantity.ToString()
        End Get
        Set(value As String)
            ' IsDefined with a string checks member names, so only enum names are accepted here;
            ' anything else leaves the current unit unchanged.
            If [Enum].IsDefined(GetType(CosemTypes.PhysicalQuantities), value) Then
                Dim aUnitValue As CosemTypes.PhysicalQuantities = CType([Enum].Parse(GetType(CosemTypes.PhysicalQuantities), _
                                                                               value, _
                                                                               True), CosemTypes.PhysicalQuantities)

                ' Converts the enum member to its numeric value as text, which is the key form
                ' cboUnit uses.
                cboUnit.SelectedValue = CInt(aUnitValue).ToString()
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only for "&amp;H" followed by at least one more character; "&amp;H" alone gives False.
    ''' </summary>
    Private Function IsHexValue(ByVal aValue As String) As Boolean
        If Not String.IsNullOrEmpty(aValue) AndAlso aValue.StartsWith("&H") AndAlso 2 < aValue.Length Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Turns stored register text into the form used in the text boxes and table. With aIsHexValue
    ''' True, "&amp;H" is prefixed when missing and the value goes through Hex2UInt. With False, the
    ''' text passes through unchanged unless it already starts with "&amp;H" and has digits after
    ''' it. Empty or null input gives an empty string.
    ''' </summary>
    Private Function FormatRegisterValue(ByVal aIsHexValue As Boolean, _
                                         ByVal aValue As String) As String

        If Not String.IsNullOrEmpty(aValue) Then
            If aIsHexValue AndAlso Not aValue.StartsWith("&H") Then
                aValue = String.Concat("&H", aValue)
            End If

            If IsHexValue(aValue) Then
                aValue = StringNumberConversionUtility.Hex2UInt(aValue).ToString()
            End If

            Return aValue
        Else
            Return String.Empty
        End If
    End Function

    Public Sub SetValues(ByRef aKeyValueDataSet As Common.CmdKeyValueDataSet, _
                         ByVal aTabPageIndex As String)
        ' Setting these boxes fires their TextChanged handlers, so the hex labels are current
        ' before the matching loop reads them back through the getters.
        Dif(True) = aKeyValueDataSet.GetValue("DIF" & aTabPageIndex)
        Vif(True) = aKeyValueDataSet.GetValue("VIF" & aTabPageIndex)
        VifE(True) = aKeyValueDataSet.GetValue("VIFE" & aTabPageIndex)
        Scaler = aKeyValueDataSet.GetValue("Scaler" & aTabPageIndex)
        Unit = aKeyValueDataSet.GetValue("Unit" & aTabPageIndex)

        ' Looks for a table row equal to the loaded values; DIF, VIF and VIFE are read back as hex
        ' and reformatted so they compare in the same text form as the table. The loop does not
        ' stop at a match, so the last matching row wins, and with no match the current selection
        ' stays.
        For i As Integer = 0 To m_AllValueList.Count - 1
            Dim aRowElement As MultiEnergyRegisterDefinition = m_AllValueList(i)

            If Not IsNothing(aRowElement) Then
                ' cboUnit.SelectedValue is the code key chosen by the Unit setter, not the enum
                ' name.
                If aRowElement.Dif = FormatRegisterValue(True, Dif(True)) _
                AndAlso aRowElement.Vif = FormatRegisterValue(True, Vif(True)) _
                AndAlso aRowElement.VifE = FormatRegisterValue(True, VifE(True)) _
                AndAlso aRowElement.Scaler = Scaler _
                AndAlso aRowElement.Unit = cboUnit.SelectedValue.ToString() Then
                    ' Raises SelectedIndexChanged, which rewrites the boxes from the row and sets
                    ' which fields are editable.
                    cboMBusValue.SelectedIndex = i
                End If
            End If
        Next

        ' The group box is checked when any of DIF, VIF or VIFE is set.
        grpMBusRegister.Checked = IsEnable()
    End Sub

    Public Sub GetValues(ByRef aKeyValueDataSet As Common.CmdKeyValueDataSet, _
                         ByVal aTabPageIndex As String)
        ' Values are stored as hex digits without "0x", the form SetValues expects when it passes
        ' True to the setters.
        aKeyValueDataSet.SetValue("DIF" & aTabPageIndex, Dif(True), False)
        aKeyValueDataSet.SetValue("VIF" & aTabPageIndex, Vif(True), False)
        aKeyValueDataSet.SetValue("VIFE" & aTabPageIndex, VifE(True), False)
        aKeyValueDataSet.SetValue("Scaler" & aTabPageIndex, Scaler, False)
        aKeyValueDataSet.SetValue("Unit" & aTabPageIndex, Unit, False)
    End Sub

    '''<summary>
    ''' Checks if the register is enabled, meaning, if there is a value resp. if the needed data are set
    '''</summary>
    '''<returns>TRUE if enable, FALSE if not</returns>
    Public Function IsEnable() As Boolean
        ' False only when all three labels hold just "0x", meaning each box is empty, non-numeric
        ' or out of Integer range.
        Return Not (String.IsNullOrEmpty(Dif(True)) AndAlso _
                    String.IsNullOrEmpty(Vif(True)) AndAlso _
                    String.IsNullOrEmpty(VifE(True)))
    End Function

#End Region

End Class
