' A user control for choosing the digit formats (resolutions) of energy register groups and demand
' registers, and for writing those formats and the power-of-ten scalers derived from them back
' into a name/value parameter set. InitValues loads the current settings, sorts every
' EnergyRegister and EnergyTotalRegister into resolution groups by its measured quantity's
' processing type, and binds the combo boxes. UpdateValues and each switch to visible rebind them,
' because the owning dialog's nominal power may have changed. That power and the dialog's 200 %
' Imax flag pick a power band, and the band decides which formats each combo offers. The dialog's
' MesurementScaler (0 = k, 1 = M) is shared state that this control both reads and sets. Selection
' handlers store two-character codes, CheckControl validates the enabled combos and reports the
' result to the dialog through IsValid, and GetValues computes the scalers, writes everything back
' and flags ParameterChanged when anything differs.
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

Public Class RegisterResolutionCtrl

    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' The parameterless constructor leaves m_MainDlg as Nothing. IsValid,
    ''' EvaluateMeasurementScaler, GetDigitsPerSecond and GetEnergyResolutionRange test for that and
    ''' fall back to doing nothing, "-.-" or a power of 1 W (band 0).
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        InitializeControl()
    End Sub

    Public Sub New(ByVal mainDlg As System.Windows.Forms.Form)

        MyBase.New()
        InitializeComponent()
        ' The form must be a dlgPrimaryValuesAdaption; CType throws InvalidCastException for any
        ' other form type.
        m_MainDlg = CType(mainDlg, dlgPrimaryValuesAdaption)
        InitializeControl()

    End Sub

