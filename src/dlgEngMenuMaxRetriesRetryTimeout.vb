' Shows and edits two retry settings held by a command object: a maximum retry count that must fit
' in a byte and a retry timeout that must fit in an unsigned 16-bit value. The constructor binds
' the command and sets the title. SetDlgData copies both values into masked text boxes and sets
' whether they can be edited. GetDlgData locks the boxes and writes their text back into the
' command. A shared Validating handler checks each box against its own upper bound before the text
' is converted.
Imports System.ComponentModel
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle

Public Class dlgEngMenuMaxRetriesRetryTimeout

#Region "Declarations"

  Private m_CmdEngMenuMaxRetriesRetryTimeout As GuiCmdEngMenuMaxRetriesRetryTimeout = Nothing

#End Region 'Declarations

#Region "Constructor"
  Public Sub New(ByRef rGuiCmd As GuiCmdBase, Optional aTitle As String = "")

    ' This method is required by the Windows Form Designer.
    InitializeComponent()

    ' CType throws if rGuiCmd is another GuiCmdBase subtype; a Nothing argument leaves the field
    ' Nothing, which both data methods check before doing anything.
    m_CmdEngMenuMaxRetriesRetryTimeout = CType(rGuiCmd, GuiCmdEngMenuMaxRetriesRetryTimeout)
    UpdateTitle(Me, aTitle)
  End Sub 'New
#End Region

#Region "Overrides"

#End Region 'Overrides

#Region "Methods"

  Public Sub SetDlgData()

    If Not IsNothing(m_CmdEngMenuMaxRetriesRetryTimeout) Then
      ' The boxes are editable only for a write command whose result is still None; read commands,
      ' or commands already answered, are shown read-only.
      If m_CmdEngMenuMaxRetriesRetryTimeout.CommandType = GuiCmdBase.CommandTypes.WriteCmd And m_CmdEngMenuMaxRetriesRetryTimeout.DlgResult = DialogResult.None Then
        SetClearReadOnly(False)
      Else
        SetClearReadOnly(True)
      End If

      '' Set data in controls in dialog.
      mtbMaximumRetries.Text = m_CmdEngMenuMaxRetriesRetryTimeout.MaximumRetries.ToString
      mtbRetryTimeout.Text = m_CmdEngMenuMaxRetriesRetryTimeout.RetryTimeout.ToString
    End If
  End Sub 'SetDlgData

  Public Sub GetDlgData()

    If Not IsNothing(m_CmdEngMenuMaxRetriesRetryTimeout) Then
      SetClearReadOnly(True)
      '' Get data from form to send to client.
      m_CmdEngMenuMaxRetriesRetryTimeout.MaximumRetries = CByte(mtbMaximumRetries.Text)
      m_CmdEngMenuMaxRetriesRetryTimeout.RetryTimeout = CUShort(mtbRetryTimeout.Text)
    End If
  End Sub 'GetDlgData

  Private Sub SetClearReadOnly(flag As Boolean)
    mtbMaximumRetries.ReadOnly = flag
    mtbRetryTimeout.ReadOnly = flag
  End Sub

#End Region 'Methods

#Region "Event Routines"

  Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
    DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub 'cmdCancel_Click

  ' Call to perform Ok button press functionality.

  Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
    DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub 'cmdOk_Click

  Private Sub mtb_Validating(sender As Object, e As CancelEventArgs) Handles _
    mtbMaximumRetries.Validating, _
    mtbRetryTimeout.Validating

    Dim mtb As MaskedTextBox = CType(sender, MaskedTextBox)
    Dim nMin As Integer
    Dim nMax As Integer

    '' Determine min and max values.
    nMin = 0
    If mtb Is mtbMaximumRetries Then
      ' The limit follows the box: typing 256 in mtbMaximumRetries fails against 255, while
      ' mtbRetryTimeout accepts values up to 65535.
      nMax = Byte.MaxValue
    Else
      nMax = UInt16.MaxValue
    End If

    '' Validate value range.
    If Not Int32.TryParse(mtb.Text, nMin) Then
      erpEngMenuMaxRetriesRtryTimeout.SetError(mtb, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
      ' Cancelling the Validating event keeps focus in the box until the error is corrected.
      e.Cancel = True
    ElseIf nMin > nMax Then
      erpEngMenuMaxRetriesRtryTimeout.SetError(mtb, MessageCenter.GetMessage("IDS_RULE_MaxValue") & " " & nMax)
      e.Cancel = True
    Else
      erpEngMenuMaxRetriesRtryTimeout.SetError(mtb, Nothing)
    End If
  End Sub '_Validating

#End Region 'Event Routines
End Class
