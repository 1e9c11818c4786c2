' Reads a profile from the device in two session steps and shows it in a grid child window.
' ExecuteCommand first opens a connection-only session, then asks for a date range. On OK it reads
' the profile for that range and closes the session; on cancel it closes the session without
' reading. The XML result reaches the child window through ReadValues, which moves the work onto
' the window's thread when needed. UpdatePostCommDlgValues then either hands the filled window
' over as NewChild or disposes it and reports no data, and appends the range text to
' CommandMessage.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession
Imports NORLANIA.General.Common
Imports System.Xml
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdReadProfile
    Inherits GuiCmdBase

#Region "Constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_frmActiveChild = New frmChild(CType(MAP110Client.Session, NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession), MAP110Client.objTranslation)
        With m_frmActiveChild
            ' Reading Handle forces the window handle to be created on the constructing thread.
            ' Without a handle, InvokeRequired reports False from other threads, and ReadValues
            ' would touch the form off its own thread.
            Dim hForced As IntPtr = .Handle
        End With
    End Sub

#End Region ' Constructor

#Region "Member Declarations"

    ''' <summary>
    ''' These hold the profile-format date bounds from the range picker; an empty string means that
    ''' bound is not sent.
    ''' </summary>
    Private m_sFromDate As String = ""
    Private m_sToDate As String = ""
    ''' <summary>
    ''' Created in the constructor. Ownership passes to NewChild only when rows were loaded; every
    ''' other exit path disposes it.
    ''' </summary>
    Private m_frmActiveChild As frmChild = Nothing

#End Region ' Member Declarations

#Region "Change Child"

    ' Signature of the invoked sub
    Private Delegate Sub InvokedSub(ByRef r As XmlTextReader)

    ' This sub is thread save
    Protected Overrides Sub ReadValues(ByRef rReader As XmlTextReader)

        ' When called off the form's thread, the call is marshalled to that thread, where the same
        ' method runs again and takes the Else branch.
        If m_frmActiveChild.InvokeRequired Then
            Dim d As New InvokedSub(AddressOf ReadValues)
            m_frmActiveChild.Invoke(d, rReader)
        Else
            m_frmActiveChild.LoadXML(rReader, DeviceInfos)
            m_frmActiveChild.DataGrid1.AccessibleName = CommandName
            ' do not auto size the columns here 
            ' this has to be done outside of the BisyncThread in the main thread to avoid a deadlock
        End If

    End Sub

#End Region ' Change Child

#Region "ExecuteCommand"

    Protected Overrides Sub ExecuteCommand()
        Dim params As New System.Collections.Specialized.NameValueCollection

        ' Profiles have to work with manual settings in Engineering (CAL406 / CAS2063)
        params.Add("ConnectDeviceOnly", "required")

        SetXmlCommand(CommandName, CmdDataSet.CmdTypes.Read, Nothing, params)
        ' This part only opens the session, which stays open so the range dialog can run before
        ' the actual read closes it.
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.Open)       ' CAL718 (CAS-13726)

        ' On failure the error text replaces the message, and the unused child window is disposed
        ' before leaving.
        If "" <> CommandErrorMessage Then
            CommandMessage = CommandAndTreeTextManager.GetCommandText _
            (CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            m_frmActiveChild.Dispose()
            Exit Sub
        End If

        Dim DateRange As New RangePickerHandler(Me)
        DateRange.ShowDialog(MAP110Client)

        If DateRange.DialogResult() = System.Windows.Forms.DialogResult.OK Then
            Call CloseChildren()

            m_sFromDate = DateRange.GetFromDateAsProfileDateStr()
            m_sToDate = DateRange.GetToDateAsProfileDateStr()

            ' The connect-only parameter must not go with the real read, so only the bounds the
            ' user set are sent.
            params.Clear()
            If m_sFromDate <> "" Then params.Add("from", m_sFromDate)
            If m_sToDate <> "" Then params.Add("to", m_sToDate)

            SetXmlCommand(CommandName, CmdDataSet.CmdTypes.Read, Nothing, params)
            ExecuteThreadedCommandPart(ExecutionManager.SessionActions.Close)
            MAP110Client.Update()
            Using nwc As New ActiveFormWaitCursor(Nothing)
                Call UpdatePostCommDlgValues()
            End Using
        Else
            ' The session opened above is closed here, because the read with the Close action
            ' never runs on this path.
            CloseSession()
            m_frmActiveChild.Dispose()
        End If

    End Sub

#End Region ' ExecuteCommand

#Region "UpdatePostCommDlgValues"

    Private Sub UpdatePostCommDlgValues()
        Dim sRange As String = ""

        ' Both bounds must be set to show a range; if either is empty, the text says all data.
        If Not String.IsNullOrEmpty(m_sFromDate) AndAlso Not String.IsNullOrEmpty(m_sToDate) Then
            sRange = String.Format("{0}: {1}    {2}: {3}", _
                MessageCenter.GetMessage("IDS_FROM"), m_sFromDate, MessageCenter.GetMessage("IDS_TO"), m_sToDate)
        Else
            sRange = MessageCenter.GetMessage("IDS_ALL")
        End If

        ' With no rows the window is disposed instead of shown, and a no-data line is added below
        ' the range.
        If m_frmActiveChild.DataGrid1.m_RowsCount > 0 Then
            Call m_frmActiveChild.SetFromToDate(m_sFromDate, m_sToDate)
            NewChild = m_frmActiveChild
        Else
            sRange &= vbCrLf & MessageCenter.GetMessage("IDS_NoData")
            m_frmActiveChild.Dispose()
        End If

        CommandMessage &= vbTab & sRange
    End Sub

#End Region ' UpdatePostCommDlgValues

End Class
