' Shows a settings page of up to ten initialization lines, each with a request, a response and
' optional timeout and delay fields, and maps them to and from a key/value data set. InitType
' gathers the designer text boxes into ordered lists and dictionaries. InitValues then picks the
' key prefix, reads the part count and fills the boxes. GetTabData writes them back under the same
' keys. Timeouts and delays are used only when the part count is at least 4, and the response key
' suffix moves from 2 to 3 in that case, so reading and writing must see the same part count.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common


Public Class InitializationControlEx
    Inherits ComSettingsTypeControl

#Region "Declarations"
    ''' <summary>
    ''' Selects the key prefix used in InitValues and whether the bottom panel stays visible in
    ''' InitType.
    ''' </summary>
    Public Enum InitializationTypes
        ModemInit
        GSMControl
        ServiceControl
    End Enum

    ''' <summary>
    ''' The four lists are kept in row order, so list position i matches key index i + 1 in every
    ''' key built below.
    ''' </summary>
    Private m_Requests As New List(Of DynTextBox)
    Private m_Responses As New List(Of DynTextBox)
    Private m_Timeouts As New List(Of DynTextBox)
    Private m_Delays As New List(Of DynTextBox)
    ''' <summary>
    ''' Links each timeout box to the label that shows its value divided by ten. The text-changed
    ''' handlers look labels up here, so a box missing from the dictionary gets no label update.
    ''' </summary>
    Private m_TimeoutInfoDict As New Dictionary(Of DynTextBox, DynLabel)
    Private m_DelayInfoDict As New Dictionary(Of DynTextBox, DynLabel)
    ''' <summary>
    ''' Read from the data set's PartCount value in InitValues. It stays 0 until then, so HasTimings
    ''' is false before values are loaded.
    ''' </summary>
    Private m_LinePartCount As Integer = 0
    Private m_InitializationType As InitializationTypes = InitializationTypes.ModemInit
    ''' <summary>
    ''' Only a default. InitValues overwrites it from m_InitializationType, and GetTabData relies on
    ''' that having happened.
    ''' </summary>
    Private m_ValueRefHeader As String = "M_InitString"
#End Region 'Declarations

#Region "Constructors"
    ''' <summary>
    ''' Only stores the type. The key prefix is chosen later in InitValues, so changing the type
    ''' after construction takes effect at the next InitValues call.
    ''' </summary>
    Public Sub New(ByVal aInitializationType As InitializationTypes)
        CheckRulesAllowed = False
        InitializeComponent()
        m_InitializationType = aInitializationType
    End Sub
#End Region 'Constructors

