Imports System.Drawing.Printing
Imports System.Printing
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common

''' <summary>
''' Feature control that displays, prints and exports the signal strength log.
''' </summary>
Partial Public Class dMAP110CUSignalStrengthLogControl
    Inherits dMAP110ProfileBufferControl

#Region "Class Fields"

    ''' <summary>
    ''' This member is a strongly typed reference to the model in the m_Model member.   This member should
    ''' be used so that the specific class functions, properties and events
    ''' can be used instead of their base class members.
    ''' </summary>
    Private WithEvents m_dMAP110Model As dMAP110CUSignalStrengthLogModel = Nothing

    ''' <summary>
    ''' The name of the font used when printing.
    ''' </summary>
    Private Const PRINT_FONT_NAME As String = "Arial"

    Private Const PRINT_DOC_FONT_SIZE As Double = 11

    ''' <summary>
    ''' The name of the font used on the flow document.
    ''' </summary>
    Private ReadOnly Property PRINT_DOC_FONT_FAMILY As System.Windows.Media.FontFamily
        Get
            Return New System.Windows.Media.FontFamily(PRINT_FONT_NAME)
        End Get
    End Property

    ''' <summary>
    ''' The type face used on the flow document.
    ''' </summary>
    Private ReadOnly Property PRINT_DOC_TYPEFACE As Typeface
        Get
            Return New Typeface(PRINT_FONT_NAME)
        End Get
    End Property
#End Region

#Region "Model Property Accessors"

    ' =======================================================================
    ''' <summary>
    ''' This property returns the dMAP110Model property strongly typed as dMAP110CUSignalStrengthLogModel class.
    ''' </summary>
    ''' <value>dMAP110CUSignalStrengthLogModel</value>
    Protected ReadOnly Property Model() As dMAP110CUSignalStrengthLogModel
        Get
            Return m_dMAP110Model
        End Get
    End Property

    ' =======================================================================
    ''' <summary>
    ''' Constructor for the signal strength log control.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The WithEvents field is what wires up the Handles clause for BufferDataAsTextWriting.
        ' CType throws if m_Model holds another model type.
        m_dMAP110Model = CType(m_Model, dMAP110CUSignalStrengthLogModel)

        UseGridViewToolTip = False

    End Sub  ' New
#End Region

#Region "Public Constants and Properties"

    ''' <summary>
    ''' Creates the model associated with this feature control.
    ''' </summary>
    Protected Overrides Sub CreateModel()
        m_Model = New dMAP110CUSignalStrengthLogModel(ParentForm) ' Every FeatureControl has a ControlModel since it has a specific dMAP command.
    End Sub

#End Region

