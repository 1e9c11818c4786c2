' Drives the profile configuration dialog. CreateDlg disposes any earlier dialog and creates a
' fresh one. SetDlgData hands the command data to the dialog and adds OBIS and Register text
' columns to the ProfileConfigInMeter table the first time. It then binds both binding sources and
' passes the header on. GetDlgData only checks that a dialog exists, since the dialog writes its
' data into the command itself.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common

Public Class GuiCmdProfileConfig
    Inherits GuiCmdBaseReadWriteClass
    Private Const csCAPTURE_OBJECT As String = "CaptureObject"
    Private Const csCAPTURE_PERIOD As String = "CapturePeriod"

    Private m_CaptureObject As String
    Private m_CapturePeriod As Integer = 0
    Private m_Dlg As dlgProfileConfig

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        Me.Tracer.Name = Me.GetType.Name
    End Sub

    Private ReadOnly Property DDName As String
        Get
            Return "DD"
        End Get
    End Property

    ''' <summary>
    ''' Replaces the "?ReadProfileConfig" placeholder in CommandMessage with the selected item's
    ''' Value. If nothing is selected, the cast gives Nothing and reading Value throws.
    ''' </summary>
    Private Sub SetOutputString(ByRef aDlg As ComboBox)
        Me.CommandMessage = (Me.CommandMessage.Replace("?ReadProfileConfig", CType(aDlg.SelectedItem, KeyValueItem).Value))
    End Sub

    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form
        Me.Tracer.Trace("CreateDlg", TracingDataSet.VerboseLevels.High)
        If Not IsNothing(m_Dlg) Then
            Me.m_Dlg.Dispose()
        End If
        m_Dlg = New dlgProfileConfig(Me, Me.DlgTitle)
        Return m_Dlg
    End Function

    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim lRet As Boolean = False

        Try
            Me.Tracer.Trace("SetDlgData")

            ' When CreateDlg did not run, the passed form is adopted. A form of another type
            ' leaves m_Dlg Nothing, so the next line throws and the method returns False.
            If IsNothing(m_Dlg) Then
                Me.m_Dlg = TryCast(aDlg, dlgProfileConfig)
            End If

            m_Dlg.CmdData = Me.CmdData
            ' Checking for OBIS keeps a repeated call from adding the two columns twice, since
            ' adding a duplicate name would throw.
            If Not Me.m_Dlg.CmdData.Tables("ProfileConfigInMeter").Columns.Contains("OBIS") Then
                'Add OBIS
                Me.m_Dlg.CmdData.Tables("ProfileConfigInMeter").Columns.Add("OBIS", GetType(System.String))
                'Add Register
                Me.m_Dlg.CmdData.Tables("ProfileConfigInMeter").Columns.Add("Register", GetType(System.String))

                'Set OBIS and Register
                m_Dlg.OBIS.DataPropertyName = "OBIS"
                ' Binds the dialog's OBIS and Register grid columns to the columns just added.
                m_Dlg.Register.DataPropertyName = "Register"

            End If

            ' Both binding sources point at the same dataset, so edits through either are seen by
            ' both.
            Me.m_Dlg.CmdDataBindingSource1.DataSource = Me.m_Dlg.CmdData
            Me.m_Dlg.CmdDataBindingSource.DataSource = Me.m_Dlg.CmdData

            Me.m_Dlg.SetDlgData(Me.CmdHeader)

            If Not IsNothing(Me.m_Dlg) Then
                ' m_CapturePeriod is an Integer and is never Nothing, so lRet becomes True
                ' whenever the steps above succeeded.
                If Not IsNothing(Me.m_CapturePeriod) Then

                    lRet = True
                End If
            End If
        Catch ex As System.Exception
            ' Any failure above, such as a missing ProfileConfigInMeter table, yields False.
            lRet = False
        End Try


        Return lRet

    End Function

    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim lRet As Boolean = False

        Try
            Me.Tracer.Trace("GetDlgData")

            If IsNothing(m_Dlg) Then
                Me.m_Dlg = TryCast(aDlg, dlgProfileConfig)
            End If

            If Not IsNothing(Me.m_Dlg) Then
                'DO nothing as all Data will be put into command inside of dialog
                lRet = True
            Else
                Me.Tracer.Trace("GetDlgData failed")
                ' Trace.Assert(False) reports an assertion failure, and lRet stays False.
                Trace.Assert(False)
            End If
        Catch ex As System.Exception
            lRet = False
        End Try

        Return lRet
    End Function

End Class
