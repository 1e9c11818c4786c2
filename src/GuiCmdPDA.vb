' Runs the primary data adaption command through a dlgPrimaryDataAdaption form. CreateDlg and
' CreateChildDialog each create a new dialog and keep it in m_Dialog. SetDlgData then loads the
' typed command header into it, while GetDlgData does no work. CmdHeader and CmdData shadow the
' base properties with typed casts. CreateCmdHeader supplies the CmdHeaderPDADataSet that the
' CmdHeader cast expects.
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdPDA
    Inherits GuiCmdBaseReadWriteClass

    Private m_Dialog As dlgPrimaryDataAdaption = Nothing

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub

    Protected Overrides Function CreateDlg(ByRef CmdDataset As System.Data.DataSet) As System.Windows.Forms.Form
        m_Dialog = New dlgPrimaryDataAdaption(Me)
        Return (m_Dialog)
    End Function

    Protected Overrides Function CreateChildDialog() As ICommandResultTool
        m_Dialog = New dlgPrimaryDataAdaption(Me)
        Return m_Dialog
    End Function

    ''' <summary>
    ''' Uses m_Dialog rather than the aDlg argument. It returns False when no dialog has been
    ''' created yet.
    ''' </summary>
    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef aCmdDataSet As System.Data.DataSet) As Boolean
        If Not IsNothing(m_Dialog) Then
            m_Dialog.LoadData(Me.CmdHeader)
            Return True
        Else
            Return False
        End If
    End Function

    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef aCmdDataSet As System.Data.DataSet) As Boolean
        Return True
    End Function

    Protected Overloads ReadOnly Property CmdHeader() As CmdHeaderPDADataSet
        Get
            ' DirectCast throws InvalidCastException if the base header is not a
            ' CmdHeaderPDADataSet.
            Return DirectCast(MyBase.CmdHeader, CmdHeaderPDADataSet)
        End Get
    End Property

    Protected Overloads ReadOnly Property CmdData() As NORLANIA.MAP.Common.DeviceDescriptionDataSet
        Get
            Return DirectCast(MyBase.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
        End Get
    End Property

    Protected Overrides ReadOnly Property ChildDialogExists As Boolean
        Get
            ' True only when NewChildDialog is set and is a dlgPrimaryDataAdaption.
            Return ((Not IsNothing(Me.NewChildDialog)) AndAlso (TypeOf Me.NewChildDialog Is dlgPrimaryDataAdaption))
        End Get
    End Property

    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderPDADataSet
    End Function

End Class
