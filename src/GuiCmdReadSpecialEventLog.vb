' Reads the special event log as a file-transfer command with optional from/to dates and shows it
' in a child log form. ExecuteCommand sends the request, ReadValues fills the form from the
' returned XML on the form's UI thread, and UpdatePostCommDlgValues then either hands the form
' over as the new child or disposes it when no rows came back.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common.StringNumberConversionUtility
Imports NORLANIA.MAP.Client.GUILayer.Windows

Public Class GuiCmdReadSpecialEventLog
    Inherits GuiCmdBase
    Private m_sFromDate As String
    Private m_sToDate As String
    Private m_frmActiveChild As frmChildSpecialEventLog = Nothing

    Private Delegate Sub InvokedSub(ByRef r As System.Xml.XmlTextReader)

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, _
        ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_frmActiveChild = New frmChildSpecialEventLog(MAP110Client.Session, MAP110Client.objTranslation)
        ' Reading Handle creates the window handle now, so that InvokeRequired in ReadValues can
        ' tell a worker thread from the UI thread.
        Dim er As IntPtr = m_frmActiveChild.Handle
    End Sub

    Protected Overrides Sub ReadValues(ByRef rReader As System.Xml.XmlTextReader)
        ' When called off the UI thread, this method re-enters itself through Invoke with the
        ' reader wrapped in an object array, so the form is only touched on its own thread.
        If m_frmActiveChild.InvokeRequired Then
            Dim d As New InvokedSub(AddressOf ReadValues)
            m_frmActiveChild.Invoke(d, New Object() {rReader})
        Else
            m_frmActiveChild.SetDeviceInfo(DeviceInfos)
            m_frmActiveChild.LoadXML(rReader)
            m_frmActiveChild.DataGrid1.AccessibleName = CommandName
        End If
    End Sub

    Private Sub UpdatePostCommDlgValues()
        Dim sHistCmd As String = ""
        ' A range is shown only when both dates are non-empty. A date that is Nothing compares
        ' equal to an empty string here, so it also leads to the IDS_ALL text.
        If m_sFromDate <> "" And m_sToDate <> "" Then
            sHistCmd = MessageCenter.GetMessage("IDS_FROM") + ": " + m_sFromDate + " " + MessageCenter.GetMessage("IDS_TO") + ": " + m_sToDate
        Else
            sHistCmd = MessageCenter.GetMessage("IDS_ALL")
        End If

        ' If the grid is empty, the form is never shown: it is disposed, and the no-data message
        ' is added to the history text.
        If m_frmActiveChild.DataGrid1.m_RowsCount > 0 Then
            m_frmActiveChild.SetFromToDate(m_sFromDate, m_sToDate)
            NewChild = m_frmActiveChild
        Else
            sHistCmd = sHistCmd & vbCrLf & MessageCenter.GetMessage("IDS_NoData")
            m_frmActiveChild.Dispose()
        End If

        CommandMessage = CommandMessage & vbTab & sHistCmd
    End Sub

    Protected Overrides Sub ExecuteCommand()
        Dim args As Specialized.NameValueCollection = Nothing

        CloseChildren()

        args = New Specialized.NameValueCollection
        ' Only non-empty bounds become request arguments, so with neither set the request carries
        ' no date filter.
        If m_sFromDate <> String.Empty Then
            args.Add("from", m_sFromDate)
        End If
        If m_sToDate <> String.Empty Then
            args.Add("to", m_sToDate)
        End If
        SetXmlCommand(CommandName, CmdDataSet.CmdTypes.FileTransfer, Nothing, args)

        'execute command
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)

        ' This must follow the threaded part, because its choice depends on the grid row count
        ' filled by ReadValues.
        UpdatePostCommDlgValues()
    End Sub
End Class
