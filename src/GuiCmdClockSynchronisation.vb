' Binds three clock-synchronisation settings (limit, window and lockout) between a typed command
' header and its dialog. CreateCmdHeader supplies the header type that the private CmdHeader
' property casts back to. CreateDlg builds the dialog. SetDlgData copies the header values into
' the dialog, converting them to Integer or Boolean. GetDlgData writes the dialog values back into
' the header as strings.
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdClockSynchronisation
    Inherits GuiCmdBaseReadWriteClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, _
               ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Name = Me.GetType.Name

    End Sub

    ''' <summary>
    ''' The cast expects the base header to be the type that CreateCmdHeader returns. Any other type
    ''' makes CType throw InvalidCastException, so the two must be changed together.
    ''' </summary>
    Private ReadOnly Property CmdHeader() As NORLANIA.dMAP110.Common.CmdHeaderClockSynchronisationDataSet
        Get
            Return CType(MyBase.CmdHeader, NORLANIA.dMAP110.Common.CmdHeaderClockSynchronisationDataSet)
        End Get
    End Property

    Protected Overrides Function CreateCmdHeader() As NORLANIA.dMAP110.Common.CmdDataSet

        Return New CmdHeaderClockSynchronisationDataSet

    End Function

    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As Form


        Return New dlgClockSynchronisation(Me, Me.DlgTitle)

    End Function


    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef aCmdDataSet As System.Data.DataSet) As Boolean
        Dim Dlg As dlgClockSynchronisation
        Tracer.Trace("SetDlgData")

        Dlg = CType(aDlg, dlgClockSynchronisation)

        ' Each field has its own Try, so a value that fails to convert (for example an empty or
        ' non-numeric string) only sets that field's error text. The other fields are still
        ' filled, and the method returns True either way.
        Try
            Dlg.SynchronisationLimit = CType(CmdHeader.SynchronisationLimit.Value, Integer)
        Catch ex As Exception
            Dlg.SynchronisationLimitError = ex.Message
        End Try

        Try
            Dlg.SynchronisationWindow = CType(CmdHeader.SynchronisationWindow.Value, Integer)
        Catch ex As Exception
            Dlg.SynchronisationWindowError = ex.Message
        End Try

        Try
            Dlg.SynchronisationLockout = CBool(CmdHeader.SynchronisationLockout.Value)
        Catch ex As Exception
            Dlg.SynchronisationLockoutError = ex.Message
        End Try

        Return True

    End Function

    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef aCmdDataSet As System.Data.DataSet) As Boolean
        Dim Dlg As dlgClockSynchronisation
        Dlg = CType(aDlg, dlgClockSynchronisation)

        ' Values are stored back as strings, so a lockout of True is written as "True" and a limit
        ' of 5 as "5".
        CmdHeader.SynchronisationLimit.Value = CType(Dlg.SynchronisationLimit, String)
        CmdHeader.SynchronisationWindow.Value = CType(Dlg.SynchronisationWindow, String)
        CmdHeader.SynchronisationLockout.Value = CType(Dlg.SynchronisationLockout, String)

        Return True

    End Function

End Class
