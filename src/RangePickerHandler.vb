' Picks, shows and queries a range-picker dialog for one GUI command. ShowDialog reads the
' command's settings, disposes any earlier dialog and builds a new one. It passes the device
' calendar when one is available, then shows the dialog modally. The getter methods read from that
' dialog and format its dates. They need ShowDialog to have run first, because m_Dlg is Nothing
' until then.
Imports NORLANIA.dMAP110.Common

Public Class RangePickerHandler

    Private m_GuiCmd As GuiCmdBase
    Private m_Dlg As IRangePickerDialog = Nothing
    ''' <summary>
    ''' Holds the device calendar captured in ShowDialog. While it is Nothing, the formatting
    ''' methods use the dialog's own calendar.
    ''' </summary>
    Private m_Cal As System.Globalization.Calendar = Nothing

    Public Sub New(ByVal aGuiCmd As GuiCmdBase)
        m_GuiCmd = aGuiCmd
    End Sub

    Public Function ShowDialog(ByVal aOwner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
        ' With no settings, RangePicker and DefaultOption fall back to "1", which selects
        ' dlgRangePicker1 with option 1. HasBlockSize falls back to an empty string, which means
        ' no block size.
        Dim RangePicker As String = m_GuiCmd.CommandManager.GetElementString(m_GuiCmd.CommandName, "RangePicker", "1")
        Dim DefaultOption As String = m_GuiCmd.CommandManager.GetElementString(m_GuiCmd.CommandName, "DefaultOption", "1")
        Dim HasBlockSize As String = m_GuiCmd.CommandManager.GetElementString(m_GuiCmd.CommandName, "HasBlockSize", "")

        ' The previous dialog is disposed before a new one is built, so calling ShowDialog again
        ' never shows a stale dialog.
        Dim OldDlg As IDisposable = TryCast(m_Dlg, IDisposable)
        If Not OldDlg Is Nothing Then
            OldDlg.Dispose()
        End If
        m_Dlg = Nothing

        ' Only the exact value "1" chooses dlgRangePicker1. Any other value, such as "2" or "x",
        ' chooses dlgRangePicker2.
        If RangePicker = "1" Then
            If HasBlockSize = "1" Then
                m_Dlg = New dlgRangePicker1(Me.m_GuiCmd.MAP110Client, True)
            Else
                m_Dlg = New dlgRangePicker1(Me.m_GuiCmd.MAP110Client)
            End If
            If Not m_GuiCmd.DeviceInfos Is Nothing Then
                m_Cal = m_GuiCmd.DeviceInfos.Calendar
                m_Dlg.Calendar = m_GuiCmd.DeviceInfos.Calendar
            End If
        Else
            m_Dlg = New dlgRangePicker2
            If Not m_GuiCmd.DeviceInfos Is Nothing Then
                m_Cal = m_GuiCmd.DeviceInfos.Calendar
                m_Dlg.Calendar = m_GuiCmd.DeviceInfos.Calendar
            End If
        End If

        m_Dlg.SetDefaultRadioButton(DefaultOption)
        m_Dlg.Text = m_GuiCmd.GetTitle(True)
        m_Dlg.ShowDialog(aOwner)
        ' The result is read back from the dialog after it closes, rather than using the return
        ' value of ShowDialog.
        Return m_Dlg.DialogResult
    End Function

    Public Function DialogResult() As System.Windows.Forms.DialogResult
        Return m_Dlg.DialogResult
    End Function

    Public Function GetFromDateAsProfileDateStr() As String
        Dim strFromDate As String
        Dim aZeit, aDate As DateTime
        strFromDate = ""
        ' An unused from-end gives an empty string instead of a formatted date.
        If m_Dlg.UseFrom Then
            ' Both branches pass the date part first and the time part second. The branches differ
            ' only in whether the dialog's calendar or the captured device calendar is used.
            If m_Cal Is Nothing Then
                aDate = m_Dlg.GetFromDateAsDate
                aZeit = m_Dlg.GetFromTimeAsDate
                strFromDate = MapDateTime.s_GetFormatedProfileDateTime(aDate, aZeit, m_Dlg.Calendar)
            Else
                aZeit = m_Dlg.GetFromDateAsDate
                aDate = m_Dlg.GetFromTimeAsDate
                strFromDate = MapDateTime.s_GetFormatedProfileDateTime(aZeit, aDate, m_Cal)
            End If

        End If
        Return strFromDate
    End Function

    Public Function GetToDateAsProfileDateStr() As String
        Dim strToDate As String
        Dim aZeit, aDate As DateTime
        strToDate = ""
        If m_Dlg.UseTo Then
            If m_Cal Is Nothing Then
                aDate = m_Dlg.GetToDateAsDate
                aZeit = m_Dlg.GetToTimeAsDate
                strToDate = MapDateTime.s_GetFormatedProfileDateTime(aDate, aZeit, m_Dlg.Calendar)
            Else
                aZeit = m_Dlg.GetToDateAsDate
                aDate = m_Dlg.GetToTimeAsDate
                strToDate = MapDateTime.s_GetFormatedProfileDateTime(aZeit, aDate, m_Cal)
            End If
        End If

        Return strToDate
    End Function

    Public Function GetFromDateAsIECTimeDate() As String
        Dim strFromDate As String
        If m_Dlg.UseFrom Then
            If m_Cal Is Nothing Then
                ' The first two characters of the dialog's from-date string are dropped before it
                ' is converted to an IEC date-time.
                strFromDate = CStr(MapDateTime.s_GetIecDateTime(m_Dlg.GetFromDate.Substring(2, m_Dlg.GetFromDate.Length - 2), m_Dlg.Calendar))
            Else
                strFromDate = CStr(MapDateTime.s_GetIecDateTime(m_Dlg.GetFromDate.Substring(2, m_Dlg.GetFromDate.Length - 2), m_Cal))
            End If
        Else
            strFromDate = ""
        End If
        Return strFromDate
    End Function


    Public Function GetBlockSize() As String
        Return m_Dlg.GetBlockSize()
    End Function

    Public Function WithBlockSize() As Boolean
        Return m_Dlg.WithBlockSize()
    End Function
End Class
