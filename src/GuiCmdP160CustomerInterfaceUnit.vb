' Builds a text report from the result of a key-value command. When SetDlgData runs with key-value
' data, SetOutputString appends four label and value rows to CommandMessage: logical device name,
' short address, pairing status and alive status. No dialog is created or read, so the message
' text is the whole output. Two helpers turn stored Boolean strings into resource texts, and
' GetMinTextWidth sets the width of the label column.
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdP160CustomerInterfaceUnit

    Inherits GuiCmdKeyValueReadWriteBase

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="aMainFrame">The reference to the MainFrame</param>
    ''' <param name="aCommandName">The name of the command to be created</param>
    ''' <remarks></remarks>
    Public Sub New( _
            ByRef aMainFrame As dMAP110, _
            ByVal aCommandName As String, _
            ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    ''' <summary>
    ''' Implements Window for displaying resuts
    ''' </summary>
    ''' <param name="aCmdDataSet">Command data set of the command to show</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As System.Windows.Forms.Form
        ' Returning Nothing means this command builds no Windows Forms dialog of its own; its
        ' result is shown through CommandMessage, which SetDlgData fills.
        Return Nothing
    End Function

    ''' <summary>
    ''' No implementation is needed
    ''' </summary>
    ''' <param name="aDlg"></param>
    ''' <param name="CmdDataSet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        ' Returns True without doing anything, because there is no dialog to read input from.
        Return True
    End Function

    ''' <summary>
    ''' Sets output values of this command to Window
    ''' </summary>
    ''' <param name="aDlg"></param>
    ''' <param name="CmdDataSet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Try
            Trace("SetDlgData")
            ' TryCast gives Nothing for data of any other type, so CommandMessage is left
            ' untouched and the method still returns True; an exception while building the message
            ' makes it return False instead.
            m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)
            If Not (IsNothing(m_CmdValueKeyValue)) Then
                SetOutputString()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the length of the longest argument that is not Nothing or empty, or 0 when there is
    ''' no such argument or none are passed. Example: lengths 12, 13, 14 and 12 give 14.
    ''' </summary>
    Protected Function GetMinTextWidth(ByVal ParamArray args As String()) As Integer
        Dim WidthMax As Integer = 0
        For i As Integer = 0 To (args.Length - 1)
            Dim MyText As String = args(i)
            If Not (String.IsNullOrEmpty(MyText)) _
            AndAlso (WidthMax < MyText.Length) Then
                WidthMax = MyText.Length
            End If
        Next
        Return WidthMax
    End Function

    Private Sub SetOutputString()
        Dim Msg As New System.Text.StringBuilder
        ' The width comes from the bare label lengths, but each padded string below is the label
        ' plus a colon, and PadRight never truncates. Example: with width 14, a 12-character label
        ' plus colon (13) is padded to 14, while the 14-character label plus colon stays at 15.
        Dim width As Integer = GetMinTextWidth( _
            My.Resources.IDS_LOGICAL_DEVICE_NAME, _
            My.Resources.IDS_SHORT_ADDRESS, _
            My.Resources.IDS_PAIRING_STATUS, _
            My.Resources.IDS_ALIVE_STATUS)

        ' The rows go after the existing message and a tab, so the earlier text is kept and the
        ' first label continues its line.
        Msg.Append(CommandMessage)
        Msg.Append(ControlChars.Tab)
        Msg.Append(String.Format("{0}:", My.Resources.IDS_LOGICAL_DEVICE_NAME).PadRight(width))
        Msg.Append(ControlChars.Tab)
        ' Values are written exactly as GetValue returns them, with no formatting; each AppendLine
        ' ends a row so the next label starts a new line.
        Msg.AppendLine(m_CmdValueKeyValue.GetValue("LogicalDeviceName"))

        Msg.Append(String.Format("{0}:", My.Resources.IDS_SHORT_ADDRESS).PadRight(width))
        Msg.Append(ControlChars.Tab)
        Msg.AppendLine(m_CmdValueKeyValue.GetValue("DeviceAddress"))

        Msg.Append(String.Format("{0}:", My.Resources.IDS_PAIRING_STATUS).PadRight(width))
        Msg.Append(ControlChars.Tab)
        Msg.AppendLine(GetPairingStatus())

        Msg.Append(String.Format("{0}:", My.Resources.IDS_ALIVE_STATUS).PadRight(width))
        Msg.Append(ControlChars.Tab)
        Msg.AppendLine(GetAliveStatus())

        ' Replacing CommandMessage with the built text is the only effect of this method.
        CommandMessage = Msg.ToString
    End Sub

    ''' <summary>
    ''' Boolean.TryParse accepts only True or False, ignoring case and surrounding white space.
    ''' Values such as 1, or a missing value, fail to parse and give an empty string, so the row
    ''' shows its label with no status.
    ''' </summary>
    Private Function GetPairingStatus() As String
        Dim res As String = String.Empty
        Dim val As Boolean = False

        If (Boolean.TryParse(m_CmdValueKeyValue.GetValue("PairedStatus"), val)) Then
            If val Then
                res = My.Resources.IDS_PAIRED
            Else
                res = My.Resources.IDS_NOT_PAIRED
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Works like GetPairingStatus on the KeepAliveStatus key and picks between the alive and
    ''' not-alive texts.
    ''' </summary>
    Private Function GetAliveStatus() As String
        Dim res As String = String.Empty
        Dim val As Boolean = False
        If (Boolean.TryParse(m_CmdValueKeyValue.GetValue("KeepAliveStatus"), val)) Then
            If val Then
                res = My.Resources.IDS_ALIVE
            Else
                res = My.Resources.IDS_NOT_ALIVE
            End If
        End If
        Return res
    End Function

End Class
