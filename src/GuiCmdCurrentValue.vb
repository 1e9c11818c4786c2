' Reads current register values from the device and shows them in a grid in a child window.
' ExecuteCommand closes the existing children and sends the command. ReadValues loads the XML
' reply into m_dsData by schema inference. Once the threaded part returns, UpdatePostCommDlgValues
' takes the Register table and translates its group names. It replaces out-of-range angles and
' power factors with "-.--" and turns some payment-related codes into localized texts. It then
' builds the column styles and a three-row header table for the grid.
Imports System.Xml

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.General.Common

Imports System.Data
Imports System.Windows.Forms

''' ****************************************************************************************************
''' <summary>Current Value Command Class</summary>
''' ****************************************************************************************************

Public Class GuiCmdCurrentValue : Inherits GuiCmdBase

    ''' <summary>
    ''' Holds the inferred reply data. It is Nothing until ReadValues runs, and
    ''' UpdatePostCommDlgValues reads it without a null check.
    ''' </summary>
    Private m_dsData As DataSet = Nothing

    ''' ============================================================================================
    ''' <summary>Current value command constructor</summary>
    ''' <param name="aMainFrame">The main form of the application</param>
    ''' <param name="aCommandName">Name of the command (as used in the device tree)</param>
    ''' <param name="aCommandType">Type of the command (read, write, ...)</param>
    ''' ============================================================================================
    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' Write initial values to tracer
        Tracer.Name = Me.GetType.Name
        Tracer.Trace("New")
    End Sub

    Protected Overrides Sub ExecuteCommand()
        Tracer.Trace("ReadCurrentValues")
        ' Existing child windows are closed before UpdatePostCommDlgValues creates the new one.
        CloseChildren()
        SetXmlCommand(CommandName, GuiCmdBase.CBlCommandTypes(CommandType))
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
        UpdatePostCommDlgValues()
    End Sub

    ''' ====================================================================================
    ''' <summary>Read values from xml</summary>
    ''' ===================================================================================
    Protected Overrides Sub ReadValues(ByRef rReader As XmlTextReader)
        m_dsData = New DataSet("Data")
        ' Moves the reader onto its first node so ReadXml starts there. InferSchema takes table
        ' and column names such as Register and OBIS from the reply's own elements.
        rReader.Read()
        m_dsData.ReadXml(rReader, System.Data.XmlReadMode.InferSchema)
    End Sub

    ''' <summary>
    ''' Non-numeric text passes through unchanged. A number outside -360 to 360 becomes "-.--", so
    ''' "400" gives "-.--" while "-90.5" is kept.
    ''' </summary>
    Private Function GetFormattedAngelValue(ByVal aAngelValueStr As String) As String
        If IsNumeric(aAngelValueStr) Then
            Dim aAngle As Decimal = CType(aAngelValueStr, Decimal)
            If aAngle > 360D OrElse aAngle < -360D Then
                Return "-.--"
            End If
        End If
        Return aAngelValueStr
    End Function

    ''' <summary>
    ''' Same rule with the range -1 to 1: "1.2" gives "-.--", while "0.95" is kept.
    ''' </summary>
    Private Function GetFormattedPowerFactor(ByVal aPowerFactorValueStr As String) As String
        If IsNumeric(aPowerFactorValueStr) Then
            Dim aPowerFactor As Decimal = CType(aPowerFactorValueStr, Decimal)
            If aPowerFactor > 1D OrElse aPowerFactor < -1D Then
                Return "-.--"
            End If
        End If
        Return aPowerFactorValueStr
    End Function

    Private Sub UpdateAngelValues(ByVal aDataTable As DataTable)
        ' Tables without a Unit column are skipped, because the Select filter names that column.
        ' Only Class 3 rows whose unit is ° are reformatted.
        If Not IsNothing(aDataTable) AndAlso aDataTable.Columns.Contains("Unit") Then
            Dim aDataRows As DataRow() = aDataTable.Select("Class = '3' AND Unit = '°'")
            For Each aDataRow As DataRow In aDataRows
                aDataRow("DisplayValue") = GetFormattedAngelValue(aDataRow("DisplayValue").ToString())
            Next
            ' Commits the edits so the reformatted rows do not stay marked as modified.
            aDataTable.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Splits on '-', ':' and '.', so "1-0:13.7.0" gives "1","0","13","7","0". The first part must
    ''' be "1", and at least four parts are needed. The third part is wrapped in commas, so only
    ''' whole entries match: "3" does not match inside ",33,".
    ''' </summary>
    Private Function IsPowerFactor(ByVal aOBISCode As String) As Boolean
        IsPowerFactor = False
        If Not String.IsNullOrEmpty(aOBISCode) Then
            Dim aOBISArray As String() = aOBISCode.Split("-"c, ":"c, "."c)
            If 4 <= aOBISArray.Length AndAlso "1" = aOBISArray(0) Then
                IsPowerFactor = (-1 < ",13,33,53,73,84,85,86,87,".IndexOf(String.Format(",{0},", aOBISArray(2))))
            End If
        End If
    End Function

    Private Sub UpdatePowerFactorValues(ByVal aDataTable As DataTable)
        If Not IsNothing(aDataTable) Then
            For Each aDataRow As DataRow In aDataTable.Rows
                ' A DBNull OBIS turns into an empty string, which IsPowerFactor rejects.
                If IsPowerFactor(aDataRow("OBIS").ToString()) Then
                    aDataRow("DisplayValue") = GetFormattedPowerFactor(aDataRow("DisplayValue").ToString())
                End If
            Next
            aDataTable.AcceptChanges()
        End If
    End Sub


    ''' <summary>
    ''' Updates values in the table for values from payments
    ''' </summary>
    ''' <param name="aDataTable">table to set values in</param>
    Private Sub UpdatePaymentValues(ByVal aDataTable As DataTable)
        If Not IsNothing(aDataTable) Then
            For Each aDataRow As DataRow In aDataTable.Rows
                ' The match is on the full OBIS text, including the ";n" suffix.
                Select Case aDataRow("OBIS").ToString()
                    Case "0-0:199.45.0;5"
                        aDataRow("Unit") = MAPMessages.IDS_Unit_second
                    Case "0-0:199.38.0;2" ' 1. criteria is realized as Respnose status change
                        ' Only exactly "00" counts as within the limit; any other text, including
                        ' an empty one, becomes the exceeded text.
                        If "00" = aDataRow("DisplayValue").ToString() Then
                            aDataRow("DisplayValue") = MAPMessages.IDS_WITHIN_LIMIT
                        Else
                            aDataRow("DisplayValue") = MAPMessages.IDS_EXCEEDED
                        End If
                    Case "0-0:199.38.0;3" ' 2nd criteria that 80% of reference battery exhause is used as Bit in Response status
                        If "00" = aDataRow("DisplayValue").ToString() Then
                            aDataRow("DisplayValue") = MAPMessages.IDS_INACTIVE
                        Else
                            aDataRow("DisplayValue") = MAPMessages.IDS_ACTIVE
                        End If
                    Case "0-0:199.32.0;8"
                        ' Only these four codes are mapped to resource texts; any other value
                        ' stays as read.
                        If "0000" = aDataRow("DisplayValue").ToString() Then
                            aDataRow("DisplayValue") = MAPMessages.IDS_UNDEFINED
                        ElseIf "07C9" = aDataRow("DisplayValue").ToString() Then
                            aDataRow("DisplayValue") = MAPMessages.IDS_1993
                        ElseIf "07DE" = aDataRow("DisplayValue").ToString() Then
                            aDataRow("DisplayValue") = MAPMessages.IDS_2014
                        ElseIf "07F3" = aDataRow("DisplayValue").ToString() Then
                            aDataRow("DisplayValue") = MAPMessages.IDS_2035
                        End If
                End Select
            Next
            aDataTable.AcceptChanges()
        End If
    End Sub

    ''' ************************************************************************************************
    ''' <summary>Shows the read current values in a child window</summary>
    ''' ************************************************************************************************
    Protected Overridable Sub UpdatePostCommDlgValues()

        Tracer.Trace("UpdatePostCommDlgValues: Start")

        ' Convert values of dataTable to a CurrCommDlg
        Dim dtSource As New DataTable
        Dim dtLabels As New DataTable
        ' A reply with no tables leads to the IDS_NoRegisterOrNoAccess exception below. Otherwise
        ' the Register table with its Class, ValueAttributeIndex and Group columns is assumed to
        ' exist.
        If m_dsData.Tables.Count > 0 Then
            dtSource = m_dsData.Tables("Register")

            ' Marks the same two columns hidden that hiddenColumns lists below.
            dtSource.Columns("Class").ColumnMapping = MappingType.Hidden
            dtSource.Columns("ValueAttributeIndex").ColumnMapping = MappingType.Hidden

            Tracer.Trace("UpdatePostCommDlgValues: BeginLoadData")
            ' BeginLoadData suspends notifications, index upkeep and constraints while every group
            ' name is rewritten through the text manager.
            dtSource.BeginLoadData()
            Dim sTemp As String
            For Each dr As DataRow In dtSource.Rows
                sTemp = dr("Group")
                dr("Group") = CommandAndTreeTextManager.GetGroupName(sTemp)
            Next
            Tracer.Trace("UpdatePostCommDlgValues: EndLoadData")
            dtSource.EndLoadData()

            Tracer.Trace("UpdatePostCommDlgValues: AcceptChanges")
            ' Commits the group-name edits before the value formatting, which commits its own
            ' changes in turn.
            dtSource.AcceptChanges()

            Tracer.Trace("UpdatePostCommDlgValues: Update unmeasurable momentary values")

            UpdateAngelValues(dtSource)
            UpdatePowerFactorValues(dtSource)
            UpdatePaymentValues(dtSource)

            Tracer.Trace("UpdatePostCommDlgValues: headercol")

            ' A VB Collection is 1-based, hence headerCol(lIndex + 1) below. Its order sets each
            ' column's index. Normally there are 8 entries; EnergyPulseCounts leaves out Unit,
            ' giving 7 and moving Status and the later columns one place left.
            Dim headerCol As New Collection()
            headerCol.Add("OBIS")
            headerCol.Add("DisplayValue")
            If "EnergyPulseCounts" <> CommandName Then
                headerCol.Add("Unit")
            End If
            headerCol.Add("Status")
            headerCol.Add("Designation")

            headerCol.Add("Class")
            headerCol.Add("ValueAttributeIndex")
            headerCol.Add("Group")

            Dim hiddenColumns As New List(Of String)
            hiddenColumns.Add("ValueAttributeIndex")
            hiddenColumns.Add("Class")

            Dim frmTemp As New frmChild(MAP110Client.Session, MAP110Client.objTranslation)
            NewChild = frmTemp

            ' The setting comes from the command's ClassDefinitionRowBased element.
            NewChild.IsClassDefinitionRowBased = GetClassDefinitionType()

            frmTemp.DataGrid1.DataSource = dtSource

            frmTemp.DataGrid1.AccessibleName = CommandName
            dtLabels.TableName = "Register"

            Dim tablestyle As New DataGridTableStyle
            tablestyle.MappingName = "Register"
            ' Prevent sorting of the DataGrid
            frmTemp.DataGrid1.AllowSorting = False
            tablestyle.AllowSorting = False

            Tracer.Trace("UpdatePostCommDlgValues: headercol:" & headerCol.Count.ToString)

            ' Each header gets a dtLabels column. Hidden ones get no grid style and no header
            ' info, so 8 headers with 2 hidden give 6 styles and 6 header-info entries.
            For lIndex As Int32 = 0 To headerCol.Count - 1

                Dim HeaderInfo As New clsDataGridHeaderInfo
                Dim strHeader As String = headerCol(lIndex + 1)

                Dim col As DataColumn = dtLabels.Columns.Add(strHeader)
                If hiddenColumns.Contains(col.ColumnName) Then
                    col.ColumnMapping = MappingType.Hidden
                    Continue For
                End If
                col.ColumnMapping = MappingType.Attribute

                ' The header text is looked up as "IDS_CURRVAL_" plus the column name, for example
                ' IDS_CURRVAL_OBIS.
                HeaderInfo.FullColumnName = MessageCenter.GetMessage("IDS_CURRVAL_" & strHeader)

                Dim Col1Style As New MyDataGridTextBoxColumn
                Col1Style.HeaderText = MessageCenter.GetMessage("IDS_CURRVAL_" & strHeader)
                Col1Style.MappingName = strHeader

                tablestyle.GridColumnStyles.Add(Col1Style)
                HeaderInfo.Unit = " "

                ' Needs at least one data row. With Class "4-20090" in the first row, the unit
                ' label goes on index 3 (Status, or Designation when Unit is left out). Otherwise
                ' it goes on index 1, DisplayValue.
                If dtSource.Rows(0)("Class").ToString() = "4-20090" Then
                    If lIndex = 3 Then
                        HeaderInfo.Unit = "Class 4-20090"
                    Else
                        HeaderInfo.Unit = " "
                    End If
                Else
                    If lIndex = 1 Then
                        HeaderInfo.Unit = "Class 8"
                    Else
                        HeaderInfo.Unit = " "
                    End If
                End If

                frmTemp.DataGrid1.m_HeaderInfoCollection.Add(HeaderInfo)
            Next
            frmTemp.DataGrid1.TableStyles.Add(tablestyle)

            ' rows(2) declares three rows: column names, then "Class 8" under index 1 with blanks
            ' elsewhere, then empty strings. The second row does not depend on the data's class.
            Dim rows(2) As DataRow
            rows(0) = dtLabels.NewRow()
            rows(1) = dtLabels.NewRow()
            rows(2) = dtLabels.NewRow()

            Tracer.Trace("UpdatePostCommDlgValues: rows:" & headerCol.Count.ToString)

            For lIndex As Int32 = 0 To headerCol.Count - 1
                rows(0)(lIndex) = headerCol(lIndex + 1)
                If lIndex = 1 Then
                    rows(1)(lIndex) = "Class 8"
                Else
                    rows(1)(lIndex) = " "
                End If
                rows(2)(lIndex) = ""
            Next

            For lIndex As Int32 = 0 To 2
                dtLabels.Rows.Add(rows(lIndex))
            Next

            ' The label table is wrapped in a "Headers" dataset and given to the grid as its
            ' header data.
            Dim dsHeader As New DataSet("Headers")
            dsHeader.Tables.Add(dtLabels)

            frmTemp.DataGrid1.TableStyleName = "Register"
            frmTemp.DataGrid1.m_HeaderDataSet = dsHeader

            frmTemp.DataGrid1.AutoFitColumns(20, 400, hiddenColumns.ToArray())

            Tracer.Trace("UpdatePostCommDlgValues: Done")
        Else
            Throw New Exception(MessageCenter.GetMessage("IDS_NoRegisterOrNoAccess"))
        End If
    End Sub


    ''' <summary>
    ''' TryParse accepts "True" or "false" in any letter case. A missing or unparsable value leaves
    ''' rowBased False.
    ''' </summary>
    Private Function GetClassDefinitionType() As Boolean
        Dim rowBased As Boolean = False
        Boolean.TryParse(CommandManager.GetElementString(CommandName, "ClassDefinitionRowBased", ""), rowBased)

        Return rowBased
    End Function


End Class