#Region "Public Overrides of the base class (dmap110) and its base classes (featureControl, ControlBase, etc.)"

    ''' <summary>
    ''' This method is where the derived class should initialize the OpenFileDialog window before its shown 
    ''' </summary>
    ''' <returns>True so that the open file dialog is shown.</returns>
    Protected Overrides Function HandleOpenFileDialogShowing() As Boolean

        ' Initialize the path 
        If Model.Initialized() Then    ' This determines if the Model dMAP Command Queue has been Initialized with a Connection
            ' RestoreDirectory puts the process current directory back after the dialog closes.
            dlgOpenFile.RestoreDirectory = True
            dlgOpenFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
        Else
            ' This error should not happen unless an Exception
            ' was caught before the 'Opening File Dialog' occurs
            Throw New System.InvalidOperationException("Model not initialized (Init method).")
        End If

        Return True

    End Function ' HandleOpenFileDialogShowing

    ' =======================================================================
    ''' <summary>
    ''' This method is where the derived class should initialize the SaveFileDialog window before its shown 
    ''' </summary>
    Protected Overrides Sub HandleSaveFileDialogShowing()

        ' Initialize the path 
        If Model.Initialized() Then    ' This determines if the Model dMAP Command Queue has been Initialized with a Connection
            dlgSaveFile.RestoreDirectory = True
            dlgSaveFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
            dlgSaveFile.Title = MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_SAVEAS"))
        Else
            ' This error should not happen unless an Exception
            ' was caught before the 'Opening File Dialog' occurs
            Throw New System.InvalidOperationException("Model not initialized (Init method).")
        End If

    End Sub ' HandleSaveFileDialogShowing

    ''' <summary>
    ''' Opens the grid data in Excel
    ''' </summary>
    ''' <param name="aOwner">The owner window.</param>
    ''' <param name="aDefaultWorkbookName"></param>
    Public Overrides Sub HandleOpenWithExcel(Optional aOwner As System.Windows.Forms.IWin32Window = Nothing,
                                             Optional aDefaultWorkbookName As String = Nothing)
        ' A missing owner falls back to the main form, so the base call always gets an owner.
        If IsNothing(aOwner) Then
            ' Since aOwner parameter is optional, we set it to the application context main form
            MyBase.HandleOpenWithExcel(My.Application.ApplicationContext.MainForm, aDefaultWorkbookName)
        Else
            MyBase.HandleOpenWithExcel(aOwner, aDefaultWorkbookName)
        End If
    End Sub

    ''' <summary>
    ''' Handles Printing processing of Data which has been requested by the user through the various print Navigation 
    ''' Buttons on dMAP.
    ''' </summary>
    Public Sub HandlePrint(Optional ByVal aOwner As System.Windows.Forms.IWin32Window = Nothing)

        ' The main-form fallback also meets the Form requirement in PrintData.
        If IsNothing(aOwner) Then
            ' Since aOwner parameter is optional, we set it to the application context main form
            Print(My.Application.ApplicationContext.MainForm)
        Else
            Print(aOwner)
        End If
    End Sub

    ''' <summary>
    ''' Displays the print dialog and creates the flow document for printing.
    ''' </summary>
    ''' <param name="aOwner">Represents the form to which this dialog box belongs.</param>
    Protected Sub Print(ByVal aOwner As System.Windows.Forms.IWin32Window)
        ' Create a flow document to be printed.
        Dim flowDocument As FlowDocument = CreatePrintFlowDocument()

        ' Get the tile to be used in the print dialog.
        Dim titles As String() = GetPrintTitle().ToArray()

        ' Set up the page setting to the landscape mode and set the margins.
        Dim ps As New PageSettings()
        Dim ColumnTabCount As Integer = (CType(Model, ArrayFieldModel)).GridData.Items.Columns.Count ' Get the number of columns that needed to be printed
        ' Up to 8 columns print in portrait with a wider left margin; more print in landscape with
        ' 50 on every side.
        If (CType(Model, ArrayFieldModel)).GridData.Items.Columns.Count <= tempVar Then
            ps.Landscape = False
            ps.Margins = New Margins(100, 50, 100, 100)
        Else
            ps.Landscape = True
            ps.Margins = New Margins(50, 50, 50, 50)
        End If

        ' Print data to printer, preview and file.
        PrintData(aOwner, AppDataPath.ShortVisibleProductName & " " & AppDataPath.PackageVersion, titles, ps, flowDocument)
    End Sub

    ''' <summary>
    ''' This one value does two jobs. It is the column count up to which Print uses portrait, and it
    ''' is the number subtracted from text lengths when GetPrintText sizes columns. Changing it
    ''' changes both.
    ''' </summary>
    Private tempVar As Integer = 8
    Public Function GetPrintText() As Section
        Dim printHelper As FeatureControl_PrintHelper = FeatureControl_PrintHelper.CreatePrintHelper()
        Dim colTabIndex As Integer = (CType(Model, ArrayFieldModel)).GridData.Items.Columns.Count ' Get the number of columns that needed to be printed
        Dim array(colTabIndex - 1) As Object
        Dim maxDigit(colTabIndex - 1) As Double
        Dim TabNumber As Integer = 1
        Dim MaxColTab = 10 ' Set the max number of column tabs to 10
        Dim TempCol As Integer = colTabIndex 'set temp column array to equal to the column array 
        Dim Nth As Integer = 8 'Nth scope to print
        Dim MaxLenght As Integer = 18 'Set the length of the Max Digit for each column
        printHelper.AutoMaxColumnSpan = True
        If colTabIndex >= MaxColTab Then
            'If tha total number of columns is more than 10, then we set increment value of TabNumber
            colTabIndex = colTabIndex - MaxColTab 'Set Col number to exceed the MaxColTab value
            TabNumber = 1
            If colTabIndex < Nth And colTabIndex > 0 Then 'If the number of columns is less than 8, then only one increment to get the reminder
                TabNumber = 2
            ElseIf colTabIndex > 0 Then
                ' Tab count for more than 10 columns: one tab for the first 10, then one per 8
                ' further columns. For example, 14 columns leave 4 over, giving 2 tabs; 26 leave
                ' 16, giving ceil(16 / 8) + 1 = 3 tabs; exactly 10 leaves 0, giving 1 tab.
                TabNumber = CInt(Math.Ceiling(colTabIndex / Nth)) + 1  'the number of increment for the column > 8
            End If

        End If

        colTabIndex = (CType(Model, ArrayFieldModel)).GridData.Items.Columns.Count 'resert the column array to the total number of columns

        ' Each tab adds its own table to the same section, so the tabs print one after another.
        For j As Integer = 1 To TabNumber

            If colTabIndex >= MaxColTab Then 'If the total number is more than max number of columns (10) 
                colTabIndex = MaxColTab
                ' At most 10 columns fit in one tab, so the header and row arrays are resized to
                ' that cap.
                ReDim array(colTabIndex - 1)
                ReDim maxDigit(colTabIndex - 1) 'assign the column array to new array of column

            Else  'assing the column array to new array of column
                ReDim array(colTabIndex - 1)
                ReDim maxDigit(colTabIndex - 1)

            End If

            For Each row As DataRow In (CType(Model, ArrayFieldModel)).GridData.Items.Rows
                For i As Integer = 0 To colTabIndex - 1
                    'get the maximum digit for each column
                    If i = 0 Then 'set the maximum digit number for loginstance column equal to 4
                        maxDigit(0) = 4
                    ElseIf i = 1 Then
                        ' Column 1's width is its text length less 8, capped at 18. For example, a
                        ' 20-character value gives 12 and a 30-character value gives 18.
                        If row(i).ToString().Length - tempVar <= MaxLenght Then
                            maxDigit(i) = Math.Max(0, row(i).ToString().Length - tempVar)
                        Else
                            maxDigit(i) = MaxLenght
                        End If

                    Else
                        If j <= 1 Then 'set the increment for each column tab 
                            Nth = 0
                        Else
                            Nth = 8
                            Nth = Nth * (j - 1)
                        End If
                        ' For the shifted columns, a caption at least as long as the value sets
                        ' the width to the caption length, or to 8 when the caption is longer than
                        ' 8. Otherwise the value length less 8 is used, capped at 18.
                        If (CType(Model, ArrayFieldModel)).GridData.Items.Columns(i + Nth).Caption.Length >= row(i + Nth).ToString().Length Then
                            'if the lenght of the heading digit for each column is more thant the lenght of the data then
                            If (CType(Model, ArrayFieldModel)).GridData.Items.Columns(i + Nth).Caption.Length <= tempVar Then ' if the max digit for the column heading is less than 8
                                If (CType(Model, ArrayFieldModel)).GridData.Items.Columns(i + Nth).Caption.Length <= MaxLenght Then 'if the digit lenght is less than max 18 then set the maxdigit to digit lenght for the heading 
                                    maxDigit(i) = (CType(Model, ArrayFieldModel)).GridData.Items.Columns(i + Nth).Caption.Length
                                Else
                                    maxDigit(i) = MaxLenght 'else set the maxdigit to max lenght 18
                                End If
                            Else
                                maxDigit(i) = tempVar
                            End If
                        ElseIf row(i + Nth).ToString().Length - tempVar <= MaxLenght Then 'if lenght is bigger than 8 then check the data value lenght
                            maxDigit(i) = Math.Max(0, row(i + Nth).ToString().Length - tempVar)
                        Else
                            maxDigit(i) = MaxLenght
                        End If
                    End If

                    If i = MaxColTab Then
                        Exit For
                    End If

                Next

                ' Widths are measured from the first data row only. With no rows, every width
                ' stays 0.
                Exit For
            Next

            printHelper.CreateNewTable(colTabIndex, maxDigit)


            For i As Integer = 0 To colTabIndex - 1

                ' Columns 0 and 1 always come from source columns 0 and 1, so they repeat on every
                ' tab. The other positions shift by 8 per tab: tab 1 shows source columns 2 to 9,
                ' tab 2 shows 10 to 17, tab 3 shows 18 to 25.
                If j <= 1 Or i <= 1 Then 'set the increment for each entry in the column tab
                    Nth = 0
                Else
                    Nth = 8
                    Nth = Nth * (j - 1)
                End If
                array(i) = (CType(Model, ArrayFieldModel)).GridData.Items.Columns(i + Nth).Caption

                If i = MaxColTab Then
                    Exit For
                End If
            Next

            'Here setting the heading on each column tab
            printHelper.AddPrintLine(array)
            printHelper.SetRowStyle(FeatureControl_PrintHelper.RowCellStyles.Alternating, Nothing)

            For Each row As DataRow In (CType(Model, ArrayFieldModel)).GridData.Items.Rows
                For i As Integer = 0 To colTabIndex - 1

                    If j <= 1 Or i <= 1 Then 'set the increment for each entry in the column tab
                        Nth = 0
                    Else
                        Nth = 8
                        Nth = Nth * (j - 1)
                    End If

                    'Setting the formating of each entry in the column tab
                    If i = 0 Then
                        ' The stored index is printed one-based, so 0 prints as 1. The cell must
                        ' hold a boxed Integer, or DirectCast throws.
                        array(i) = DirectCast(row(i + Nth), Integer) + 1
                    ElseIf i + Nth = 2 AndAlso Not IsDBNull(row(i + Nth)) Then
                        ' The dB conversion is chosen by source column position (2 and 8), not by
                        ' header text as the grid formatting does.
                        Dim value As String
                        value = CType(row(i + Nth), String)
                        array(i) = Model.GetdBValue(value) 'settingup dB values for 0-0:240.20;4 type data class key 
                    ElseIf i + Nth = 8 AndAlso Not IsDBNull(row(i + Nth)) Then
                        Dim value As String
                        value = CType(row(i + Nth), String)
                        array(i) = Model.GetSignalPowerdBValue(value) 'settingup dB values for 0-0:240.20;23 type data class key 
                    Else
                        array(i) = row(i + Nth)
                    End If

                    If i = MaxColTab Then
                        Exit For
                    End If


                Next

                printHelper.AddPrintLine(array)

            Next

            printHelper.SetGrid(Nothing, Nothing, 0.30, 2)
            printHelper.AddSectionBlock(printHelper.Table)
            printHelper.SetTableStyle(FeatureControl_PrintHelper.TableStyles.Default, Nothing)

            'Decrement the TempCol value by Nth number 
            TempCol = TempCol - 8
            colTabIndex = TempCol  ' reset the column array nubmer to tempCol value
        Next

        Return printHelper.Section
    End Function

    ''' <summary>
    ''' Creates a flow document which is to be printed.
    ''' </summary>
    ''' <returns>The flow document.</returns>
    Public Function CreatePrintFlowDocument() As FlowDocument
        Dim flowDocument As New FlowDocument()

        ' The font size and the font family to be used with the flow documentation.
        flowDocument.FontSize = PRINT_DOC_FONT_SIZE
        flowDocument.FontFamily = PRINT_DOC_FONT_FAMILY

        ' Set the Line stacking strategy to BlockLineHeight so that lines have a consistent spacing between them.
        flowDocument.LineStackingStrategy = LineStackingStrategy.BlockLineHeight

        ' ======================================================================================================================
        flowDocument.Blocks.Add(GetPrintText())
        ' ======================================================================================================================

        ' Set the margins for each editable block.  Set the top and bottom margin to 5 so that sections have some separation
        ' between each other.
        For Each block As Block In flowDocument.Blocks
            ' The bottom margin of 5 keeps sections apart; nested blocks get a left indent of 5
            ' instead.
            block.Margin = New Thickness(0, 0, 0, 5)
            block.Padding = New Thickness(0)

            ' Adjust group header (blue headings).
            If TypeOf block Is Section Then
                For Each contentBlock As Block In CType(block, Section).Blocks
                    contentBlock.Margin = New Thickness(5, 0, 0, 0)
                    contentBlock.Padding = New Thickness(0, 0, 0, 0)
                Next
            End If
        Next

        ' Set the PageWidth so that margins could be handle properly.   
        flowDocument.ColumnWidth = Double.PositiveInfinity

        Return flowDocument
    End Function

    ''' <summary>
    ''' Determines if the features are enabled or disabled for the device id.
    ''' </summary>
    ''' <returns>True if features are enabled to be displayed for the device ID 
    ''' and false otherwise.</returns>
    ''' <remarks>Derived controls can override this function and 
    ''' return false so that the control is not shown.</remarks>
    Protected Overridable Function IsFeatureControlEnabled(Optional ByVal aDeviceDescription As DeviceDescriptionDataSet = Nothing) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Gets titles to be used in the print dialog.
    ''' </summary>
    ''' <returns>The title which is to be displayed in the print dialog.</returns>
    Public Overridable Function GetPrintTitle() As List(Of String)
        Dim titles = New List(Of String)()

        ' With no model, the list comes back empty.
        If Not IsNothing(Model) Then
            ' First line contains the feature's name and device ID.
            titles.Add(String.Format("{0}: {1}", Model.CommandLabel, CType(Model.GuiCmdHeader, CmdDataSet).DeviceInfo.DeviceID))

            ' This class always returns True here, so the disabled line only appears when a
            ' derived control overrides IsFeatureControlEnabled.
            If Not (IsFeatureControlEnabled()) Then
                titles.Add(FeatureControl_PrintHelper.s_BoolToEnableDisableString(False))
            End If
        End If

        Return titles
    End Function

    ''' <summary>
    ''' Displays the print dialog and prints the document.
    ''' </summary>
    ''' <param name="anOwner">Represents the form to which this dialog box belongs.</param>
    ''' <param name="aTitle">The string to be displayed in the print dialog.</param>
    ''' <param name="aDocNames">A collection of additional document names to be displayed in the print dialog.
    ''' Contains details on the first printed page.</param>
    ''' <param name="aPageSetting">Defines settings that apply to a page (Orientation/Margins ... )</param>
    ''' <param name="aFlowDocument">Contains elements that you can use to display and format text, format content, and help user interaction.</param>
    Private Sub PrintData(anOwner As Object, aTitle As String, aDocNames() As String, aPageSetting As System.Drawing.Printing.PageSettings, aFlowDocument As FlowDocument)
        ' Initialize the print dialog.
        Dim pd As New System.Windows.Controls.PrintDialog()

        ' Initialize variables.
        Dim documentPaginatorWrapper As DocumentPaginatorWrapper = Nothing
        ' PageSettings margins are in hundredths of an inch, and WPF uses 1/96-inch units. For
        ' example, 100 becomes 96 and 50 becomes 48.
        Dim pageThickness As New Thickness(aPageSetting.Margins.Left * 96 / 100, aPageSetting.Margins.Top * 96 / 100, aPageSetting.Margins.Right * 96 / 100, aPageSetting.Margins.Bottom * 96 / 100) ' The values are converted
        ' The owner must be a Windows Forms Form. This cast sits outside the Try, so another owner
        ' type throws before the wait cursor is set and the cursor is never reset.
        Dim frmOwner As System.Windows.Forms.Form = DirectCast(anOwner, System.Windows.Forms.Form)

        Dim myPrintServer As PrintServer = Nothing
        Dim printQueueTypes As EnumeratedPrintQueueTypes()
        Dim myPrintQueues As PrintQueueCollection = Nothing
        Dim shareNameTemp As String = Nothing

        ' Get the current print queue in the user setting.
        Dim currentPrintQueue As PrintQueue = LocalPrintServer.GetDefaultPrintQueue()

        ' Display the wait cursor while the printing data is being prepared.
        frmOwner.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Try
            pd.UserPageRangeEnabled = True

            ' Find the network printer object that the user selected.
            If Not String.IsNullOrEmpty(My.Settings.CurrentPrintServer) AndAlso My.Settings.CurrentPrintQueue_ShareName IsNot Nothing Then
                shareNameTemp = My.Settings.CurrentPrintQueue_ShareName
                ' Create a print server.
                myPrintServer = New PrintServer(My.Settings.CurrentPrintServer)
                ' Get the local and connected printers.
                printQueueTypes = New EnumeratedPrintQueueTypes() {EnumeratedPrintQueueTypes.Local, EnumeratedPrintQueueTypes.Connections}
                myPrintServer.GetPrintQueues(printQueueTypes).Dispose()
                ' Now get the connected printers which is either a local or network printer.
                myPrintQueues = myPrintServer.GetPrintQueues()
                ' The saved printer is matched by share name only. With no match, the dialog keeps
                ' its own default and the baseline stays the default queue.
                For Each Prt As PrintQueue In myPrintQueues
                    ' Check if the user selected print queue is inside the collection.
                    If String.Equals(Prt.ShareName, shareNameTemp) Then
                        pd.PrintQueue = Prt
                        currentPrintQueue = Prt
                        Exit For
                    End If
                Next
            End If

            ' Set the PageOrientation in the print dialog depending on the PageSettings.
            Dim thePageOrientation As PrintTicket = pd.PrintTicket
            If aPageSetting.Landscape Then
                thePageOrientation.PageOrientation = System.Printing.PageOrientation.Landscape
            Else
                thePageOrientation.PageOrientation = System.Printing.PageOrientation.Portrait
            End If

            ' A Nothing result from ShowDialog counts as cancel, and nothing is printed.
            If pd.ShowDialog().GetValueOrDefault() Then
                ' Set the PageHeight and PageWidth. If these properties are set to a size smaller than the content - for example, by a user resize of the window - the content is clipped to this setting.
                aFlowDocument.PageHeight = pd.PrintableAreaHeight
                aFlowDocument.PageWidth = pd.PrintableAreaWidth

                ' Set the PagePadding to the flow document so the edges of the printed pages have some margin.
                aFlowDocument.PagePadding = pageThickness

                ' Set the ColumnWidth because of the horizontal scroll bar that results from a single long column that extends off the screen. 
                aFlowDocument.ColumnWidth = aFlowDocument.PageWidth

                If pd.PageRangeSelection = PageRangeSelection.AllPages Then
                    documentPaginatorWrapper =
                        New DocumentPaginatorWrapper(
                            CType(aFlowDocument, IDocumentPaginatorSource).DocumentPaginator,
                            New System.Windows.Size(pd.PrintableAreaWidth, pd.PrintableAreaHeight),
                            pageThickness,
                            New PageRange(CInt(pd.MinPage), CInt(pd.MaxPage)),
                            False,
                            aDocNames,
                            aTitle,
                            PRINT_DOC_TYPEFACE,
                            PRINT_DOC_FONT_SIZE)
                Else
                    'add condition judgement for right print dialog page range selection
                    documentPaginatorWrapper =
                        New DocumentPaginatorWrapper(
                            CType(aFlowDocument, IDocumentPaginatorSource).DocumentPaginator,
                            New System.Windows.Size(pd.PrintableAreaWidth, pd.PrintableAreaHeight),
                            pageThickness,
                            pd.PageRange,
                            True,
                            aDocNames,
                            aTitle,
                            PRINT_DOC_TYPEFACE,
                            PRINT_DOC_FONT_SIZE)
                End If
                ' Print the FlowDocument.
                pd.PrintDocument(documentPaginatorWrapper, aTitle)
            End If

            ' Save the current printer object in the application's local user setting.
            If Not String.Equals(currentPrintQueue.ShareName, pd.PrintQueue.ShareName) Then
                Dim currentPrintQueue_ShareName As New PrintQueueStringProperty
                My.Settings.CurrentPrintServer = pd.PrintQueue.HostingPrintServer.Name
                currentPrintQueue_ShareName.Name = pd.PrintQueue.ShareName
                currentPrintQueue_ShareName.Type = PrintQueueStringPropertyType.ShareName
                My.Settings.CurrentPrintQueue_ShareName = currentPrintQueue_ShareName.Name
                NORLANIA.General.Client.GUILayer.Windows.ApplicationSettings.Save()
            End If
        Catch excep As Exception
            ' Every failure, including one from the printer lookup, ends here as a message box and
            ' is not rethrown.
            System.Windows.MessageBox.Show(excep.Message, excep.Source, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Reset the Windows Form Mouse Cursor to the default for the control.
            frmOwner.Cursor = System.Windows.Forms.Cursors.Default
            If myPrintQueues IsNot Nothing Then
                myPrintQueues.Dispose()
            End If
            If myPrintServer IsNot Nothing Then
                myPrintServer.Dispose()
            End If
        End Try

    End Sub


#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' This event handler is for the Model.BufferDataAsTextWriting event
    ''' </summary>
    ''' <param name="sender">Object sending the event</param>
    ''' <param name="e">Arguments regarding the event</param>
    Private Sub m_dMAP110Model_BufferDataAsTextWriting(sender As System.Object, e As StreamWriterValueEventArgs) Handles m_dMAP110Model.BufferDataAsTextWriting

        ' The text export writes the grid as shown, so rows follow the grid's current column
        ' order.
        ExportDataGridHandler.s_ExportDataGridTXT(e.Value, Me.gvArray)

    End Sub

    ''' <summary>
    ''' This method formats the signal strength and logged cell RSP values displayed in the grid.
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overrides Sub HandleCellFormatting(e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        ' Index -1 is the row header, which has no column to format.
        If -1 < e.ColumnIndex Then
            Dim thisColumn As System.Windows.Forms.DataGridViewColumn = gvArray.Columns(e.ColumnIndex)
            If Not IsNothing(thisColumn) AndAlso Not IsNothing(e.Value) AndAlso Not IsDBNull(e.Value) Then
                Dim column As System.Windows.Forms.DataGridViewTextBoxColumn = TryCast(thisColumn, System.Windows.Forms.DataGridViewTextBoxColumn)
                If Not IsNothing(column) AndAlso Not IsNothing(column.HeaderText) Then
                    ' The columns are found by header prefix, so the conversion follows the key
                    ' even if the column order changes. Only string-typed columns are converted.
                    If column.HeaderText.StartsWith("0-0:240.20;4") Then
                        UpdateSignalStrengthColumn(e, thisColumn)
                    ElseIf column.HeaderText.StartsWith("0-0:240.20;23") Then
                        UpdateLoggedCellRSPColumn(e, thisColumn)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Get the background color based on the RSSI value.
    ''' </summary>
    ''' <param name="aRssi"></param>
    ''' <returns></returns>
    Private Function GetBackColor(ByVal aRssi As String) As System.Drawing.Color
        Dim color As System.Drawing.Color = DefaultBackColor

        If Not String.IsNullOrEmpty(aRssi) AndAlso IsNumeric(aRssi) Then
            ' CInt rounds a fractional numeric string before banding, so "12.6" falls in the
            ' yellow band as 13.
            Dim value As Integer = CInt(aRssi)
            ' Colour bands on the raw value: 0 to 6 gray, 7 to 11 red, 12 to 16 yellow, 17 to 31
            ' lime. Anything else, such as 99 or a non-numeric string, keeps the default back
            ' colour.
            If value >= 0 AndAlso value <= 6 Then
                color = System.Drawing.Color.Gray
            ElseIf value >= 7 AndAlso value <= 11 Then
                color = System.Drawing.Color.Red
            ElseIf value >= 12 AndAlso value <= 16 Then
                color = System.Drawing.Color.Yellow
            ElseIf value >= 17 AndAlso value <= 31 Then
                color = System.Drawing.Color.Lime
            End If
        End If

        Return color
    End Function

    ''' <summary>
    ''' Update signal strength column.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="aColumn"></param>
    Private Sub UpdateSignalStrengthColumn(e As System.Windows.Forms.DataGridViewCellFormattingEventArgs, aColumn As System.Windows.Forms.DataGridViewColumn)
        If aColumn.ValueType Is GetType(System.String) Then
            Dim value As String = CType(e.Value, System.String)
            If Not String.IsNullOrEmpty(value) Then
                e.Value = m_dMAP110Model.GetdBValue(value)
                ' The colour comes from the raw value, not from the dB text just placed in
                ' e.Value.
                e.CellStyle.BackColor = GetBackColor(value)
                e.FormattingApplied = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Update LoggedCellRSP column.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="aColumn"></param>
    Private Sub UpdateLoggedCellRSPColumn(e As System.Windows.Forms.DataGridViewCellFormattingEventArgs, aColumn As System.Windows.Forms.DataGridViewColumn)
        If aColumn.ValueType Is GetType(System.String) Then
            Dim value As String = CType(e.Value, System.String)
            If Not String.IsNullOrEmpty(value) Then
                e.Value = m_dMAP110Model.GetSignalPowerdBValue(value)
                e.FormattingApplied = True
            End If
        End If
    End Sub

#End Region
End Class
