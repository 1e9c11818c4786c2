Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Common


''' <summary>
''' Read/write command for display sequences. The dialog binds directly to the
''' CmdDisplaySequencesDataSet.
''' </summary>
Public Class GuiCmdDisplaySequences
    Inherits GuiCmdBaseReadWriteClass

    Private m_CaptureObject As String
    Private m_TimeoutPeriod As Integer = Nothing

    Private m_Dlg As dlgDisplaySequences

    Public Sub New(ByRef aMainFrame As dMAP110, _
               ByVal aCommandName As String, _
               ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Name = Me.GetType.Name

        'Me.DialogType: When a menu item is clicked after requesting "Read Response"
        'then there will be no diaog. But a command line is created. In this case
        'declaring the command as a dialog does not work, because of the defined
        'protocol for the DialogType (notice that it is var an not method)
        ' use read/write instead 

    End Sub

    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property

    ''' <summary>
    ''' Replaces the placeholder "?ReadDisplaySequences" with the selected item's Value. After
    ''' the first replacement the placeholder is gone, so later calls change nothing. The
    ''' selected item must be a KeyValueItem; an empty selection throws.
    ''' </summary>
    Private Sub SetOutputString(ByRef aDlg As ComboBox)


        CommandMessage = CommandMessage.Replace("?ReadDisplaySequences", CType(aDlg.SelectedItem, KeyValueItem).Value)

    End Sub
    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As Form

        Tracer.Trace("CreateDlg", TracingDataSet.VerboseLevels.Full)

        ' ------------------
        ' Dlg created 
        If Not IsNothing(m_Dlg) Then
            m_Dlg.Dispose()
        End If

        m_Dlg = New dlgDisplaySequences(Me, Me.DlgTitle)
        Return m_Dlg
    End Function

    Protected Overrides Function SetDlgData(ByRef aDlg As Windows.Forms.Form, ByRef CmdDataSet As DataSet) As Boolean

        Dim Result As Boolean = False

        Try
            Tracer.Trace("SetDlgData")
            ' Falls back to the passed form when CreateDlg did not set m_Dlg. For another form
            ' type TryCast gives Nothing, the next line throws, and the method returns False.
            If IsNothing(m_Dlg) Then
                m_Dlg = TryCast(aDlg, dlgDisplaySequences)
            End If

            m_Dlg.CmdData = CType(Me.CmdData, CmdDisplaySequencesDataSet)

            ' The extra OBIS and Register columns are added once per data set. Adding an
            ' existing column name again would throw. The grid columns of each new dialog are
            ' bound to them.
            If Not m_Dlg.CmdData.Tables("DisplaySequencesInMeter").Columns.Contains("OBIS") Then
                m_Dlg.CmdData.Tables("DisplaySequencesInMeter").Columns.Add("OBIS", GetType(String))
                m_Dlg.CmdData.Tables("DisplaySequencesInMeter").Columns.Add("Register", GetType(String))
            End If
            m_Dlg.OBIS.DataPropertyName = "OBIS"
            m_Dlg.Register.DataPropertyName = "Register"

            ' Both binding sources share the same data set, so edits through either one show
            ' in the other.
            m_Dlg.CmdDataBindingSource1.DataSource = m_Dlg.CmdData
            m_Dlg.CmdDataBindingSource.DataSource = m_Dlg.CmdData
            m_Dlg.SetDlgData(Me.CmdHeader)

            If Not IsNothing(m_Dlg) Then

                If Not IsNothing(m_TimeoutPeriod) Then
                    Result = True
                End If

            End If

        Catch ex As Exception
            Result = False
        End Try

        Return Result

    End Function

    Protected Overrides Function GetDlgData(ByRef aDlg As Windows.Forms.Form, ByRef CmdDataSet As DataSet) As Boolean

        Dim Result As Boolean = False

        Try
            Tracer.Trace("GetDlgData")

            ' Succeeds whenever a dialog is available. Without one, the failure is traced and
            ' asserted.
            If IsNothing(m_Dlg) Then
                m_Dlg = TryCast(aDlg, dlgDisplaySequences)
            End If

            If Not IsNothing(m_Dlg) Then
                ' Get the values from the dialog
                ' and set the irregular attributes
                Result = True

            Else
                Tracer.Trace("GetDlgData failed")
                System.Diagnostics.Trace.Assert(False)
            End If

        Catch ex As Exception
            Result = False
        End Try

        Return Result

    End Function

End Class
