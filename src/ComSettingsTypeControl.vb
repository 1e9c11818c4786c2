''' --------------------------------------------------------------------------------
''' <summary>
'''   user control for Comm Settings type controls
'''
''' </summary>
''' <remarks>
'''   Do not forget to define the ComSettings type enumeration here!
'''
'''
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class ComSettingsTypeControl
    Implements IComSettingsType

#Region "Enumerations"
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Enumeration of available types of Modem CUs
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Public Enum ModemTypes
        ''' <summary>
        ''' Values are explicit and leave gaps, so do not renumber them or assume they are
        ''' contiguous.
        ''' </summary>
        Normal = 1
        GSM = 3
        Ethernet = 4
    End Enum
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Enumeration of external device in link layer
    ''' External Device
    '''  0) none
    '''  1) DTE-direct
    '''  2) External modem/DCE
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Public Enum ExternalDevice
        ''' <summary>
        ''' Numbering jumps from 5 to 10; keep the explicit values when adding members.
        ''' </summary>
        none = 0
        DTEDirect = 1
        ExternalModemDCE = 2
        GSM = 3
        GSMGPRS = 4
        GPRSIPCrossbar = 5
        LeasedLineModem = 10
    End Enum
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Enumeration of External Protocols
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Public Enum Protocol
        ''' <summary>
        ''' Values are explicit, widely spaced and not declared in numeric order; keep them as they
        ''' stand when adding members.
        ''' </summary>
        Dlms = 23  '   Dach I Protokol, IEC1107 - COSEM - contaner
        Autodetect = 1
        IEC62056 = 19
        None = 0
        IEC870 = 10760
    End Enum
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Enumeration of Operating Mode
    ''' Master = 1 Slave = 0, Mster with baudswitch = 2
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Public Enum OperatingMode
        Master = 1
        MasterWithBaudswitch = 2
        Slave = 0
        Slave9Bit = 16
        Master9Bit = 17
    End Enum
#End Region

#Region "Declarations"
    ''' <summary>
    ''' Until SetType replaces it, this page is not placed in any dialog. Errors reported by
    ''' CheckIntError are collected on it and never reach a shown tab.
    ''' </summary>
    Protected m_DynTabPage As New DynTabPage
    Protected m_ControlOrderClass As New NORLANIA.General.Client.GUILayer.Windows.Utility.ControlOrderClass
    Protected m_Translation As Translation
    Protected m_Dlg As Form
    Protected m_Calender As Globalization.Calendar
    Protected m_DeviceInfo As NORLANIA.MAP.Common.IDeviceInformation = Nothing
    Protected m_sCuFirmware As String
    Protected m_sConfigId As String
    Protected m_IsIECOnly As Boolean = False
    ''' <summary>
    ''' The template uses %a for the lower bound and %b for the upper bound.
    ''' </summary>
    Protected m_sIntBetween As String = String.Empty 'Contains the translated text for integer between
    ''' <summary>
    ''' The template uses %a for the maximum length.
    ''' </summary>
    Protected m_sStringMaxLength As String = String.Empty 'Contains the translated text for string
    ' maxlength
    Protected m_CheckRulesAllowed As Boolean = False
    Protected m_CmdValueKeyValue As NORLANIA.dMAP110.Common.CmdKeyValueDataSet = Nothing
#End Region
#Region "Con- and Destructor"
    Public Sub New()
        m_CheckRulesAllowed = False
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region
#Region "Properties"
    Public Property CheckRulesAllowed() As Boolean Implements IComSettingsType.CheckRulesAllowed
        Get
            Return m_CheckRulesAllowed
        End Get
        Set(ByVal value As Boolean)
            m_CheckRulesAllowed = value
        End Set
    End Property
#End Region
#Region "Methods"
    ''' <summary>
    ''' Turning the check box off moves any caption onto the group box.
    ''' </summary>
    Protected Overridable Sub InitControls()
        grpCommSettings.Visible = True
        Me.HasEnbleDisableCheckBox = False
    End Sub
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Fill CommSettings structure managed by the ChannelFrom with values from
    '''   the flashed CommSettings structure in the CU
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Private Function GetValues(ByVal aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) As Boolean Implements IComSettingsType.GetValues
        ' UpdateModelRules runs even when GetTabData returns False; the result passed back is that
        ' of GetTabData alone.
        Dim oRes As Boolean = Me.GetTabData(aValues)
        UpdateModelRules(aValues)
        Return oRes
    End Function
    ''' <summary>
    ''' ByRef lets an override hand back a different data set, and that is the one GetValues then
    ''' passes to UpdateModelRules.
    ''' </summary>
    Protected Overridable Function GetTabData(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) As Boolean
        Return True
    End Function

    Protected Overridable Sub UpdateModelRules(ByVal aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)
    End Sub
    Protected Sub SetDeviceInfo(ByVal aDeviceInfo As NORLANIA.MAP.Common.IDeviceInformation) Implements IComSettingsType.SetDeviceInfo
        ' aDeviceInfo must not be Nothing, since its members are read right away.
        m_DeviceInfo = aDeviceInfo
        m_sCuFirmware = m_DeviceInfo.ModelId
        m_sConfigId = m_DeviceInfo.ConfigId
        ' ConfigId must have at least six characters, or Substring throws
        ' ArgumentOutOfRangeException; the comparison with "d" is case-sensitive. m_IsIECOnly is
        ' only ever set to True here, so a later call with another ConfigId leaves it True.
        If m_sConfigId.Substring(5, 1) = "d" Then
            m_IsIECOnly = True
        End If
        m_Calender = m_DeviceInfo.Calendar
    End Sub

    ''' <summary>
    ''' Stores the references only; CheckIntError reports to whichever page was set here.
    ''' </summary>
    Public Sub SetType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        m_DynTabPage = rDynTabPage
        m_Translation = rTranslation
        m_Dlg = rDlg
    End Sub

    Public Overridable Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form) Implements IComSettingsType.InitType
        SetType(rDynTabPage, rTranslation, rDlg)
    End Sub

    Public Overridable Sub SetGroupBoxText(ByVal vText As String) Implements IComSettingsType.SetGroupBoxText
        ' Only one of the two controls carries the caption; the other is cleared so the text never
        ' shows twice.
        If Me.HasEnbleDisableCheckBox Then
            Me.chkCommSettings.Text = vText
            Me.grpCommSettings.Text = String.Empty
        Else
            Me.grpCommSettings.Text = vText
            Me.chkCommSettings.Text = String.Empty
        End If
    End Sub

    Protected Overridable Sub SetLabelText()
    End Sub

    Protected Overridable Sub SetToolTipText()
        ' Must run before GetTextIntBetween or GetTextStringMaxLength. Until then both templates
        ' are empty and those calls return an empty string.
        m_sIntBetween = My.Resources.CUStringResource.IntegerBetween
        m_sStringMaxLength = My.Resources.CUStringResource.StringMaxLength
    End Sub

    Protected Sub ConditionalCheckRules() Implements IComSettingsType.ConditionalCheckRules
        ' CheckRulesAllowed starts False, so CheckRules overrides are skipped until a caller turns
        ' it on.
        If Me.CheckRulesAllowed Then
            Me.CheckRules()
        End If
    End Sub

    Protected Overridable Sub CheckRules()
    End Sub
    Protected Overridable Sub FillComboBoxes()
    End Sub
    Protected Overridable Sub InitValues(ByRef aCmdKeyValueDataSet As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) Implements IComSettingsType.InitValues
        m_CmdValueKeyValue = aCmdKeyValueDataSet
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   checks that the text of the text box is an integer within [vMin, vMax]
    '''   and sets the error of the text box accordingly
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Protected Sub CheckIntError(ByRef rDynTextBox As DynTextBox, ByVal vMin As Integer, ByVal vMax As Integer)
        Dim tmp As Integer = 0
        Dim sMsg As New Text.StringBuilder
        Dim strTemp As String = " [{0}...{1}]"
        Dim dTmp As Decimal = 0
        ' IsNumeric alone would accept decimal text such as "12.5" or "12,5", so the integer parse
        ' rejects it and only whole numbers reach CInt. Empty text gets the integer error.
        If (IsNumeric(rDynTextBox.Text) And Not rDynTextBox.Text.Contains(".") And Decimal.TryParse(rDynTextBox.Text, Globalization.NumberStyles.Integer Or Globalization.NumberStyles.AllowThousands, Globalization.CultureInfo.CurrentCulture, dTmp)) Then  'notation must be an integer, not a float
            Try
                tmp = CInt(rDynTextBox.Text)
                ' Both bounds are inclusive. With vMin 0 and vMax 255, the text "256" gets the
                ' range error text followed by " [0...255]".
                If tmp > vMax OrElse tmp < vMin Then
                    sMsg.Append(My.Resources.CUStringResource.RangeError)
                    sMsg.AppendFormat(strTemp, vMin, vMax)
                    rDynTextBox.SetError(sMsg.ToString)
                    ' Every branch ends with ErrorTest, so the page rescans all boxes and updates
                    ' its error icon after each check, including when an error is cleared.
                    m_DynTabPage.ErrorTest()
                Else
                    rDynTextBox.SetError("")
                    m_DynTabPage.ErrorTest()
                End If
            Catch InvEx As InvalidCastException
                rDynTextBox.SetError(My.Resources.CUStringResource.TypeError)
                m_DynTabPage.ErrorTest()
            Catch ex As Exception
                rDynTextBox.SetError(My.Resources.CUStringResource.TypeError)
                m_DynTabPage.ErrorTest()
            End Try
        Else
            sMsg.Append(My.Resources.CUStringResource.IntegerError)
            sMsg.AppendFormat(strTemp, vMin, vMax)
            rDynTextBox.SetError(sMsg.ToString)
            m_DynTabPage.ErrorTest()
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   scan string and build return new string by
    '''   replacing '&lt;' to '<' and '&gt;' with '>'
    ''' </summary>
    ''' <param name="vText">The string to scan</param>
    ''' <returns>string replaced according above</returns>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Protected Function ReplaceLtGt(ByVal vText As String) As String
        ' Ampersands are not touched, so this undoes ReplaceLtGtReverse only for text that held no
        ' "&lt;" or "&gt;" of its own.
        vText = vText.Replace("&lt;", "<")
        vText = vText.Replace("&gt;", ">")
        Return vText
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   scan string and build return new string by
    '''   replacing '<' to '&lt;' and '>' with '&gt;'
    ''' </summary>
    ''' <param name="vText">The string to scan</param>
    ''' <returns>string replaced according above</returns>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Protected Function ReplaceLtGtReverse(ByVal vText As String) As String
        vText = vText.Replace("<", "&lt;")
        vText = vText.Replace(">", "&gt;")
        Return vText
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Returnes the translated text and replaces %a with v_maxlength
    ''' </summary>
    ''' <param name="v_maxlength">String to replace %a with</param>
    ''' <returns>translated and replaced text</returns>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Protected Function GetTextStringMaxLength(ByVal v_maxlength As String) As String
        Return Me.m_sStringMaxLength.Replace("%a", v_maxlength)
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns the translated text which is between from to to
    ''' </summary>
    ''' <param name="v_from">Text from which the translation should start</param>
    ''' <param name="v_to">Text to where the translation should go</param>
    ''' <returns>Translated and replaced text</returns>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Protected Function GetTextIntBetween(ByVal v_from As String, ByVal v_to As String) As String
        ' Example: with the template "between %a and %b", the arguments ("1", "255") give "between
        ' 1 and 255".
        Return Me.m_sIntBetween.Replace("%a", v_from).Replace("%b", v_to)
    End Function
#End Region

#Region "chkCommSettings"
    Private m_HasEnbleDisableCheckBox As Boolean = False
    Public Property HasEnbleDisableCheckBox() As Boolean
        Get
            ' Returns the last value set, independent of whether the control is shown yet.
            Return m_HasEnbleDisableCheckBox
        End Get
        Set(ByVal value As Boolean)
            m_HasEnbleDisableCheckBox = value
            chkCommSettings.Visible = value
            ' The caption moves from one control to the other. Setting the same value twice moves
            ' the already cleared text and leaves both blank.
            If value Then
                Me.chkCommSettings.Text = Me.grpCommSettings.Text
                Me.grpCommSettings.Text = String.Empty
            Else
                Me.grpCommSettings.Text = Me.chkCommSettings.Text
                Me.chkCommSettings.Text = String.Empty
            End If
        End Set
    End Property
    Private Sub chkCommSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCommSettings.CheckedChanged
        HandleCommSettings_CheckedChanged()
    End Sub

    Public Overridable Sub HandleCommSettings_CheckedChanged()
    End Sub
#End Region

End Class
