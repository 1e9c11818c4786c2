' Reads a register list from XML, offers it as energy register choices in a dialog, and returns
' the bracketed number of the chosen entry. ReadValues fills the DataSet, and SetDlgData turns its
' first table into combo box items: two fixed energy entries plus one per row. GetDlgData takes
' the number back out of the selected item. GetOutputString reports the stored error text when the
' list was empty.
Option Explicit On 
Option Strict On

Imports System.Windows.Forms

Public Class GuiCmdEnergyReg2LED
    Inherits GuiCmdBaseReadWrite
    ''' <summary>
    ''' Filled by ReadValues; SetDlgData reads only its first table.
    ''' </summary>
    Private m_dsData As DataSet = Nothing
    ''' <summary>
    ''' Set only when the DataSet has no tables, and shown by GetOutputString.
    ''' </summary>
    Private m_sErrorText As String = ""
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_dsData = New DataSet("Data")
    End Sub

    Protected Overrides Sub ReadValues(ByRef rReader As Xml.XmlTextReader)
        ' Advances the reader one node before the DataSet parses from there.
        rReader.Read()
        m_dsData.ReadXml(rReader)
    End Sub

    Protected Overrides Function CreateDlg(ByRef values As System.Collections.Specialized.NameValueCollection) As System.Windows.Forms.Form
        Return New dlgEnergyReg2LED
    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean
        Dim myDlg As dlgEnergyReg2LED = Nothing
        Dim dataRow As DataRow
        Dim dataTable As DataTable = Nothing
        dataRow = Nothing
        Try
            myDlg = DirectCast(dlg, dlgEnergyReg2LED)

            dataTable = New DataTable
            ' An empty DataSet sets the error state and throws into the local Catch, so the method
            ' returns False with the dialog left unfilled.
            If m_dsData.Tables.Count = 0 Then
                m_sErrorText = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_NoRegisterOrNoAccess")
                HasGuiLayerError = True
                Throw New Exception
            End If
            dataTable = m_dsData.Tables(0)

            dataTable.TableName = "t"
            ' Column 0 is hidden from XML output; column 1 holds the name and column 2 the type
            ' shown in the list.
            dataTable.Columns(0).ColumnMapping = MappingType.Hidden

            ' Scan the dataset. Check if the next register is a 2LED register.
            Dim RegisterType As String = ""
            Dim RegisterName As String = ""
            ' Fill the combobox with the available energy register
            myDlg.cboEnergyRegisterChoice.Items.Add("Energy A (|+A|+|-A|)  [0]")
            myDlg.cboEnergyRegisterChoice.Items.Add("Energy R (|+R|+|-R|)  [130]")
            For Each dataRow In dataTable.Rows
                RegisterType = CStr(dataRow(2))
                RegisterName = CStr(dataRow(1))
                Dim s() As String
                ' Splitting on comma, dot and colon keeps the second piece, so a name like
                ' "a,5.8.0" gives {"a","5","8","0"} and the suffix " [5]". A name without any
                ' separator has no s(1) and ends in the Catch with False.
                s = RegisterName.Split(",.:".ToCharArray())
                RegisterName = " [" & s(1) & "]"
                ' The summation registers must not be added
                If s(1).IndexOf("127") = -1 Then
                    myDlg.cboEnergyRegisterChoice.Items.Add(RegisterType & RegisterName)
                End If
            Next
            myDlg.cboEnergyRegisterChoice.SelectedIndex = 0
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    Protected Overrides Function ValidateDlgData(ByRef dlg As System.Windows.Forms.Form) As Boolean
        Return True
    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean
        ' Get the data that needs to go to the caller.
        Dim RegisterName As String = ""
        Try
            ' The item text ends in "[number]", so splitting on the brackets puts the number in
            ' s(1): "Energy R (|+R|+|-R|)  [130]" yields "130". With nothing selected the string
            ' is empty, s(1) is missing and the method returns False.
            RegisterName = CStr(DirectCast(dlg, dlgEnergyReg2LED).cboEnergyRegisterChoice.SelectedItem)
            Dim s() As String
            s = RegisterName.Split("[]".ToCharArray())
            RegisterName = s(1)
            values.Add("MyValue", RegisterName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Protected Overrides Function GetOutputString(ByRef values As Specialized.NameValueCollection) As String

        ' After a failed SetDlgData the output is the command text, a tab, and the stored error
        ' text instead of the base result.
        If Me.HasGuiLayerError Then
            Return MyBase.CommandText & vbTab & m_sErrorText
        Else
            Return MyBase.GetOutputString(values)
        End If
    End Function
End Class
