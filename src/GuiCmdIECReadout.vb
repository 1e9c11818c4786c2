' Reads a device's readout and lists each line as code, main value and auxiliary value in a grid.
' ExecuteCommand sends the command with no parameters, and ReadValues stores the reply in m_oXml.
' UpdatePostCommDlgValues walks the reply's root children: MaskDlmsId replaces DeviceInfos, and
' MyValue text is split into lines by getResultParts, each parsed into a row by addResultParts. A
' child form then shows the rows with a fixed three-column style and a separate header data set.
Option Strict On
Option Explicit On
Imports System.Data
Imports System.Data.DataSet
Imports System.Xml
Imports System.Xml.XPath
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Client.GUILayer.Windows
Imports System.Resources
Imports NORLANIA.dMAP110.Client.Forms.CalDayIntervalPanel


Public Class GuiCmdIECReadout
    Inherits GuiCmdBase
    ''' <summary>
    ''' stores the RawData String, normally this should not be saved to the DB, 
    ''' but some components may hide it
    ''' </summary>
    ''' <remarks></remarks>
    Private m_oXml As XPathDocument = Nothing

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub 'New

    Protected Overrides Sub ReadValues(ByRef rReader As System.Xml.XmlTextReader)
        rReader.Read()
        'save this to the baseclass
        m_oXml = New XPathDocument(rReader)
    End Sub
    ''' <summary>
    ''' Read in the known mappings from the XMLData in a specialized way
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdatePostCommDlgValues()
        ' On a communication error nothing is parsed and no grid is created.
        If CommandErrorMessage.Length = 0 Then
            Dim xDataSet As New DataSet("Header")
            Dim xData As New DataSet("Data")
            ' xTable receives the parsed lines and is the grid's data source. xHeaderTable holds a
            ' column-names row and two blank rows and is handed to the grid as its header data
            ' set.
            Dim xTable As New DataTable()
            Dim xHeaderTable As New System.Data.DataTable
            Dim DefaultRows(2) As System.Data.DataRow
            Dim xTextBoxColumn As MyDataGridTextBoxColumn
            Dim xTableStyle As New System.Windows.Forms.DataGridTableStyle
            xTable.BeginLoadData()
            xTable.TableName = "t"
            xData.Tables.Add(xTable)
            ' The style's MappingName must equal the data table's name "t" for its column styles
            ' to apply.
            xTableStyle.MappingName = "t"
            'Headerrow with default values in the second row
            xHeaderTable.Columns.Add("Code").ColumnMapping = MappingType.Attribute

            xTextBoxColumn = New MyDataGridTextBoxColumn
            xTextBoxColumn.MappingName = "Code"
            xTextBoxColumn.HeaderText = MessageCenter.GetMessage("IDS_Code")
            xTableStyle.GridColumnStyles.Add(xTextBoxColumn)

            xHeaderTable.Columns.Add("Main Value").ColumnMapping = MappingType.Attribute
            xTextBoxColumn = New MyDataGridTextBoxColumn
            xTextBoxColumn.MappingName = "Main Value"
            xTextBoxColumn.HeaderText = MessageCenter.GetMessage("IDS_MainValue")
            xTableStyle.GridColumnStyles.Add(xTextBoxColumn)

            xHeaderTable.Columns.Add("AuxiliaryValue").ColumnMapping = MappingType.Attribute
            xTextBoxColumn = New MyDataGridTextBoxColumn
            xTextBoxColumn.MappingName = "AuxiliaryValue"
            xTextBoxColumn.HeaderText = MessageCenter.GetMessage("IDS_Auxiliary")
            xTableStyle.GridColumnStyles.Add(xTextBoxColumn)

            xTable.Columns.Add("Code").ColumnMapping = MappingType.Attribute
            xTable.Columns.Add("Main Value").ColumnMapping = MappingType.Attribute
            xTable.Columns.Add("AuxiliaryValue").ColumnMapping = MappingType.Attribute

            'add three rows
            Dim iLoop As Integer
            ' Row 0 repeats the column names, and rows 1 and 2 stay blank.
            For iLoop = 0 To 2
                DefaultRows(iLoop) = xHeaderTable.NewRow
                If iLoop = 0 Then
                    'row 1 column names
                    DefaultRows(iLoop)(0) = "Code"
                    DefaultRows(iLoop)(1) = "Main Value"
                    DefaultRows(iLoop)(2) = "AuxiliaryValue"
                Else
                    'row 2 and 3 values
                    DefaultRows(iLoop)(0) = ""
                    DefaultRows(iLoop)(1) = ""
                    DefaultRows(iLoop)(2) = ""
                End If
                xHeaderTable.Rows.Add(DefaultRows(iLoop))
            Next

            Dim xNavigator As XPathNavigator
            'find all Mask MbusId mapping
            xNavigator = m_oXml.CreateNavigator
            xNavigator.MoveToFirstChild() 'first work on the root element
            Dim aResult As String
            Dim aIndex As Integer
            Dim sResultArray() As String
            Do
                If xNavigator.Name = "MaskDlmsId" Then
                    DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation(xNavigator.Value, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts)
                ElseIf xNavigator.Name = "MyValue" Then
                    aResult = xNavigator.Value
                    ' xTable is not reset between MyValue elements, so a later element's lines are
                    ' added to earlier ones and each new child form shows all of them.
                    sResultArray = getResultParts(aResult)
                    For aIndex = 0 To sResultArray.Length - 1 Step 1
                        addResultParts(CStr(sResultArray(aIndex)), xTable)
                    Next
                    Dim frmChild As New frmChild(CType(MAP110Client.Session, dMAPClientSession), MAP110Client.objTranslation)
                    NewChild = frmChild
                    xHeaderTable.TableName = "t"
                    frmChild.DataGrid1.DataSource = xData.Tables(0)
                    ' A table style can belong to only one grid, so it is detached from the
                    ' previous child's grid before being added to the new one.
                    If xTableStyle.DataGrid IsNot Nothing Then xTableStyle.DataGrid.TableStyles.Remove(xTableStyle)
                    frmChild.DataGrid1.TableStyles.Add(xTableStyle)
                    ' The header table is added to xDataSet only once, because a DataTable cannot
                    ' belong to two data sets.
                    If xHeaderTable.DataSet Is Nothing Then xDataSet.Tables.Add(xHeaderTable)
                    frmChild.DataGrid1.m_HeaderDataSet = xDataSet
                    frmChild.DataGrid1.AutoFitColumns(30, 400)
                End If
            Loop While xNavigator.MoveToNext
        End If
    End Sub
    Protected Overrides Sub ExecuteCommand()
        CloseChildren()

        ' The base command type is mapped through CBlCommandTypes, and no parameters are sent.
        SetXmlCommand(CommandName, CBlCommandTypes(CommandType), Nothing, Nothing)
        Me.ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
        MAP110Client.Update()
        Using New General.Client.GUILayer.Windows.ActiveFormWaitCursor(Nothing)
            Me.UpdatePostCommDlgValues()

        End Using
    End Sub
    Private Function getResultParts(ByVal vResult As String) As String()
        ' Splits only on carriage returns; any line feeds left in each part are removed by
        ' addResultParts.
        getResultParts = vResult.Split(ChrW(13))
    End Function
    ''' <summary>
    ''' Turns one readout line into a row. The code is the text before the first "(", the main value
    ''' runs up to the next ")", and the auxiliary value is a following parenthesised group; "&amp;"
    ''' and "*" in both values become spaces. Example: "C.1(12*3)(45&amp;6)" gives C.1, "12 3" and
    ''' "45 6". A line with no "(" is all code, and an empty line adds no row.
    ''' </summary>
    Private Sub addResultParts(ByVal vResultPart As String, ByRef rDatatable As DataTable)

        vResultPart = vResultPart.Replace(ChrW(13), "")
        vResultPart = vResultPart.Replace(ChrW(10), "")
        ' "&amp;" is decoded first, so a literal "&" in a value is then turned into a space.
        ' In the code cell it stays "&".
        vResultPart = vResultPart.Replace("&amp;", "&")
        If vResultPart <> "" Then
            Dim aMappingRow As DataRow = rDatatable.NewRow
            Dim buffer As String

            'Code
            If vResultPart.IndexOf("(") >= 0 Then
                aMappingRow(0) = vResultPart.Substring(0, vResultPart.IndexOf("("))
                vResultPart = vResultPart.Remove(0, vResultPart.IndexOf("(") + 1)
            Else
                aMappingRow(0) = vResultPart
                vResultPart = ""
            End If

            'SecondValue
            If vResultPart <> "" Then
                If vResultPart.IndexOf(")") > 0 Then
                    buffer = vResultPart.Substring(0, vResultPart.IndexOf(")"))
                    buffer = buffer.Replace("&", " ")
                    buffer = buffer.Replace("*", " ")
                    aMappingRow(1) = buffer
                    vResultPart = vResultPart.Remove(0, vResultPart.IndexOf(")") + 1)
                ElseIf vResultPart.IndexOf(")") = 0 Then
                    vResultPart = vResultPart.Remove(0, 1)
                    aMappingRow(1) = ""
                Else
                    aMappingRow(1) = ""
                    vResultPart = ""
                End If
            Else
                aMappingRow(1) = ""
            End If

            If vResultPart <> "" Then
                ' If the rest starts with "(" but has no ")", the auxiliary cell is left unset.
                ' Text not starting with "(" is kept unchanged as the auxiliary value.
                If vResultPart.IndexOf("(") = 0 Then
                    If vResultPart.IndexOf(")") > 0 Then
                        buffer = vResultPart.Substring(1, vResultPart.IndexOf(")") - 1)
                        buffer = buffer.Replace("&", " ")
                        buffer = buffer.Replace("*", " ")
                        aMappingRow(2) = buffer
                    End If
                Else
                    aMappingRow(2) = vResultPart
                End If
            Else
                aMappingRow(2) = ""
            End If

            'save row
            rDatatable.Rows.Add(aMappingRow)
        End If
    End Sub

    ''' <summary>
    ''' Formats a 10-character string as xx-xx-xx xx:xx and a 6-character one as xx-xx-xx; any other
    ''' length gives Nothing. When Val of the string is non-zero, its digit pairs must first form a
    ''' valid date (and time) in the 2000s, or for 6 characters a valid time of day. Otherwise the
    ''' input is returned unchanged. Example: "ABCDEFGHIJ" has Val 0, skips the check and becomes
    ''' "AB-CD-EF GH:IJ".
    ''' </summary>
    Private Function getDisplayValue(ByVal vDate As String) As String
        If vDate.Length = 10 Then
            Try
                If Val(vDate) <> 0 Then
                    Dim vdateTest As Date = New Date(CInt("20" & vDate.Substring(0, 2)), CInt(vDate.Substring(2, 2)), CInt(vDate.Substring(4, 2)), CInt(vDate.Substring(6, 2)), CInt(vDate.Substring(8, 2)), 0)
                End If
                getDisplayValue = vDate.Substring(0, 2) & "-" & vDate.Substring(2, 2) & "-" & vDate.Substring(4, 2) & " " & vDate.Substring(6, 2) & ":" & vDate.Substring(8, 2)
            Catch ex As Exception
                getDisplayValue = vDate
            End Try
        ElseIf vDate.Length = 6 Then
            Try
                If Val(vDate) <> 0 Then
                    Dim vdateTest As Date = New Date(CInt("20" & vDate.Substring(0, 2)), CInt(vDate.Substring(2, 2)), CInt(vDate.Substring(4, 2)))
                End If
                getDisplayValue = vDate.Substring(0, 2) & "-" & vDate.Substring(2, 2) & "-" & vDate.Substring(4, 2)
            Catch ex As Exception
                Try
                    Dim vdateTest As Date = New Date(CInt(1), CInt(1), CInt(1), CInt(vDate.Substring(0, 2)), CInt(vDate.Substring(2, 2)), CInt(vDate.Substring(4, 2)))
                    getDisplayValue = vDate.Substring(0, 2) & "-" & vDate.Substring(2, 2) & "-" & vDate.Substring(4, 2)
                Catch ex2 As Exception
                    getDisplayValue = vDate
                End Try
            End Try
        Else
            getDisplayValue = Nothing
        End If
    End Function

End Class
