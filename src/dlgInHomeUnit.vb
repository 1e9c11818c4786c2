' Holds an in-home unit's command data and header DataSets and shows them on three tab controls.
' LoadData stores both DataSets and splits the header's packed currency value into a divisor
' factor and a currency code. Setting the code looks up its resource text and pushes that text,
' with the factor's divisor suffix, into the electricity and second-medium tabs. SetTabData and
' GetTabData pass the dialog itself to each tab's first control, in tab order.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Dialog for display and set in-home unit settings
''' </summary>
''' <remarks></remarks>
Public Class dlgInHomeUnit

    Private m_CmdData As DataSet
    Private m_CmdHeader As DataSet
    Private m_Firmware As String

    Private m_CurrencyText As String
    Private m_Currency As Integer
    Private m_CurrencyFactor As Integer

    Property CommandData() As DataSet
        Get
            Return m_CmdData
        End Get
        Set(ByVal Value As DataSet)
            m_CmdData = Value
        End Set
    End Property

    Property CommandHeader() As DataSet
        Get
            Return m_CmdHeader
        End Get
        Set(ByVal Value As DataSet)
            m_CmdHeader = Value
        End Set
    End Property

    Property Firmware() As String
        Get
            Return m_Firmware
        End Get
        Set(ByVal value As String)
            m_Firmware = value
        End Set
    End Property

    ''' <summary>
    ''' gets or sets the actual currency unit (together with the factor)
    ''' </summary>
    ''' <remarks></remarks>
    Property CurrencyText() As String
        Get
            Return m_CurrencyText
        End Get
        Set(ByVal value As String)
            m_CurrencyText = value
            ' The tabs get the unit with the divisor suffix given by CurrencyFactor.
            ' Each tab's first control must be the cast type.
            CType(TabPage3.Controls(0), SecondMediumIHUControl).SetCurrency(value & CurrencyFactorText)
            CType(TabPage2.Controls(0), ElectricityIHUControl).SetCurrency(value & CurrencyFactorText)
        End Set
    End Property

    Property Currency() As Integer
        Get
            Return m_Currency
        End Get
        Set(ByVal value As Integer)
            ' Codes below 8, including negative ones, are kept; 8 or more becomes -1, so the
            ' lookup key is "IDS_CURRENCY_-1".
            If value < 8 Then
                m_Currency = value
            Else
                m_Currency = -1
            End If
            CurrencyText = My.Resources.MAPMessages.ResourceManager.GetString("IDS_CURRENCY_" & m_Currency)
        End Set
    End Property

    Property CurrencyFactor() As Integer
        Get
            Return m_CurrencyFactor
        End Get
        Set(ByVal value As Integer)
            ' A factor of 4 or more falls back to 0, which adds no divisor suffix.
            If value < 4 Then
                m_CurrencyFactor = value
            Else
                m_CurrencyFactor = 0
            End If
        End Set
    End Property

    Public ReadOnly Property CurrencyFactorText() As String
        Get
            Select Case CurrencyFactor
                Case 1
                    Return "/10"
                Case 2
                    Return "/100"
                Case 3
                    Return "/1000"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Builds the binary digits by repeated halving, prepending each remainder, then left-pads with
    ''' zeros to aLength. For example, 5 with length 8 gives "00000101". Zero gives "0" because the
    ''' loop body runs once before the test.
    ''' </summary>
    Public Function IntToBin(ByVal aNumber As Integer, ByVal aLength As Integer) As String
        Dim num As Integer = aNumber
        Dim bin As String = ""
        Do
            bin = CStr(num Mod 2) + bin
            num = num \ 2
        Loop Until num = 0
        While bin.Length < aLength
            bin = "0" + bin
        End While
        Return bin
    End Function

    Private Sub dlgInHomeUnit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, "")
    End Sub

    Sub LoadData(ByVal aCmdData As DataSet, ByVal aCmdHeader As DataSet)
        m_CmdData = aCmdData
        m_CmdHeader = aCmdHeader
        ' The header value is split as 8 bits: the top 3 are the factor and the low 5 are the
        ' code. For example, 98 gives "01100010", so the factor is 3 ("/1000") and the code is 2.
        Dim Currency As String = IntToBin(CType(m_CmdHeader, CmdHeaderInHomeUnitDataSet).Currency, 8)
        ' The factor must be set before Currency, because the Currency setter builds the tab text
        ' from CurrencyFactorText.
        CurrencyFactor = Convert.ToInt32(Currency.Substring(0, 3), 2)
        Me.Currency = Convert.ToInt32(Currency.Substring(3, 5), 2)
    End Sub

    Sub SetTabData()
        CType(TabPage1.Controls(0), GeneralIHUControl).SetTabData(Me)
        CType(TabPage2.Controls(0), ElectricityIHUControl).SetTabData(Me)
        CType(TabPage3.Controls(0), SecondMediumIHUControl).SetTabData(Me)
    End Sub

    Sub GetTabData()
        CType(TabPage1.Controls(0), GeneralIHUControl).GetTabData(Me)
        CType(TabPage2.Controls(0), ElectricityIHUControl).GetTabData(Me)
        CType(TabPage3.Controls(0), SecondMediumIHUControl).GetTabData(Me)
    End Sub

End Class