#Region " private members and properties "

    ''' <summary>
    ''' Owning dialog: it supplies NetworkCtrl1.Pnom and IsImax200percentIn, holds the shared
    ''' MesurementScaler and receives ParameterChanged and EvaluateButton.
    ''' </summary>
    Private m_MainDlg As dlgPrimaryValuesAdaption

    ''' <summary>
    ''' Units appended to energy formats by GetEnergyResolutionRange: group 2 gets Wh, group 3 gets
    ''' varh, and every other group gets VAh.
    ''' </summary>
    Private Const cCommonGroupUnit As String = "VAh"
    Private Const cGroup2Unit As String = "Wh"
    Private Const cGroup3Unit As String = "varh"

    ''' <summary>
    ''' Scaler letters. They are stored in KeyValueItem.Specialized and appended to the
    ''' two-character codes to form lookup keys; CheckControl requires every combo's letter to equal
    ''' the positive active combo's letter.
    ''' </summary>
    Private Const cScaler_k As String = "k"
    Private Const cScaler_M As String = "M"

    ''' <summary>
    ''' In each key the first character equals the number of digits after the point and the second
    ''' the digits before it, e.g. "35k" is 00000.000 (3 decimals, 5 integer digits). Only the first
    ''' character feeds the scaler and rate arithmetic.
    ''' </summary>
    Private cKeyValue1 As New KeyValueItem("53k", "000.00000 k", cScaler_k)
    Private cKeyValue2 As New KeyValueItem("44k", "0000.0000 k", cScaler_k)
    Private cKeyValue3 As New KeyValueItem("35k", "00000.000 k", cScaler_k)
    Private cKeyValue4 As New KeyValueItem("26k", "000000.00 k", cScaler_k)
    Private cKeyValue5 As New KeyValueItem("17k", "0000000.0 k", cScaler_k)
    Private cKeyValue6 As New KeyValueItem("08k", "00000000 k", cScaler_k)
    Private cKeyValue7 As New KeyValueItem("53M", "000.00000 M", cScaler_M)
    Private cKeyValue8 As New KeyValueItem("44M", "0000.0000 M", cScaler_M)
    Private cKeyValue9 As New KeyValueItem("35M", "00000.000 M", cScaler_M)
    Private cKeyValue10 As New KeyValueItem("26M", "000000.00 M", cScaler_M)
    Private cKeyValue11 As New KeyValueItem("17M", "0000000.0 M", cScaler_M)
    Private cKeyValue12 As New KeyValueItem("08M", "00000000 M", cScaler_M)

    ''' <summary>
    ''' Demand Pmax formats use the same code scheme, e.g. "14k" is 0000.0 with 1 decimal and 4
    ''' integer digits.
    ''' </summary>
    Private cKeyValuePmax1 As New KeyValueItem("14k", "0000.0 kVA", cScaler_k)
    Private cKeyValuePmax2 As New KeyValueItem("23k", "000.00 kVA", cScaler_k)
    Private cKeyValuePmax3 As New KeyValueItem("32k", "00.000 kVA", cScaler_k)
    Private cKeyValuePmax4 As New KeyValueItem("41k", "0.0000 kVA", cScaler_k)
    Private cKeyValuePmax5 As New KeyValueItem("14M", "0000.0 MVA", cScaler_M)
    Private cKeyValuePmax6 As New KeyValueItem("23M", "000.00 MVA", cScaler_M)
    Private cKeyValuePmax7 As New KeyValueItem("32M", "00.000 MVA", cScaler_M)
    Private cKeyValuePmax8 As New KeyValueItem("41M", "0.0000 MVA", cScaler_M)

    ''' <summary>
    ''' Paired by position with the Pmax list: each Pcum entry has the same decimal count with two
    ''' more integer digits ("14" pairs with "16", "23" with "25"), which ComboBoxCurrentDemand
    ''' relies on when it copies the index.
    ''' </summary>
    Private cKeyValuePcum1 As New KeyValueItem("16k", "000000.0 kVA", cScaler_k)
    Private cKeyValuePcum2 As New KeyValueItem("25k", "00000.00 kVA", cScaler_k)
    Private cKeyValuePcum3 As New KeyValueItem("34k", "0000.000 kVA", cScaler_k)
    Private cKeyValuePcum4 As New KeyValueItem("43k", "000.0000 kVA", cScaler_k)
    Private cKeyValuePcum5 As New KeyValueItem("16M", "000000.0 MVA", cScaler_M)
    Private cKeyValuePcum6 As New KeyValueItem("25M", "00000.00 MVA", cScaler_M)
    Private cKeyValuePcum7 As New KeyValueItem("34M", "0000.000 MVA", cScaler_M)
    Private cKeyValuePcum8 As New KeyValueItem("43M", "000.0000 MVA", cScaler_M)

    ''' <summary>
    ''' Offer lists per power band, in display order. GetEnergyResolutionRange picks one by group
    ''' and band and copies its items, so these shared items are never changed by the unit suffix.
    ''' </summary>
    Private myResArray0() As KeyValueItem = {cKeyValue1, cKeyValue2}
    Private myResArray1() As KeyValueItem = {cKeyValue1, cKeyValue2, cKeyValue3}
    Private myResArray2() As KeyValueItem = {cKeyValue2, cKeyValue3, cKeyValue4}
    Private myResArray3() As KeyValueItem = {cKeyValue2, cKeyValue3}
    Private myResArray4() As KeyValueItem = {cKeyValue3, cKeyValue4}
    Private myResArray5() As KeyValueItem = {cKeyValue2, cKeyValue3, cKeyValue4, cKeyValue5}
    Private myResArray6() As KeyValueItem = {cKeyValue2, cKeyValue3, cKeyValue4}
    Private myResArray7() As KeyValueItem = {cKeyValue3, cKeyValue4, cKeyValue5}
    Private myResArray8() As KeyValueItem = {cKeyValue3, cKeyValue4, cKeyValue5, cKeyValue6}
    Private myResArray9() As KeyValueItem = {cKeyValue4, cKeyValue5, cKeyValue6}
    ''' <summary>
    ''' The band 5 lists (10, 11 and 12) mix k and M formats. Band 5 spans exactly the power range
    ''' in which EvaluateMeasurementScaler leaves MesurementScaler unchanged, so there the positive
    ''' active selection decides the scaler.
    ''' </summary>
    Private myResArray10() As KeyValueItem = {cKeyValue4, cKeyValue5, cKeyValue6, cKeyValue7, cKeyValue8, cKeyValue9, cKeyValue10}
    Private myResArray11() As KeyValueItem = {cKeyValue4, cKeyValue5, cKeyValue7, cKeyValue8, cKeyValue9}
    Private myResArray12() As KeyValueItem = {cKeyValue5, cKeyValue6, cKeyValue8, cKeyValue9, cKeyValue10}
    Private myResArray13() As KeyValueItem = {cKeyValue8, cKeyValue9, cKeyValue10, cKeyValue11}
    Private myResArray14() As KeyValueItem = {cKeyValue8, cKeyValue9, cKeyValue10}
    Private myResArray15() As KeyValueItem = {cKeyValue9, cKeyValue10, cKeyValue11}
    Private myResArray16() As KeyValueItem = {cKeyValue9, cKeyValue10, cKeyValue11, cKeyValue12}
    Private myResArray17() As KeyValueItem = {cKeyValue10, cKeyValue11, cKeyValue12}

    ''' <summary>
    ''' A VB Collection keyed by code plus scaler (e.g. "35k") that holds the full test-mode text
    ''' with unit. Item throws for a missing key, so the test codes must be one of the twelve energy
    ''' codes.
    ''' </summary>
    Private testModeCollection As New Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Names of the registers whose DigitsCumNormal and Scale follow groups 1 to 4.
    ''' FillRegisterIntoCollection refills them.
    ''' </summary>
    Private Res1Collection As New Microsoft.VisualBasic.Collection
    Private Res2Collection As New Microsoft.VisualBasic.Collection
    Private Res3Collection As New Microsoft.VisualBasic.Collection
    Private Res4Collection As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Maps each register name to its ResetSourceSelection. Every name placed in a Res collection
    ''' is also a key here, so the indexer lookups in GetValues always find it.
    ''' </summary>
    Private ResetSourceCollection As New Dictionary(Of String, Integer)

    Private m_IsValid As Boolean = True
    ''' <summary>
    ''' True only while InitValues runs: the combo handlers ignore events then, and SetControlValues
    ''' rebinds every combo whatever its band.
    ''' </summary>
    Private m_IsInit As Boolean = False

    ''' <summary>
    ''' Two-character codes: groups 1 to 4 set the normal cumulative digits, group 5 the delta
    ''' digits shared by all registers, and the test codes are only displayed and written back.
    ''' </summary>
    Private m_sRes1 As String = ""
    Private m_sRes2 As String = ""
    Private m_sRes3 As String = ""
    Private m_sRes4 As String = ""
    Private m_sRes5 As String = ""
    Private m_sResCumTest As String = ""
    Private m_sResDeltaTest As String = ""

    Private m_sResPmax As String = ""
    Private m_sResPcum As String = ""

    ''' <summary>
    ''' Power-of-ten exponents that CalculateScalerGroups computes as 3 (k) or 6 (M) minus the
    ''' code's first digit; they can be negative.
    ''' </summary>
    Private m_nScalerGroup1 As Integer = 0
    Private m_nScalerGroup2 As Integer = 0
    Private m_nScalerGroup3 As Integer = 0
    Private m_nScalerGroup4 As Integer = 0
    Private m_nScalerGroup5 As Integer = 0
    Private m_nScalerDemand As Integer = 0

    Private m_HasLosses As Boolean = False
    Private m_HasTHD As Boolean = False
    Private m_HasDemand As Boolean = False

    ''' <summary>
    ''' Band index (0 to 7) last bound into each combo. SetControlValues compares against it and
    ''' skips rebinding when it is unchanged, so a user's choice survives a refresh.
    ''' </summary>
    Private m_PosActiveRange As Integer = 0
    Private m_NegActiveRange As Integer = 0
    Private m_ReactiveRange As Integer = 0
    Private m_LossesRange As Integer = 0
    Private m_DeltaRange As Integer = 0

#End Region

    ''' <summary>
    ''' Collection.Add takes the item first and the key second, so each code plus scaler maps to its
    ''' display text.
    ''' </summary>
    Private Sub InitializeControl()
        testModeCollection.Add("000.00000 kVAh", "53k")
        testModeCollection.Add("0000.0000 kVAh", "44k")
        testModeCollection.Add("00000.000 kVAh", "35k")
        testModeCollection.Add("000000.00 kVAh", "26k")
        testModeCollection.Add("0000000.0 kVAh", "17k")
        testModeCollection.Add("00000000 kVAh", "08k")
        testModeCollection.Add("000.00000 MVAh", "53M")
        testModeCollection.Add("0000.0000 MVAh", "44M")
        testModeCollection.Add("00000.000 MVAh", "35M")
        testModeCollection.Add("000000.00 MVAh", "26M")
        testModeCollection.Add("0000000.0 MVAh", "17M")
        testModeCollection.Add("00000000 MVAh", "08M")
    End Sub

    Public Property IsValid() As Boolean
        Get
            Return m_IsValid
        End Get
        Set(ByVal value As Boolean)
            ' Runs on every CheckControl pass, even when the value is unchanged, so the dialog
            ' re-evaluates its button each time.
            m_IsValid = value
            If m_MainDlg IsNot Nothing Then
                m_MainDlg.EvaluateButton()
            End If
        End Set
    End Property

    Public Sub UpdateValues()
        ' The scaler must be re-evaluated from the current nominal power before SetControlValues
        ' builds keys and rates from it.
        EvaluateMeasurementScaler()
        SetControlValues()
    End Sub

    ''' <summary>
    ''' Updates values in place. Before overwriting, it compares the incoming entries with this
    ''' control's state and sets ParameterChanged on any difference. It uses m_MainDlg and the first
    ''' character of every code, so InitValues must have filled them.
    ''' </summary>
    Public Sub GetValues(ByRef values As System.Collections.Specialized.NameValueCollection)
        Dim i As Integer

        ' Recomputed first, so both the comparison and the written Scale entries follow the
        ' current selection rather than the loaded hex values.
        CalculateScalerGroups()

        ' check if something was changed in this dialogue
        Dim sActGroup1 As String = values.Item("Resolution/ResolutionGroup1")
        Dim sActGroup2 As String = values.Item("Resolution/ResolutionGroup2")
        Dim sActGroup3 As String = values.Item("Resolution/ResolutionGroup3")
        Dim sActGroup4 As String = values.Item("Resolution/ResolutionGroup4")
        Dim sActGroup5 As String = values.Item("EnergyRegister1/DigitsDeltaNormal")
        If (sActGroup1 <> m_sRes1) Or (sActGroup2 <> m_sRes2) Or (sActGroup3 <> m_sRes3) Or (sActGroup4 <> m_sRes4) Or (sActGroup5 <> m_sRes5) Then
            m_MainDlg.ParameterChanged = True
        End If

        ' X2 on a negative Integer gives all eight hex digits of its two's complement, e.g. 3 - 5
        ' = -2 gives FFFFFFFE. Keeping the last two characters leaves FE, and 0 gives 00.
        Dim sScaler1 As String = m_nScalerGroup1.ToString("X2")
        Dim sScaler2 As String = m_nScalerGroup2.ToString("X2")
        Dim sScaler3 As String = m_nScalerGroup3.ToString("X2")
        Dim sScaler4 As String = m_nScalerGroup4.ToString("X2")
        Dim sScaler5 As String = m_nScalerGroup5.ToString("X2")

        Dim sScalerDemand As String = m_nScalerDemand.ToString("X2")

        sScaler1 = sScaler1.Substring(sScaler1.Length - 2)
        sScaler2 = sScaler2.Substring(sScaler2.Length - 2)
        sScaler3 = sScaler3.Substring(sScaler3.Length - 2)
        sScaler4 = sScaler4.Substring(sScaler4.Length - 2)
        sScaler5 = sScaler5.Substring(sScaler5.Length - 2)

        sScalerDemand = sScalerDemand.Substring(sScaler5.Length - 2)

        ' Stored scalers are hex strings, so they pass through Hex2Int before being compared with
        ' the computed integers.
        If (StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup1")) <> m_nScalerGroup1) Or (StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup2")) <> m_nScalerGroup2) Or (StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup3")) <> m_nScalerGroup3) Or (StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup5")) <> m_nScalerGroup5) Then
            m_MainDlg.ParameterChanged = True
        End If
        If m_HasDemand AndAlso ((values.Item("DemandPmaxResolution") <> m_sResPmax) Or (values.Item("DemandPcumResolution") <> m_sResPcum) Or (values.Item("DemandRegister/Scale") <> m_nScalerDemand.ToString)) Then
            m_MainDlg.ParameterChanged = True
        End If

        ' DispScale written to demand registers follows MesurementScaler: 3 for k, 6 for M.
        Dim nDispScaler As Integer = 3 '3 = k, 6 = M
        If m_MainDlg.MesurementScaler = 1 Then
            nDispScaler = 6
        End If

        ' Group 4 entries are written further down, and only when losses or THD exist.
        values.Item("Resolution/ResolutionGroup1") = m_sRes1
        values.Item("Resolution/ResolutionGroup2") = m_sRes2
        values.Item("Resolution/ResolutionGroup3") = m_sRes3
        values.Item("Resolution/ScalerGroup1") = sScaler1
        values.Item("Resolution/ScalerGroup2") = sScaler2
        values.Item("Resolution/ScalerGroup3") = sScaler3
        values.Item("Resolution/ScalerGroup5") = sScaler5

        Dim EnergyReg As String
        Dim enumer As System.Collections.IEnumerator

        ' Each register in a group gets the group's cumulative digits. Its Scale is written as a
        ' decimal integer (e.g. "-2"), unlike the hex ScalerGroup entries. A register with a reset
        ' source above 0 takes the delta group 5 scaler instead of its own group's.
        enumer = Res1Collection.GetEnumerator()
        While enumer.MoveNext()
            EnergyReg = CStr(enumer.Current)
            values.Item(EnergyReg & "/DigitsCumNormal") = m_sRes1
            'Reset
            If ResetSourceCollection(EnergyReg) > 0 Then
                values.Item(EnergyReg & "/Scale") = m_nScalerGroup5.ToString
            Else
                values.Item(EnergyReg & "/Scale") = m_nScalerGroup1.ToString
            End If
        End While

        enumer = Res2Collection.GetEnumerator()
        While enumer.MoveNext()
            EnergyReg = CStr(enumer.Current)
            values.Item(EnergyReg & "/DigitsCumNormal") = m_sRes2
            'Reset
            If ResetSourceCollection(EnergyReg) > 0 Then
                values.Item(EnergyReg & "/Scale") = m_nScalerGroup5.ToString
            Else
                values.Item(EnergyReg & "/Scale") = m_nScalerGroup2.ToString
            End If
        End While

        enumer = Res3Collection.GetEnumerator()
        While enumer.MoveNext()
            EnergyReg = CStr(enumer.Current)
            values.Item(EnergyReg & "/DigitsCumNormal") = m_sRes3
            'Reset
            If ResetSourceCollection(EnergyReg) > 0 Then
                values.Item(EnergyReg & "/Scale") = m_nScalerGroup5.ToString
            Else
                values.Item(EnergyReg & "/Scale") = m_nScalerGroup3.ToString
            End If
        End While

        ' The losses/THD group is written only when the device has either feature, matching the
        ' controls InitValues hides.
        If m_HasLosses Or m_HasTHD Then
            values.Item("Resolution/ResolutionGroup4") = m_sRes4
            values.Item("Resolution/ScalerGroup4") = sScaler4

            enumer = Res4Collection.GetEnumerator()
            While enumer.MoveNext()
                EnergyReg = CStr(enumer.Current)
                values.Item(EnergyReg & "/DigitsCumNormal") = m_sRes4
                'Reset
                If ResetSourceCollection(EnergyReg) > 0 Then
                    values.Item(EnergyReg & "/Scale") = m_nScalerGroup5.ToString
                Else
                    values.Item(EnergyReg & "/Scale") = m_nScalerGroup4.ToString
                End If
            End While
        End If

        ' Delta and test digits are global: all 36 EnergyRegister and EnergyTotalRegister entries
        ' get them, whether or not the register fell into a group.
        For i = 1 To 36
            values.Item("EnergyRegister" & i & "/DigitsDeltaNormal") = m_sRes5
            values.Item("EnergyRegister" & i & "/DigitsCumTest") = m_sResCumTest
            values.Item("EnergyRegister" & i & "/DigitsDeltaTest") = m_sResDeltaTest

            values.Item("EnergyTotalRegister" & i & "/DigitsDeltaNormal") = m_sRes5
            values.Item("EnergyTotalRegister" & i & "/DigitsCumTest") = m_sResCumTest
            values.Item("EnergyTotalRegister" & i & "/DigitsDeltaTest") = m_sResDeltaTest
        Next

        'Demand
        Dim regName As String
        If m_HasDemand Then
            values.Item("DemandPmaxResolution") = m_sResPmax
            values.Item("DemandPcumResolution") = m_sResPcum

            Dim arrDemandReg() As String = {"DemandRegister", "DemandPmaxRegister", "Drd_DemandCumMaxValueDisplayRegister"}

            For i = 0 To arrDemandReg.Length - 1
                ' GetRegisters matches by substring, so every register whose key contains the
                ' search text gets the demand scaler and display scale.
                For Each regName In GetRegisters(values, arrDemandReg(i))
                    values.Item(regName & "/Scale") = m_nScalerDemand.ToString
                    values.Item(regName & "/DispScale") = nDispScaler.ToString
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collects distinct register names, taken as the part of a key before the first "/", for every
    ''' key that contains aSearchKey anywhere; e.g. "DemandRegister/Scale" yields "DemandRegister".
    ''' The list is empty when nothing matches.
    ''' </summary>
    Private Function GetRegisters(ByVal values As System.Collections.Specialized.NameValueCollection, ByVal aSearchKey As String) As System.Collections.ObjectModel.Collection(Of String)
        Dim resList As New System.Collections.ObjectModel.Collection(Of String)
        Dim parts() As String
        Dim regName As String = Nothing

        For Each key As String In values.AllKeys
            If key.Contains(aSearchKey) Then
                parts = key.Split("/"c)
                regName = parts(0)
                If Not resList.Contains(regName) Then
                    resList.Add(regName)
                End If
            End If
        Next

        Return resList
    End Function

    ''' <summary>
    ''' Must run before GetValues or UpdateValues. m_IsInit stays set for the whole body, so the
    ''' SelectedIndexChanged events raised by binding cannot overwrite the codes just loaded.
    ''' </summary>
    Public Sub InitValues(ByVal values As System.Collections.Specialized.NameValueCollection, ByVal hasLosses As Boolean, ByVal hasTHD As Boolean, ByVal hasDemand As Boolean)
        m_IsInit = True

        m_HasLosses = hasLosses
        m_HasTHD = hasTHD
        m_HasDemand = hasDemand

        If Not hasDemand Then
            ' A disabled group box is skipped by CheckControl, so hidden demand combos are never
            ' validated.
            GroupBoxDemand.Enabled = False
            GroupBoxDemand.Hide()
        End If

        If Not hasTHD And Not hasLosses Then
            ' Disabling the combo, not just hiding it, keeps it out of CheckControl's validation.
            LabelLossesAndTHD.Enabled = False
            ComboBoxLossesAndTHD.Enabled = False
            LabelLossesDigitsTxt.Enabled = False
            LabelLossesDigits.Enabled = False

            LabelLossesAndTHD.Hide()
            ComboBoxLossesAndTHD.Hide()
            LabelLossesDigitsTxt.Hide()
            LabelLossesDigits.Hide()
        End If


        m_sRes1 = values.Item("Resolution/ResolutionGroup1")
        m_sRes2 = values.Item("Resolution/ResolutionGroup2")
        m_sRes3 = values.Item("Resolution/ResolutionGroup3")
        m_sRes4 = values.Item("Resolution/ResolutionGroup4")
        ' Delta and test codes are read from EnergyRegister1 alone, since GetValues writes the
        ' same values to every register.
        m_sRes5 = values.Item("EnergyRegister1/DigitsDeltaNormal")
        m_sResCumTest = values.Item("EnergyRegister1/DigitsCumTest")
        m_sResDeltaTest = values.Item("EnergyRegister1/DigitsDeltaTest")

        m_sResPmax = values.Item("DemandPmaxResolution")
        m_sResPcum = values.Item("DemandPcumResolution")

        ' Group scalers are stored as hex and the demand scale as a decimal, matching how
        ' GetValues writes them.
        m_nScalerGroup1 = CInt(StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup1")))
        m_nScalerGroup2 = CInt(StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup2")))
        m_nScalerGroup3 = CInt(StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup3")))
        m_nScalerGroup4 = CInt(StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup4")))
        m_nScalerGroup5 = CInt(StringNumberConversionUtility.Hex2Int(values.Item("Resolution/ScalerGroup5")))
        m_nScalerDemand = CInt(values.Item("DemandRegister/Scale"))

        FillRegisterIntoCollection(values)

        SetControlValues()

        m_IsInit = False
    End Sub

    ''' <summary>
    ''' Runs two passes, first EnergyRegister1 to 36 and then EnergyTotalRegister1 to 36. Each
    ''' register's MvalueNumber names a measured quantity whose Processing and Quadrants choose the
    ''' group: type 1 with 6 quadrants goes to group 2, other type 1 and type 3 to group 1, type 2
    ''' to group 3, types above 5 to group 4. Types 4 and 5 join no group but still get a
    ''' reset-source entry.
    ''' </summary>
    Private Sub FillRegisterIntoCollection(ByVal values As System.Collections.Specialized.NameValueCollection)
        Dim mUnit As String = Nothing
        Dim resGroup As String = Nothing
        Dim enerReg As String = "EnergyRegister"
        Dim mType As Integer = 0
        Dim mQuadranten As Integer = 0
        Dim mResetSource As Integer = 0
        Dim i As Integer

        ' Cleared first so repeated calls do not duplicate names; Dictionary.Add throws on a
        ' duplicate key.
        Res1Collection.Clear()
        Res2Collection.Clear()
        Res3Collection.Clear()
        Res4Collection.Clear()
        ResetSourceCollection.Clear()
        For r As Integer = 1 To 2
            For i = 1 To 36
                mType = 0
                mQuadranten = 0
                resGroup = enerReg & i.ToString
                mUnit = values.Item(resGroup & "/MvalueNumber")
                mType = CInt(values.Item("MeasuredQuantity/Processing" & mUnit))
                mQuadranten = CInt(values.Item("MeasuredQuantity/Quadrants" & mUnit))
                mResetSource = CInt(values.Item(resGroup & "/ResetSourceSelection"))

                If &H1 = mType Then
                    If 6 = mQuadranten Then
                        Res2Collection.Add(resGroup)
                    Else
                        Res1Collection.Add(resGroup)
                    End If
                ElseIf &H2 = mType Then
                    Res3Collection.Add(resGroup)
                ElseIf &H3 = mType Then
                    Res1Collection.Add(resGroup)
                ElseIf mType > &H5 Then
                    Res4Collection.Add(resGroup)
                End If
                ResetSourceCollection.Add(resGroup, mResetSource)
            Next
            ' The new prefix for the second pass keeps dictionary keys unique across both passes.
            enerReg = "EnergyTotalRegister"
        Next
    End Sub

    ''' <summary>
    ''' Pnom is in W. With 200 % Imax, k applies up to 1,600,000 and M above 16,000,000; without it,
    ''' the limits are 3,200,000 and 32,000,000. Between the limits the scaler keeps its value, e.g.
    ''' 20,000,000 W without 200 % Imax changes nothing.
    ''' </summary>
    Private Sub EvaluateMeasurementScaler()
        'measurement scaler is calculated from Nominal Power and PTD
        'PMD = Nominalpower * PTD * PTI

        Dim PMD As Double = 1 'in W

        If m_MainDlg IsNot Nothing Then
            PMD = m_MainDlg.NetworkCtrl1.Pnom
            If m_MainDlg.NetworkCtrl1.IsImax200percentIn Then

                If 1600000 >= PMD Then
                    'k-scaler
                    m_MainDlg.MesurementScaler = 0
                ElseIf 16000000 < PMD Then
                    'M-scaler
                    m_MainDlg.MesurementScaler = 1
                End If
            Else
                If 3200000 >= PMD Then
                    'k-scaler
                    m_MainDlg.MesurementScaler = 0
                ElseIf 32000000 < PMD Then
                    'M-scaler
                    m_MainDlg.MesurementScaler = 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exponent = 3 (k) or 6 (M) minus the code's first digit, e.g. M with code "26" gives 6 - 2 =
    ''' 4 and k with "53" gives -2. Every code, including group 4 and Pmax, must hold at least one
    ''' digit.
    ''' </summary>
    Private Sub CalculateScalerGroups()
        'measurement scaler is calculated from Nominal Power and PTD
        'PMD = Nominalpower * PTD * PTI

        Dim nRes6 As Integer
        If m_MainDlg.MesurementScaler = 0 Then nRes6 = 3 Else nRes6 = 6

        m_nScalerGroup1 = CInt(nRes6 - CInt(m_sRes1.Substring(0, 1)))
        m_nScalerGroup2 = CInt(nRes6 - CInt(m_sRes2.Substring(0, 1)))
        m_nScalerGroup3 = CInt(nRes6 - CInt(m_sRes3.Substring(0, 1)))
        m_nScalerGroup4 = CInt(nRes6 - CInt(m_sRes4.Substring(0, 1)))
        m_nScalerGroup5 = CInt(nRes6 - CInt(m_sRes5.Substring(0, 1)))
        m_nScalerDemand = CInt(nRes6 - CInt(m_sResPmax.Substring(0, 1)))
    End Sub

    ''' <summary>
    ''' Keys pair the stored codes with the current scaler letter. They are built before any
    ''' rebinding, because assigning a DataSource can raise SelectedIndexChanged, and the handlers
    ''' overwrite the m_sRes fields.
    ''' </summary>
    Private Sub SetControlValues()
        Dim sScaler As String
        Dim sScalerM As Integer = m_MainDlg.MesurementScaler 'scaler valuse for measurement can be 0 = k, 1 = M
        Dim s As Integer = 0
        Dim c As Integer = 0

        If sScalerM = 0 Then
            sScaler = cScaler_k
        Else
            sScaler = cScaler_M
        End If

        Dim sKey1 As String = m_sRes1 & sScaler
        Dim sKey2 As String = m_sRes2 & sScaler
        Dim sKey3 As String = m_sRes3 & sScaler
        Dim sKey4 As String = m_sRes4 & sScaler
        Dim sKey5 As String = m_sRes5 & sScaler
        Dim sKeyCumTest As String = m_sResCumTest & sScaler
        Dim sKeyDeltaTest As String = m_sResDeltaTest & sScaler

        Dim sKeyPmax As String = m_sResPmax & sScaler
        Dim sKeyPcum As String = m_sResPcum & sScaler

        Dim myCollection As Microsoft.VisualBasic.Collection = Nothing

        ' Throws if the test code plus scaler is not one of the twelve testModeCollection keys.
        TextBoxTestmode.Text = testModeCollection.Item(sKeyCumTest).ToString
        TextBoxTestmodeDelta.Text = testModeCollection.Item(sKeyDeltaTest).ToString

        ComboBoxPosActive.ValueMember = "Key"
        ComboBoxPosActive.DisplayMember = "Value"
        ' Returns the band index; myCollection receives a freshly built list for this group.
        s = GetEnergyResolutionRange(1, myCollection)
        If m_IsInit Or (s <> m_PosActiveRange) Then
            m_PosActiveRange = s
            ' c is read before the new DataSource replaces the list. If there was a selection, or
            ' during init, the stored code is selected again. If there was none (c is -1), the
            ' combo stays unselected with an empty label, so CheckControl flags it.
            c = ComboBoxPosActive.SelectedIndex
            ComboBoxPosActive.DataSource = myCollection

            If m_IsInit OrElse c >= 0 Then
                KeyValueItem.SetSelectedIndex(ComboBoxPosActive, sKey1)
                LabelPosActiveDigitsTxt.Text = GetDigitsPerSecond(sKey1)
            Else
                ComboBoxPosActive.SelectedIndex = c
                LabelPosActiveDigitsTxt.Text = String.Empty
            End If
        End If

        ComboBoxNegActive.ValueMember = "Key"
        ComboBoxNegActive.DisplayMember = "Value"
        s = GetEnergyResolutionRange(2, myCollection)
        If m_IsInit Or (s <> m_NegActiveRange) Then
            m_NegActiveRange = s
            c = ComboBoxNegActive.SelectedIndex
            ComboBoxNegActive.DataSource = myCollection

            If m_IsInit OrElse c >= 0 Then
                KeyValueItem.SetSelectedIndex(ComboBoxNegActive, sKey2)
                LabelNegActiveDigitsTxt.Text = GetDigitsPerSecond(sKey2)
            Else
                ComboBoxNegActive.SelectedIndex = c
                LabelNegActiveDigitsTxt.Text = String.Empty
            End If
        End If

        ComboBoxReactive.ValueMember = "Key"
        ComboBoxReactive.DisplayMember = "Value"
        s = GetEnergyResolutionRange(3, myCollection)
        If m_IsInit Or (s <> m_ReactiveRange) Then
            m_ReactiveRange = s
            c = ComboBoxReactive.SelectedIndex
            ComboBoxReactive.DataSource = myCollection

            If m_IsInit OrElse c >= 0 Then
                KeyValueItem.SetSelectedIndex(ComboBoxReactive, sKey3)
                LabelReactiveDigitsTxt.Text = GetDigitsPerSecond(sKey3)
            Else
                ComboBoxReactive.SelectedIndex = c
                LabelReactiveDigitsTxt.Text = String.Empty
            End If
        End If

        ' The group 4 combo is bound even when losses/THD are hidden; being disabled, CheckControl
        ' ignores it.
        ComboBoxLossesAndTHD.ValueMember = "Key"
        ComboBoxLossesAndTHD.DisplayMember = "Value"
        s = GetEnergyResolutionRange(4, myCollection)
        If m_IsInit Or (s <> m_LossesRange) Then
            m_LossesRange = s
            c = ComboBoxLossesAndTHD.SelectedIndex
            ComboBoxLossesAndTHD.DataSource = myCollection

            If m_IsInit OrElse c >= 0 Then
                KeyValueItem.SetSelectedIndex(ComboBoxLossesAndTHD, sKey4)
                LabelLossesDigitsTxt.Text = GetDigitsPerSecond(sKey4)
            Else
                ComboBoxLossesAndTHD.SelectedIndex = c
                LabelLossesDigitsTxt.Text = String.Empty
            End If
        End If

        ' The delta group uses its own table, whose band 5 list mixes k and M formats.
        ComboBoxDeltaEnergy.ValueMember = "Key"
        ComboBoxDeltaEnergy.DisplayMember = "Value"
        s = GetEnergyResolutionRange(5, myCollection)
        If m_IsInit Or (s <> m_DeltaRange) Then
            m_DeltaRange = s
            c = ComboBoxDeltaEnergy.SelectedIndex
            ComboBoxDeltaEnergy.DataSource = myCollection

            If m_IsInit OrElse c >= 0 Then
                KeyValueItem.SetSelectedIndex(ComboBoxDeltaEnergy, sKey5)
                LabelDeltaDigitsTxt.Text = GetDigitsPerSecond(sKey5)
            Else
                ComboBoxDeltaEnergy.SelectedIndex = c
                LabelDeltaDigitsTxt.Text = String.Empty
            End If
        End If

        ' Test and demand controls are rebound every time. CheckControl runs last so validation
        ' sees the final selections.
        SetTestAndDemandControlValues()

        CheckControl()
    End Sub

    ''' <summary>
    ''' Rebinds only the controls that depend on the scaler. It is kept separate because the
    ''' positive active handler calls it after switching the scaler, without rebinding the energy
    ''' combos.
    ''' </summary>
    Private Sub SetTestAndDemandControlValues()
        Dim sScaler As String
        Dim sScalerM As Integer = m_MainDlg.MesurementScaler 'scaler values for measurement can be 0 = k, 1 = M

        If sScalerM = 0 Then
            sScaler = cScaler_k
        Else
            sScaler = cScaler_M
        End If

        Dim sKeyCumTest As String = m_sResCumTest & sScaler
        Dim sKeyDeltaTest As String = m_sResDeltaTest & sScaler

        Dim sKeyPmax As String = m_sResPmax & sScaler
        Dim sKeyPcum As String = m_sResPcum & sScaler

        TextBoxTestmode.Text = testModeCollection.Item(sKeyCumTest).ToString
        TextBoxTestmodeDelta.Text = testModeCollection.Item(sKeyDeltaTest).ToString

        ComboBoxCurrentDemand.ValueMember = "Key"
        ComboBoxCurrentDemand.DisplayMember = "Value"
        ComboBoxCurrentDemand.DataSource = GetDemandPmaxResolutionRange()
        ' Looks up the stored code with the current letter, so after a scaler switch the same
        ' digit layout is sought among the other scaler's items.
        KeyValueItem.SetSelectedIndex(ComboBoxCurrentDemand, sKeyPmax)
        LabelDemandDigitsTxt.Text = GetDigitsPerSecond(sKeyPmax)

        ComboBoxCumDemand.ValueMember = "Key"
        ComboBoxCumDemand.DisplayMember = "Value"
        ComboBoxCumDemand.DataSource = GetDemandPcumResolutionRange()
        KeyValueItem.SetSelectedIndex(ComboBoxCumDemand, sKeyPcum)
        LabelCumDemandDigitsTxt.Text = GetDigitsPerSecond(sKeyPcum)
    End Sub

    ''' <summary>
    ''' Rate at which the last digit advances at nominal power: power in kVA or MVA times
    ''' 10^decimals / 3600. E.g. 400,000 W with the k scaler and code "35" gives 400 * 1000 / 3600 =
    ''' "111.11". An empty key or a missing dialog gives "-.-".
    ''' </summary>
    Private Function GetDigitsPerSecond(ByVal resKey As String) As String
        Dim sRet As String = "-.-"
        If Not String.IsNullOrEmpty(resKey) Then

            If m_MainDlg IsNot Nothing Then
                Dim nScaler As Integer = m_MainDlg.MesurementScaler 'scaler values for measurement can be 0 = k, 1 = M
                Dim PMD As Double = m_MainDlg.NetworkCtrl1.Pnom

                If nScaler = 1 Then
                    PMD = PMD / 1000000 'scale to MVA
                Else
                    PMD = PMD / 1000 'scale to kVA
                End If

                ' Only the decimals digit is used, e.g. "35k" gives 3; a non-digit first character
                ' makes CInt throw.
                Dim res As Integer = CInt(resKey.Substring(0, 1)) ' 1 to 7
                If res < 8 Then
                    sRet = (PMD * (10 ^ res) / 3600).ToString("F2")
                End If
            End If
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' Maps nominal power to a band from 0 to 7 and builds the group's offer list with its unit.
    ''' E.g. 250,000 W without 200 % Imax falls in (32,000, 320,000], band 3, so group 1 gets
    ''' myResArray7 shown as "00000.000 kVAh" and similar, and group 2 the same formats with "kWh".
    ''' </summary>
    Private Function GetEnergyResolutionRange(ByVal resolutionGroup As Integer, ByRef selection As Microsoft.VisualBasic.Collection) As Integer

        Dim PMD As Double = 1
        Dim bImax200 As Boolean = False

        Dim resRange As Integer = 0

        If m_MainDlg IsNot Nothing Then
            PMD = m_MainDlg.NetworkCtrl1.Pnom
            bImax200 = m_MainDlg.NetworkCtrl1.IsImax200percentIn
        End If

        ' Each band is one decade of power, lower bound exclusive. The boundaries double (400
        ' aside) without 200 % Imax, and a power of 0 or below stays in band 0.
        If bImax200 Then
            If (0 < PMD) And (400 >= PMD) Then
                resRange = 0
            ElseIf (400 < PMD) And (2000 >= PMD) Then
                resRange = 1
            ElseIf (2000 < PMD) And (16000 >= PMD) Then
                resRange = 2
            ElseIf (16000 < PMD) And (160000 >= PMD) Then
                resRange = 3
            ElseIf (160000 < PMD) And (1600000 >= PMD) Then
                resRange = 4
            ElseIf (1600000 < PMD) And (16000000 >= PMD) Then
                resRange = 5
            ElseIf (16000000 < PMD) And (160000000 >= PMD) Then
                resRange = 6
            ElseIf (160000000 < PMD) Then
                resRange = 7
            End If
        Else
            If (0 < PMD) And (400 >= PMD) Then
                resRange = 0
            ElseIf (400 < PMD) And (3200 >= PMD) Then
                resRange = 1
            ElseIf (3200 < PMD) And (32000 >= PMD) Then
                resRange = 2
            ElseIf (32000 < PMD) And (320000 >= PMD) Then
                resRange = 3
            ElseIf (320000 < PMD) And (3200000 >= PMD) Then
                resRange = 4
            ElseIf (3200000 < PMD) And (32000000 >= PMD) Then
                resRange = 5
            ElseIf (32000000 < PMD) And (320000000 >= PMD) Then
                resRange = 6
            ElseIf (320000000 < PMD) Then
                resRange = 7
            End If
        End If

        Dim sUnit As String = ""
        If 2 = resolutionGroup Then
            sUnit = cGroup2Unit
        ElseIf 3 = resolutionGroup Then
            sUnit = cGroup3Unit
        Else
            sUnit = cCommonGroupUnit
        End If

        Dim resArray() As KeyValueItem

        ' Group 4 (losses/THD) and group 5 (delta) have their own band tables; groups 1 to 3 share
        ' the last one.
        If 4 = resolutionGroup Then
            Select Case resRange
                Case 0
                    resArray = myResArray0
                Case 1
                    resArray = myResArray1
                Case 2
                    resArray = myResArray3
                Case 3
                    resArray = myResArray6
                Case 4
                    resArray = myResArray7
                Case 5
                    resArray = myResArray11
                Case 6
                    resArray = myResArray14
                Case 7
                    resArray = myResArray15
                Case Else
                    resArray = myResArray0
            End Select
        ElseIf 5 = resolutionGroup Then
            Select Case resRange
                Case 0
                    resArray = myResArray0
                Case 1
                    resArray = myResArray1
                Case 2
                    resArray = myResArray2
                Case 3
                    resArray = myResArray5
                Case 4
                    resArray = myResArray8
                Case 5
                    resArray = myResArray10
                Case 6
                    resArray = myResArray13
                Case 7
                    resArray = myResArray16
                Case Else
                    resArray = myResArray0
            End Select
        Else
            Select Case resRange
                Case 0
                    resArray = myResArray1
                Case 1
                    resArray = myResArray2
                Case 2
                    resArray = myResArray4
                Case 3
                    resArray = myResArray7
                Case 4
                    resArray = myResArray9
                Case 5
                    resArray = myResArray12
                Case 6
                    resArray = myResArray15
                Case 7
                    resArray = myResArray17
                Case Else
                    resArray = myResArray0
            End Select
        End If

        ' Copies the items with the unit appended, leaving the shared KeyValueItem fields
        ' unchanged.
        Dim displayArray(resArray.Length - 1) As KeyValueItem
        Dim i As Integer = 0

        For Each itm As KeyValueItem In resArray
            displayArray(i) = New KeyValueItem(itm.Key, itm.Value & sUnit, itm.Specialized)
            i += 1
        Next

        Dim myCollection As New Microsoft.VisualBasic.Collection
        For i = 0 To displayArray.Length - 1
            myCollection.Add(displayArray(i))
        Next
        ' A new collection on every call, so the combo's previous DataSource is never altered.
        selection = myCollection

        'Return the resolution ranges index
        Return resRange
    End Function

    ''' <summary>
    ''' Offers the four k or the four M Pmax formats according to the shared scaler.
    ''' </summary>
    Private Function GetDemandPmaxResolutionRange() As Microsoft.VisualBasic.Collection
        Dim nScaler As Integer = m_MainDlg.MesurementScaler
        Dim myCollection As New Microsoft.VisualBasic.Collection

        If nScaler = 0 Then
            myCollection.Add(cKeyValuePmax1)
            myCollection.Add(cKeyValuePmax2)
            myCollection.Add(cKeyValuePmax3)
            myCollection.Add(cKeyValuePmax4)
        Else
            myCollection.Add(cKeyValuePmax5)
            myCollection.Add(cKeyValuePmax6)
            myCollection.Add(cKeyValuePmax7)
            myCollection.Add(cKeyValuePmax8)
        End If
        Return myCollection
    End Function

    ''' <summary>
    ''' Offers the Pcum formats in the same order as the Pmax list, so the two lists stay
    ''' index-aligned.
    ''' </summary>
    Private Function GetDemandPcumResolutionRange() As Microsoft.VisualBasic.Collection
        Dim nScaler As Integer = m_MainDlg.MesurementScaler
        Dim myCollection As New Microsoft.VisualBasic.Collection

        If nScaler = 0 Then
            myCollection.Add(cKeyValuePcum1)
            myCollection.Add(cKeyValuePcum2)
            myCollection.Add(cKeyValuePcum3)
            myCollection.Add(cKeyValuePcum4)
        Else
            myCollection.Add(cKeyValuePcum5)
            myCollection.Add(cKeyValuePcum6)
            myCollection.Add(cKeyValuePcum7)
            myCollection.Add(cKeyValuePcum8)
        End If
        Return myCollection
    End Function

    ''' <summary>
    ''' Only this combo can change the shared scaler. Its letter also becomes the reference that
    ''' CheckControl requires of every other combo.
    ''' </summary>
    Private Sub ComboBoxPosActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPosActive.SelectedIndexChanged
        If m_IsInit = False AndAlso Visible Then
            If Not IsNothing(ComboBoxPosActive.SelectedItem) Then
                Dim sValue As String = CType(ComboBoxPosActive.SelectedItem, KeyValueItem).Key
                ' Keeps only the two-digit code; the letter is tracked through MesurementScaler.
                m_sRes1 = sValue.Substring(0, 2)

                LabelPosActiveDigitsTxt.Text = GetDigitsPerSecond(sValue)

                If m_MainDlg IsNot Nothing Then

                    Dim sScalerM As String = CType(ComboBoxPosActive.SelectedItem, KeyValueItem).Specialized 'selected scaler can be k or M
                    Dim nScalerM As Integer = 0 'scaler values for measurement can be 0 = k, 1 = M
                    If sScalerM = cScaler_M Then
                        nScalerM = 1
                    End If

                    ' Only the test and demand controls are refreshed. Energy combos keep their
                    ' lists, and any whose letter now differs is flagged by CheckControl.
                    If nScalerM <> m_MainDlg.MesurementScaler Then
                        m_MainDlg.MesurementScaler = nScalerM
                        SetTestAndDemandControlValues()
                    End If
                End If
            Else
                LabelPosActiveDigitsTxt.Text = GetDigitsPerSecond(String.Empty)
            End If
            CheckControl()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the positive active handler, this handler and the next three only store the code.
    ''' Their scaler letter is checked by CheckControl, not applied.
    ''' </summary>
    Private Sub ComboBoxNegActive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxNegActive.SelectedIndexChanged
        If m_IsInit = False AndAlso Visible Then
            If Not IsNothing(ComboBoxNegActive.SelectedItem) Then
                Dim sValue As String = CType(ComboBoxNegActive.SelectedItem, KeyValueItem).Key
                m_sRes2 = sValue.Substring(0, 2)
                LabelNegActiveDigitsTxt.Text = GetDigitsPerSecond(sValue)
            Else
                LabelNegActiveDigitsTxt.Text = GetDigitsPerSecond(String.Empty)
            End If
            CheckControl()
        End If
    End Sub

    Private Sub ComboBoxReactive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxReactive.SelectedIndexChanged
        If m_IsInit = False AndAlso Visible Then
            If Not IsNothing(ComboBoxReactive.SelectedItem) Then
                Dim sValue As String = CType(ComboBoxReactive.SelectedItem, KeyValueItem).Key
                m_sRes3 = sValue.Substring(0, 2)
                LabelReactiveDigitsTxt.Text = GetDigitsPerSecond(sValue)
            Else
                LabelReactiveDigitsTxt.Text = GetDigitsPerSecond(String.Empty)
            End If
            CheckControl()
        End If
    End Sub

    Private Sub ComboBoxLossesAndTHD_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLossesAndTHD.SelectedIndexChanged
        If m_IsInit = False AndAlso Visible Then
            If Not IsNothing(ComboBoxLossesAndTHD.SelectedItem) Then
                Dim sValue As String = CType(ComboBoxLossesAndTHD.SelectedItem, KeyValueItem).Key
                m_sRes4 = sValue.Substring(0, 2)
                LabelLossesDigitsTxt.Text = GetDigitsPerSecond(sValue)
            Else
                LabelLossesDigitsTxt.Text = GetDigitsPerSecond(String.Empty)
            End If
            CheckControl()
        End If
    End Sub

    Private Sub ComboBoxDeltaEnergy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxDeltaEnergy.SelectedIndexChanged
        If m_IsInit = False AndAlso Visible Then
            If Not IsNothing(ComboBoxDeltaEnergy.SelectedItem) Then
                Dim sValue As String = CType(ComboBoxDeltaEnergy.SelectedItem, KeyValueItem).Key
                m_sRes5 = sValue.Substring(0, 2)
                LabelDeltaDigitsTxt.Text = GetDigitsPerSecond(sValue)
            Else
                LabelDeltaDigitsTxt.Text = GetDigitsPerSecond(String.Empty)
            End If
            CheckControl()
        End If
    End Sub

    ''' <summary>
    ''' Copies its index to the cumulative demand combo, so Pmax and Pcum always get the paired
    ''' formats.
    ''' </summary>
    Private Sub ComboBoxCurrentDemand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCurrentDemand.SelectedIndexChanged
        If m_IsInit = False AndAlso Visible Then
            If Not IsNothing(ComboBoxCurrentDemand.SelectedItem) Then
                Dim sValue As String = CType(ComboBoxCurrentDemand.SelectedItem, KeyValueItem).Key
                Dim sDigitsPerSecond As String = GetDigitsPerSecond(sValue)
                m_sResPmax = sValue.Substring(0, 2)
                Dim nSelIndex As Integer = ComboBoxCurrentDemand.SelectedIndex
                With ComboBoxCumDemand
                    .SelectedIndex = nSelIndex
                End With
                LabelDemandDigitsTxt.Text = sDigitsPerSecond
                ' Both labels can show the Pmax rate because the paired Pcum format has the same
                ' decimal count.
                LabelCumDemandDigitsTxt.Text = sDigitsPerSecond

                sValue = CType(ComboBoxCumDemand.SelectedItem, KeyValueItem).Key
                m_sResPcum = sValue.Substring(0, 2)
            Else
                LabelDemandDigitsTxt.Text = GetDigitsPerSecond(String.Empty)
                LabelCumDemandDigitsTxt.Text = GetDigitsPerSecond(String.Empty)
            End If
            CheckControl()
        End If
    End Sub

    ''' <summary>
    ''' Checks each enabled ComboBox that sits directly inside an enabled child of this control. A
    ''' combo fails when it has no selection, when its letter differs from the positive active
    ''' combo's, or when its Tag names a stored code that, plus the letter, is not in its list. It
    ''' then sets or clears each combo's error and publishes the overall result through IsValid.
    ''' </summary>
    Private Sub CheckControl()
        Dim enumer As System.Collections.IEnumerator
        Dim groupBox As System.Windows.Forms.Control
        Dim enumer2 As System.Collections.IEnumerator
        Dim control As System.Windows.Forms.Control
        Dim combobox As System.Windows.Forms.ComboBox
        Dim val As String = String.Empty, errorText As String
        Dim sVectorScaler As String = String.Empty
        Dim bIsValid As Boolean = True
        Dim dicResolutions As New Dictionary(Of String, String)

        ' With no positive active selection, sVectorScaler stays empty, so every other selected
        ' combo fails the letter check.
        If Not IsNothing(ComboBoxPosActive.SelectedItem) Then
            Dim sValue As String = CType(ComboBoxPosActive.SelectedItem, KeyValueItem).Specialized
            sVectorScaler = CStr(sValue)
        End If

        ' Keys repeat the field names and are matched against each combo's Tag; only combos tagged
        ' with one of these names get the membership check.
        dicResolutions.Add("m_sRes1", m_sRes1)
        dicResolutions.Add("m_sRes2", m_sRes2)
        dicResolutions.Add("m_sRes3", m_sRes3)
        dicResolutions.Add("m_sRes4", m_sRes4)
        dicResolutions.Add("m_sRes5", m_sRes5)

        dicResolutions.Add("m_sResPmax", m_sResPmax)
        dicResolutions.Add("m_sResPcum", m_sResPcum)

        enumer = Controls.GetEnumerator
        While enumer.MoveNext
            groupBox = CType(enumer.Current, System.Windows.Forms.Control)
            If groupBox.Enabled Then
                enumer2 = groupBox.Controls.GetEnumerator
                While (enumer2.MoveNext)
                    control = CType(enumer2.Current, System.Windows.Forms.Control)
                    If TypeOf control Is System.Windows.Forms.ComboBox Then
                        combobox = CType(control, System.Windows.Forms.ComboBox)
                        If combobox.Enabled Then
                            errorText = String.Empty

                            If IsNothing(combobox.SelectedItem) Then
                                bIsValid = False
                                errorText = MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE")
                            End If

                            If String.IsNullOrEmpty(errorText) Then
                                val = CType(combobox.SelectedItem, KeyValueItem).Specialized
                                If val <> sVectorScaler Then
                                    bIsValid = False
                                    errorText = MessageCenter.GetMessage("IDS_PVA_RESOLUTION_WRONG")
                                End If
                            End If

                            If String.IsNullOrEmpty(errorText) Then
                                If dicResolutions.ContainsKey(CStr(combobox.Tag)) Then
                                    Dim sKey As String = CStr(combobox.Tag)
                                    If Not KeyValueItem.HasKeyItem(combobox, dicResolutions.Item(sKey) & val) Then 'has key item
                                        bIsValid = False
                                        errorText = MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE")
                                        ' Clearing the selection can raise that combo's
                                        ' SelectedIndexChanged handler, which re-enters
                                        ' CheckControl; the nested pass reports the combo through
                                        ' the no-selection branch.
                                        combobox.SelectedIndex = -1
                                    End If
                                End If
                            End If

                            ' An empty errorText clears any earlier error on the combo.
                            Me.ErrorProviderResolution.SetError(control, errorText)
                        End If
                    End If
                End While
            End If
        End While

        Me.IsValid = bIsValid
    End Sub

    Private Sub RegisterResolutionCtrl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.VisibleChanged
        ' Refreshes only after init has finished. Layout is suspended so the several rebinds
        ' redraw once.
        If Not m_IsInit AndAlso Visible Then
            Me.SuspendLayout()
            SetControlValues()
            Me.ResumeLayout()
        End If
    End Sub

End Class