#Region "InitControls"
    ''' <summary>
    ''' Must run before InitValues, because HideTimings and the text-changed handlers read the lists
    ''' and dictionaries filled here.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As System.Windows.Forms.Form)
        setType(rDynTabPage, rTranslation, rDlg)

        InitControls()
        rDynTabPage.Controls.Add(Me.grpCommSettings)
        InitRequests()
        InitResponses()
        InitTimeouts()
        InitDelays()
        InitTimeInfoDictionary()
        InitDelayInfoDictionary()
        ' GSM and service control pages hide the bottom panel. Modem init is the only type that
        ' keeps it.
        If (InitializationTypes.GSMControl = m_InitializationType) OrElse (InitializationTypes.ServiceControl = m_InitializationType) Then
            pnlInitStringsBottom.Visible = False
        End If

        ' Requests accept at most 38 characters. Responses get 10 or 18 from GetMaxLengthResponse.
        SetMaxLength(38, m_Requests)
        SetMaxLength(GetMaxLengthResponse(), m_Responses)
    End Sub

    ''' <summary>
    ''' Each Init* list method clears the list first, so calling InitType again rebuilds the lists
    ''' without duplicates.
    ''' </summary>
    Private Sub InitRequests()
        m_Requests.Clear()
        m_Requests.Add(tboRequest1)
        m_Requests.Add(tboRequest2)
        m_Requests.Add(tboRequest3)
        m_Requests.Add(tboRequest4)
        m_Requests.Add(tboRequest5)
        m_Requests.Add(tboRequest6)
        m_Requests.Add(tboRequest7)
        m_Requests.Add(tboRequest8)
        m_Requests.Add(tboRequest9)
        m_Requests.Add(tboRequest10)
    End Sub

    Private Sub InitResponses()
        m_Responses.Clear()
        m_Responses.Add(tboResponse1)
        m_Responses.Add(tboResponse2)
        m_Responses.Add(tboResponse3)
        m_Responses.Add(tboResponse4)
        m_Responses.Add(tboResponse5)
        m_Responses.Add(tboResponse6)
        m_Responses.Add(tboResponse7)
        m_Responses.Add(tboResponse8)
        m_Responses.Add(tboResponse9)
        m_Responses.Add(tboResponse10)
    End Sub

    Private Sub InitTimeouts()
        m_Timeouts.Clear()
        m_Timeouts.Add(tboTimeout1)
        m_Timeouts.Add(tboTimeout2)
        m_Timeouts.Add(tboTimeout3)
        m_Timeouts.Add(tboTimeout4)
        m_Timeouts.Add(tboTimeout5)
        m_Timeouts.Add(tboTimeout6)
        m_Timeouts.Add(tboTimeout7)
        m_Timeouts.Add(tboTimeout8)
        m_Timeouts.Add(tboTimeout9)
        m_Timeouts.Add(tboTimeout10)
    End Sub

    Private Sub InitDelays()
        m_Delays.Clear()
        m_Delays.Add(tboDelay1)
        m_Delays.Add(tboDelay2)
        m_Delays.Add(tboDelay3)
        m_Delays.Add(tboDelay4)
        m_Delays.Add(tboDelay5)
        m_Delays.Add(tboDelay6)
        m_Delays.Add(tboDelay7)
        m_Delays.Add(tboDelay8)
        m_Delays.Add(tboDelay9)
        m_Delays.Add(tboDelay10)
    End Sub

    ''' <summary>
    ''' Dictionary.Add would throw on a duplicate key, so Clear must come first when InitType runs
    ''' more than once.
    ''' </summary>
    Private Sub InitTimeInfoDictionary()
        m_TimeoutInfoDict.Clear()
        m_TimeoutInfoDict.Add(tboTimeout1, lblTimeout1)
        m_TimeoutInfoDict.Add(tboTimeout2, lblTimeout2)
        m_TimeoutInfoDict.Add(tboTimeout3, lblTimeout3)
        m_TimeoutInfoDict.Add(tboTimeout4, lblTimeout4)
        m_TimeoutInfoDict.Add(tboTimeout5, lblTimeout5)
        m_TimeoutInfoDict.Add(tboTimeout6, lblTimeout6)
        m_TimeoutInfoDict.Add(tboTimeout7, lblTimeout7)
        m_TimeoutInfoDict.Add(tboTimeout8, lblTimeout8)
        m_TimeoutInfoDict.Add(tboTimeout9, lblTimeout9)
        m_TimeoutInfoDict.Add(tboTimeout10, lblTimeout10)
    End Sub

    Private Sub InitDelayInfoDictionary()
        m_DelayInfoDict.Clear()
        m_DelayInfoDict.Add(tboDelay1, lblDelay1)
        m_DelayInfoDict.Add(tboDelay2, lblDelay2)
        m_DelayInfoDict.Add(tboDelay3, lblDelay3)
        m_DelayInfoDict.Add(tboDelay4, lblDelay4)
        m_DelayInfoDict.Add(tboDelay5, lblDelay5)
        m_DelayInfoDict.Add(tboDelay6, lblDelay6)
        m_DelayInfoDict.Add(tboDelay7, lblDelay7)
        m_DelayInfoDict.Add(tboDelay8, lblDelay8)
        m_DelayInfoDict.Add(tboDelay9, lblDelay9)
        m_DelayInfoDict.Add(tboDelay10, lblDelay10)
    End Sub
#End Region 'InitControls

#Region "InitValues"
    ''' <summary>
    ''' Moves the error icons of all timeout and delay boxes to the left side of each box, after the
    ''' base setup.
    ''' </summary>
    Protected Overrides Sub InitControls()
        MyBase.InitControls()
        tboTimeout1.ErrorProvider.SetIconAlignment(tboTimeout1, ErrorIconAlignment.MiddleLeft)
        tboTimeout2.ErrorProvider.SetIconAlignment(tboTimeout2, ErrorIconAlignment.MiddleLeft)
        tboTimeout3.ErrorProvider.SetIconAlignment(tboTimeout3, ErrorIconAlignment.MiddleLeft)
        tboTimeout4.ErrorProvider.SetIconAlignment(tboTimeout4, ErrorIconAlignment.MiddleLeft)
        tboTimeout5.ErrorProvider.SetIconAlignment(tboTimeout5, ErrorIconAlignment.MiddleLeft)
        tboTimeout6.ErrorProvider.SetIconAlignment(tboTimeout6, ErrorIconAlignment.MiddleLeft)
        tboTimeout7.ErrorProvider.SetIconAlignment(tboTimeout7, ErrorIconAlignment.MiddleLeft)
        tboTimeout8.ErrorProvider.SetIconAlignment(tboTimeout8, ErrorIconAlignment.MiddleLeft)
        tboTimeout9.ErrorProvider.SetIconAlignment(tboTimeout9, ErrorIconAlignment.MiddleLeft)
        tboTimeout10.ErrorProvider.SetIconAlignment(tboTimeout10, ErrorIconAlignment.MiddleLeft)

        tboDelay1.ErrorProvider.SetIconAlignment(tboDelay1, ErrorIconAlignment.MiddleLeft)
        tboDelay2.ErrorProvider.SetIconAlignment(tboDelay2, ErrorIconAlignment.MiddleLeft)
        tboDelay3.ErrorProvider.SetIconAlignment(tboDelay3, ErrorIconAlignment.MiddleLeft)
        tboDelay4.ErrorProvider.SetIconAlignment(tboDelay4, ErrorIconAlignment.MiddleLeft)
        tboDelay5.ErrorProvider.SetIconAlignment(tboDelay5, ErrorIconAlignment.MiddleLeft)
        tboDelay6.ErrorProvider.SetIconAlignment(tboDelay6, ErrorIconAlignment.MiddleLeft)
        tboDelay7.ErrorProvider.SetIconAlignment(tboDelay7, ErrorIconAlignment.MiddleLeft)
        tboDelay8.ErrorProvider.SetIconAlignment(tboDelay8, ErrorIconAlignment.MiddleLeft)
        tboDelay9.ErrorProvider.SetIconAlignment(tboDelay9, ErrorIconAlignment.MiddleLeft)
        tboDelay10.ErrorProvider.SetIconAlignment(tboDelay10, ErrorIconAlignment.MiddleLeft)
    End Sub

    ''' <summary>
    ''' Responses are limited to 10 characters unless the device firmware check passes, which raises
    ''' the limit to 18.
    ''' </summary>
    Private Function GetMaxLengthResponse() As Integer
        Dim lValue As Integer = 10
        If m_DeviceInfo.checkFirmware("D81..D89") Then
            lValue = 18
        End If

        Return lValue
    End Function

    Private Sub SetMaxLength(ByVal aMaxLength As Integer, ByVal aList As List(Of DynTextBox))
        For Each lControl As DynTextBox In aList
            lControl.MaxLength = aMaxLength
        Next
    End Sub

    ''' <summary>
    ''' Gives the suffix of the response key. It is 2 without timings and 3 with them, because slot
    ''' 2 is then taken by the timeout (suffix _2) and slot 4 by the delay (suffix _4).
    ''' </summary>
    Private Function GetResponseIndex() As Integer
        Dim lIndex As Integer = 2
        If HasTimings() Then
            lIndex = 3
        End If

        Return lIndex
    End Function

    ''' <summary>
    ''' Requests always use suffix _1. For example, row 3 of modem init reads "M_InitString3_1".
    ''' </summary>
    Private Sub InitRequestValues(ByRef aValues As CmdKeyValueDataSet)
        For lCount = 0 To m_Requests.Count - 1
            m_Requests(lCount).Text = aValues.GetValue(String.Format("{0}{1}_1", m_ValueRefHeader, lCount + 1))
        Next
    End Sub

    ''' <summary>
    ''' Example: with modem init and a part count of 4, row 3 reads "M_InitString3_3". With a part
    ''' count of 2 it reads "M_InitString3_2".
    ''' </summary>
    Private Sub InitResponseValues(ByRef aValues As CmdKeyValueDataSet)
        Dim lIndex As Integer = GetResponseIndex()

        For lCount = 0 To m_Responses.Count - 1
            m_Responses(lCount).Text = aValues.GetValue(String.Format("{0}{1}_{2}", m_ValueRefHeader, lCount + 1, lIndex))
        Next
    End Sub

    ''' <summary>
    ''' Without timings the timeout boxes keep their old text. The _2 key then belongs to the
    ''' response and must not be loaded here.
    ''' </summary>
    Private Sub InitTimeoutValues(ByRef aValues As CmdKeyValueDataSet)
        If HasTimings() Then
            For lCount = 0 To m_Timeouts.Count - 1
                m_Timeouts(lCount).Text = aValues.GetValue(String.Format("{0}{1}_2", m_ValueRefHeader, lCount + 1))
            Next
        End If
    End Sub

    Private Sub InitDelayValues(ByRef aValues As CmdKeyValueDataSet)
        If HasTimings() Then
            For lCount = 0 To m_Delays.Count - 1
                m_Delays(lCount).Text = aValues.GetValue(String.Format("{0}{1}_4", m_ValueRefHeader, lCount + 1))
            Next
        End If
    End Sub


    ''' <summary>
    ''' Sets the prefix first, because every key built by the helpers below depends on it.
    ''' </summary>
    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)
        Select Case m_InitializationType
            Case InitializationTypes.ModemInit
                m_ValueRefHeader = "M_InitString"
            Case InitializationTypes.GSMControl
                m_ValueRefHeader = "GSM_Control"
            Case InitializationTypes.ServiceControl
                m_ValueRefHeader = "Service_Control"
        End Select
        ' The data set value is assigned to an Integer field, so it is converted to a number here.
        m_LinePartCount = aValues.GetValue(String.Format("{0}_PartCount", m_ValueRefHeader))
        ' Only hides the timing controls. Nothing here makes them visible again if a later load
        ' has four or more parts.
        If Not HasTimings() Then
            HideTimings()
        End If

        InitRequestValues(aValues)
        InitResponseValues(aValues)
        InitTimeoutValues(aValues)
        InitDelayValues(aValues)

        ' Calls the handlers directly so that every label is refreshed, including rows whose text
        ' did not change when it was assigned and so raised no TextChanged event.
        For Each lControl As DynTextBox In m_Timeouts
            tboTimeout1_TextChanged(lControl, Nothing)
        Next

        For Each lControl As DynTextBox In m_Delays
            tboDelay1_TextChanged(lControl, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' True for a part count of 4 or more. Counts of 0 to 3 mean request and response only.
    ''' </summary>
    Private Function HasTimings() As Boolean
        Return 4 <= m_LinePartCount
    End Function

    ''' <summary>
    ''' Uses the timeout index for the delay list as well, so both lists must have the same length
    ''' (ten each).
    ''' </summary>
    Private Sub HideTimings()
        lblTimeout.Visible = False
        lblDelay.Visible = False
        For lCount = 0 To m_Timeouts.Count - 1
            m_Timeouts(lCount).Visible = False
            m_TimeoutInfoDict(m_Timeouts(lCount)).Visible = False
            m_Delays(lCount).Visible = False
            m_DelayInfoDict(m_Delays(lCount)).Visible = False
        Next
    End Sub
