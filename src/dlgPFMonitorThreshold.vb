' A modal dialog collects a threshold that must lie between 0 and 1. Keystrokes in the threshold
' box are limited to digits, backspace and a single dot. Each text change reparses the value and
' enables OK only when it is in range. OK and Cancel set the dialog result, which closes the form
' when it is shown modally. Private helpers read and write key/value dataset entries by key and
' report lookup failures through the tracer of the command passed to the constructor.
Option Strict On

Imports NORLANIA.dMAP110.Common

Public Class dlgPFMonitorThreshold
    Inherits Form

    Private m_GuiCmd As GuiCmdBase
#Region " Initialization "

    Private sTitle As String = "<need <Title> in Translation>"

    Public Sub New()
        InitializeComponent()

        ' Throws unless no entry assembly is recorded or the configuration allows default
        ' construction; m_GuiCmd stays unset on this path.
        If (Not IsNothing(General.Common.AppDataPath.EntryAssembly) AndAlso Not General.Common.ApplicationConfiguration.AllowDefaultConstruction) Then
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    Sub New(ByRef rGuiCmd As GuiCmdBase, Optional ByVal aTitle As String = "")

        ' Kept so the value helpers can write errors to its tracer.
        m_GuiCmd = rGuiCmd
        InitializeComponent()

        ' An empty or omitted title leaves the title set by InitializeComponent.
        If Not String.IsNullOrEmpty(aTitle) Then
            Me.Text = aTitle
        End If
    End Sub
#End Region

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.DialogResult = DialogResult.OK
    End Sub

#Region "Get and Set Data Functions"

    Public Sub GetData(ByRef aCmdKeyValueDataSet As CmdKeyValueDataSet)

    End Sub

    Public Sub SetData(ByVal aCmdKeyValueDataSet As CmdKeyValueDataSet)

    End Sub


    Private Function GetValue(ByVal aCmdValueKeyValue As CmdKeyValueDataSet, ByVal aKey As String) As String
        ' An empty string is returned when the dataset is Nothing, the key has no row, or the
        ' lookup throws; each case is traced rather than raised.
        Dim myString As String = String.Empty
        If IsNothing(aCmdValueKeyValue) = False Then
            Try
                Dim myRow As CmdKeyValueDataSet.KeyValueListRow = _
                 aCmdValueKeyValue.KeyValueList.FindByKey(aKey)
                If (IsNothing(myRow) = False) Then
                    myString = myRow.Value
                Else
                    m_GuiCmd.Tracer.Trace("ERROR: " & aKey & "  not found in KeyValueList")
                End If
            Catch ex As Exception
                m_GuiCmd.Tracer.Trace("ERROR: getValue: " & aKey & "    " & ex.Message)
            End Try
        Else
            m_GuiCmd.Tracer.Trace("ERROR: m_CmdValueKeyValue does not exist")
        End If
        Return myString
    End Function

    Private Function SetValue(ByRef aCmdValueKeyValue As CmdKeyValueDataSet, ByVal aKey As String, ByVal aValue As String) As Boolean
        ' True only when a row with the key exists and its value was assigned.
        Dim bOK As Boolean = False
        If IsNothing(aCmdValueKeyValue) = False Then
            Try
                Dim myRow As CmdKeyValueDataSet.KeyValueListRow = _
                 aCmdValueKeyValue.KeyValueList.FindByKey(aKey)
                If (IsNothing(myRow) = False) Then
                    myRow.Value = aValue
                    bOK = True
                Else
                    m_GuiCmd.Tracer.Trace("ERROR: " & aKey & "  not found in KeyValueList")
                End If
            Catch ex As Exception
                m_GuiCmd.Tracer.Trace("ERROR: setValue: " & aKey & "    " & aValue & "    " & ex.Message)
            End Try
        Else
            m_GuiCmd.Tracer.Trace("ERROR: m_CmdValueKeyValue does not exist")
        End If
        Return bOK
    End Function

#End Region

    Private Sub tbThreshold_KeyPress(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbThreshold.KeyPress
        Dim tb As TextBox = CType(sender, TextBox)
        'Allow just one decimal separator
        If e.KeyChar = vbBack Then
            Return
        ElseIf e.KeyChar = "." Then
            ' A dot is rejected if the text already holds one, so after "0.5" a second dot is
            ' ignored.
            e.Handled = tb.Text.IndexOf(".") > -1
            Return
        End If

        ' Any other non-digit, including a minus sign, is swallowed.
        If e.KeyChar < "0" Or e.KeyChar > "9" Then
            e.Handled = True
        End If
    End Sub

    Private Sub tbThreshold_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbThreshold.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)
        Try
            Dim atmp As Double

            ' The dot is swapped for the culture's decimal separator, so "0.25" parses as 0.25
            ' under a comma culture; empty text throws and lands in the Catch.
            atmp = Double.Parse(tb.Text.Replace(".", My.Application.Culture.NumberFormat.NumberDecimalSeparator))
            ' Both bounds are inclusive: 0 and 1 pass, while 1.5 shows the error and disables OK.
            If 0.0 <= atmp AndAlso 1.0 >= atmp Then
                PFMonitorErrorProvider.SetError(tb, "")
                cmdOk.Enabled = True
            Else
                PFMonitorErrorProvider.SetError(tb, My.Resources.MAPMessages.IDS_ERR_VALUE_OUT_OF_RANGE)
                cmdOk.Enabled = False
            End If
        Catch ex As Exception
            PFMonitorErrorProvider.SetError(tb, My.Resources.MAPMessages.IDS_ERR_VALUE_OUT_OF_RANGE)
            cmdOk.Enabled = False
        End Try
    End Sub

End Class
