' Formats the result of a key-value read of eight M-Bus load profile flags as command output,
' without showing a form. After the base class fills the values in SetDlgData, SetOutString writes
' one aligned line per profile key that has a value. Each line shows a readable label and Enabled
' or Disabled.
Imports NORLANIA.dMAP110.Common
Public Class GuiCmdReadMBusFunctionControl
  Inherits GuiCmdKeyValueReadWriteBase

#Region "Constructor"
  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.new(aMainFrame, aCommandName, aCommandType)
    Tracer.Name = Me.GetType.Name
  End Sub
#End Region
  ''' <summary>
  ''' No form is built, and GetDlgData reports success without reading anything, so the command
  ''' takes no dialog input.
  ''' </summary>
  Protected Overrides Function CreateDlg(ByRef aCmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form
    Return Nothing
  End Function

  Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
    Return True
  End Function

  Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
    ' The base call runs first so the values are in place before SetOutString reads them. Its
    ' status is returned unchanged.
    Dim lStatus As Boolean = MyBase.SetDlgData(aDlg, CmdDataSet)
    SetOutString()
    Return lStatus
  End Function

  Private Function GetLine(aHeader As String, aHeaderWidth As Integer, aValue As String) As String
    Return String.Format("{0} {1}{2}", aHeader.PadRight(aHeaderWidth), vbTab, aValue)
  End Function

  ''' <summary>
  ''' Returns the length of the longest label whose key is in KeyValueList, or -1 when none is.
  ''' Every label here has 20 characters, so the width is 20 as soon as one key is listed.
  ''' </summary>
  Private Function GetHeaderWidth(aHeaders As Dictionary(Of String, String)) As Integer
    Dim lWidth As Integer = -1
    For Each lKey As String In aHeaders.Keys
      If KeyValueList.Contains(lKey) Then
        If aHeaders(lKey).Length > lWidth Then
          lWidth = aHeaders(lKey).Length
        End If
      End If
    Next
    Return lWidth
  End Function

  Private Sub SetOutString()
    Dim lInfos As New Dictionary(Of String, String)
    lInfos.Add("LPCAP_M1", "M-Bus Load Profile 1")
    lInfos.Add("LPCAP_M2", "M-Bus Load Profile 2")
    lInfos.Add("LPCAP_M3", "M-Bus Load Profile 3")
    lInfos.Add("LPCAP_M4", "M-Bus Load Profile 4")
    lInfos.Add("LPCAP_M5", "M-Bus Load Profile 5")
    lInfos.Add("LPCAP_M6", "M-Bus Load Profile 6")
    lInfos.Add("LPCAP_M7", "M-Bus Load Profile 7")
    lInfos.Add("LPCAP_M8", "M-Bus Load Profile 8")

    Dim lHeaderWidth As Integer = GetHeaderWidth(lInfos)
    Dim lOutString As New System.Text.StringBuilder
    ' Profile lines follow the existing message after a tab, so the first profile shares the
    ' message's line.
    lOutString.Append(CommandMessage)
    lOutString.Append(vbTab)

    ' Keys are checked in order M1 to M8, and a key without a value gives no line. For example,
    ' with only M2 holding True, the text is the message, a tab, "M-Bus Load Profile 2", a space,
    ' a tab and Enabled.
    If Me.ContainsValue("LPCAP_M1") Then
      lOutString.AppendLine(GetLine(lInfos("LPCAP_M1"), lHeaderWidth, GetActivationStatus("LPCAP_M1")))
    End If
    If Me.ContainsValue("LPCAP_M2") Then
      lOutString.AppendLine(GetLine(lInfos("LPCAP_M2"), lHeaderWidth, GetActivationStatus("LPCAP_M2")))
    End If
    If Me.ContainsValue("LPCAP_M3") Then
      lOutString.AppendLine(GetLine(lInfos("LPCAP_M3"), lHeaderWidth, GetActivationStatus("LPCAP_M3")))
    End If
    If Me.ContainsValue("LPCAP_M4") Then
      lOutString.AppendLine(GetLine(lInfos("LPCAP_M4"), lHeaderWidth, GetActivationStatus("LPCAP_M4")))
    End If
    If Me.ContainsValue("LPCAP_M5") Then
      lOutString.AppendLine(GetLine(lInfos("LPCAP_M5"), lHeaderWidth, GetActivationStatus("LPCAP_M5")))
    End If
    If Me.ContainsValue("LPCAP_M6") Then
      lOutString.AppendLine(GetLine(lInfos("LPCAP_M6"), lHeaderWidth, GetActivationStatus("LPCAP_M6")))
    End If
    If Me.ContainsValue("LPCAP_M7") Then
      lOutString.AppendLine(GetLine(lInfos("LPCAP_M7"), lHeaderWidth, GetActivationStatus("LPCAP_M7")))
    End If
    If Me.ContainsValue("LPCAP_M8") Then
      lOutString.AppendLine(GetLine(lInfos("LPCAP_M8"), lHeaderWidth, GetActivationStatus("LPCAP_M8")))
    End If
    CommandMessage = lOutString.ToString
  End Sub

  Public Function GetActivationStatus(Input As String) As String
    ' Only the string True gives Enabled; any other value gives Disabled.
    Dim strOut As String = "Disabled"
    Select Case GetValue(Input)
      Case "True"
        strOut = "Enabled"
    End Select
    Return strOut
  End Function

End Class