#End Region 'InitValues

#Region "GetTabData"
    ''' <summary>
    ''' Uses the non-short-circuit And, so every row is written even after one SetValue returns
    ''' false. The result is false if any write failed.
    ''' </summary>
    Private Function GetRequestData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        Dim lSuccess As Boolean = True
        For lControlIndex = 0 To m_Requests.Count - 1
            lSuccess = lSuccess And aValues.SetValue(String.Format("{0}{1}_1", m_ValueRefHeader, lControlIndex + 1), m_Requests(lControlIndex).Text, False)
        Next
        Return lSuccess
    End Function

    Private Function GetResponseData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        Dim lSuccess As Boolean = True
        Dim lIndex As Integer = GetResponseIndex()

        For lControlIndex = 0 To m_Responses.Count - 1
            lSuccess = lSuccess And aValues.SetValue(String.Format("{0}{1}_{2}", m_ValueRefHeader, lControlIndex + 1, lIndex), m_Responses(lControlIndex).Text, False)
        Next
        Return lSuccess
    End Function

    ''' <summary>
    ''' Returns true without writing anything when there are no timings, so the _2 key is left to
    ''' the response.
    ''' </summary>
    Private Function GetTimeoutData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        Dim lSuccess As Boolean = True
        If HasTimings() Then
            For lControlIndex = 0 To m_Timeouts.Count - 1
                lSuccess = lSuccess And aValues.SetValue(String.Format("{0}{1}_2", m_ValueRefHeader, lControlIndex + 1), m_Timeouts(lControlIndex).Text, False)
            Next
        End If
        Return lSuccess
    End Function

    Private Function GetDelayData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        Dim lSuccess As Boolean = True
        If HasTimings() Then
            For lControlIndex = 0 To m_Delays.Count - 1
                lSuccess = lSuccess And aValues.SetValue(String.Format("{0}{1}_4", m_ValueRefHeader, lControlIndex + 1), m_Delays(lControlIndex).Text, False)
            Next
        End If
        Return lSuccess
    End Function

    ''' <summary>
    ''' Each part is written even if an earlier one failed, because VB's And on Booleans evaluates
    ''' both sides. Requests are written first, then responses, timeouts and delays.
    ''' </summary>
    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        Dim lSuccess As Boolean = True

        lSuccess = lSuccess And GetRequestData(aValues)
        lSuccess = lSuccess And GetResponseData(aValues)
        lSuccess = lSuccess And GetTimeoutData(aValues)
        lSuccess = lSuccess And GetDelayData(aValues)

        Return lSuccess
    End Function
#End Region 'GetTabData

    ''' <summary>
    ''' Runs the shared integer check with the range 0 to aMaxValue. The result depends only on
    ''' whether the box now has error text.
    ''' </summary>
    Private Function CheckTimeingRange(ByVal aDynTextBox As DynTextBox, ByVal aMaxValue As Integer) As Boolean
        checkIntError(aDynTextBox, 0, aMaxValue)
        Return String.IsNullOrEmpty(aDynTextBox.getError())
    End Function

    ''' <summary>
    ''' Swallows any key the numeric KeyValidation rejects by setting Handled. The Static validator
    ''' is created on the first key press and reused after that.
    ''' </summary>
    Private Sub KeyPress_Validator(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
        Dim lTextBox As TextBox = TryCast(sender, TextBox)
        If Not IsNothing(lTextBox) Then
            Static sKeyValidation As KeyValidation = New KeyValidation(CharValidationTypes.NUMERIC, CharacterCasing.Normal, False, True, True)
            e.Handled = Not sKeyValidation.Validate(e.KeyChar)
        End If
    End Sub

    Private Sub tboTimeout1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tboTimeout1.KeyPress, _
                tboTimeout2.KeyPress, tboTimeout3.KeyPress, tboTimeout4.KeyPress, tboTimeout5.KeyPress, tboTimeout6.KeyPress, tboTimeout7.KeyPress, tboTimeout8.KeyPress, tboTimeout9.KeyPress, tboTimeout10.KeyPress
        KeyPress_Validator(sender, e)
    End Sub


    ''' <summary>
    ''' Shows the timeout in the row's label as the entered value divided by ten. For example, 35
    ''' shows "3.5" and 9999 shows "999.9". An empty box clears its error and shows "120". An entry
    ''' that is out of range or fails conversion shows "?".
    ''' </summary>
    Private Sub tboTimeout1_TextChanged(sender As System.Object, e As System.EventArgs) Handles tboTimeout9.TextChanged, tboTimeout7.TextChanged, tboTimeout8.TextChanged, _
                tboTimeout6.TextChanged, tboTimeout5.TextChanged, tboTimeout4.TextChanged, tboTimeout3.TextChanged, tboTimeout2.TextChanged, tboTimeout10.TextChanged, tboTimeout1.TextChanged
        Dim lTextBox As DynTextBox = TryCast(sender, DynTextBox)
        If Not IsNothing(lTextBox) Then
            Dim lLabel As DynLabel = Nothing
            If m_TimeoutInfoDict.TryGetValue(lTextBox, lLabel) Then
                Dim lValue As String = "?"
                Try
                    If String.IsNullOrWhiteSpace(lTextBox.Text) Then
                        lValue = "120"
                        lTextBox.setError(String.Empty)
                    ElseIf CheckTimeingRange(lTextBox, 9999) Then
                        lValue = (CDbl(lTextBox.Text) / 10).ToString
                    End If
                Catch lEx As Exception
                    CheckTimeingRange(lTextBox, 9999)
                    lValue = "?"
                Finally
                    ' In Finally, so the label is updated on every path, including after an
                    ' exception.
                    lLabel.Text = String.Format(My.Resources.CUStringResource.IDS_IP_SETTINGS_CU_UNIT, lValue)
                End Try
            End If
        End If
    End Sub

    Private Sub tboDelay1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tboDelay1.KeyPress, tboDelay2.KeyPress, _
                tboDelay3.KeyPress, tboDelay4.KeyPress, tboDelay5.KeyPress, tboDelay6.KeyPress, tboDelay7.KeyPress, tboDelay8.KeyPress, tboDelay9.KeyPress, tboDelay10.KeyPress
        KeyPress_Validator(sender, e)
    End Sub

    ''' <summary>
    ''' Works like the timeout handler, but the range is 0 to 655 and an empty box shows "0.5". For
    ''' example, 655 shows "65.5" and 656 shows "?".
    ''' </summary>
    Private Sub tboDelay1_TextChanged(sender As System.Object, e As System.EventArgs) Handles tboDelay9.TextChanged, tboDelay8.TextChanged, tboDelay7.TextChanged, _
                tboDelay6.TextChanged, tboDelay5.TextChanged, tboDelay4.TextChanged, tboDelay3.TextChanged, tboDelay2.TextChanged, tboDelay10.TextChanged, tboDelay1.TextChanged
        Dim lTextBox As DynTextBox = TryCast(sender, DynTextBox)
        If Not IsNothing(lTextBox) Then
            Dim lLabel As DynLabel = Nothing
            If m_DelayInfoDict.TryGetValue(lTextBox, lLabel) Then
                Dim lValue As String = "?"
                Try
                    If String.IsNullOrWhiteSpace(lTextBox.Text) Then
                        lValue = "0.5"
                        lTextBox.setError(String.Empty)
                    ElseIf CheckTimeingRange(lTextBox, 655) Then
                        lValue = (CDbl(lTextBox.Text) / 10).ToString
                    End If
                Catch lEx As Exception
                    ' Repeats the 0 to 655 range check after a conversion failure, so the error on
                    ' the box matches the "?" in the label.
                    CheckTimeingRange(lTextBox, 655)
                    lValue = "?"
                Finally
                    lLabel.Text = String.Format(My.Resources.CUStringResource.IDS_IP_SETTINGS_CU_UNIT, lValue)
                End Try
            End If
        End If
    End Sub
End Class
