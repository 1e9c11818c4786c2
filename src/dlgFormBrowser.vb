Imports System.Drawing.Imaging
Imports System.Reflection


Public Class dlgFormBrowser

#Region "Members"

    Private Property Tracer As General.Common.TracingClass = New General.Common.TracingClass(Me.GetType.Name, General.Common.TracingDataSet.Owners.BUILDERTOOLS, True, True)
    Private Property formImage As Bitmap
    Const initPath As String = "C:\TEMP\"
    Const filePostfix As String = ".jpg"

#End Region

#Region "Constructors"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' This handles FormClosing despite its name, so opened forms are disposed before the dialog
    ''' closes.
    ''' </summary>
    Private Sub dlgFormBrowser_Disposed(sender As Object, e As EventArgs) Handles Me.FormClosing
        CloseAllForms()
        For Each row As dlgFormBrowserDataSet.ValidFormsRow In dsFormBrowser.ValidForms.Rows
            DirectCast(row.FormObject, Form).Dispose()
        Next
    End Sub

#End Region

#Region "Methods"

    Private Shared FormState As FormBrowserStates
    Private Shared StatusExporting As String = "Exporting"
    Private Shared StatusLoading As String = "Loading"
    Private Shared StatusReady As String = "Ready"
    Dim openedForms As List(Of Form) = New List(Of Form)

    Private Sub dlgFormBrowser_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Set Form State
        UpdateFormState(FormBrowserStates.Loading)
        'Init Form controls
        InitControls()
        'Set form state
        UpdateFormState(FormBrowserStates.Ready)
    End Sub


#Region "Form Browser Functions"
    ''' <summary>
    ''' Sets label text and color
    ''' </summary>
    ''' <param name="aState">Form state --> FormState</param>
    Private Sub UpdateFormState(ByRef aState As FormBrowserStates)

        Dim state As String = Nothing

        Select Case aState
            Case FormBrowserStates.Loading
                state = StatusLoading
            Case FormBrowserStates.Exporting
                state = StatusExporting
            Case FormBrowserStates.Ready
                state = StatusReady
            Case Else
                state = "State? Good question..."
        End Select

        lblStatus.Text = state


    End Sub

#End Region

#Region "Controls Operations"


    ''' <summary>
    ''' Initializes dialog - controls, forms etc.
    ''' </summary>
    Private Sub InitControls()
        'Set text
        MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, "")
        'Fill path
        txtExportPath.Text = initPath
        ' Mono sizes a tool strip box to its text; the box keeps the width of txtExportPath.Size in the resources.
        txtExportPath.TextBox.MinimumSize = New Size(300, 0)

        'Inititialize Status Bar
        Dim value As Integer = 0
        Dim maximum As Integer = 1
        InitStatusbar(value, maximum)
    End Sub


#End Region

#Region "Status Bar"

    ''' <summary>
    ''' Initializes status bar
    ''' </summary>
    ''' <param name="aValue">Value --> ByRef Integer</param>
    ''' <param name="aMaximum">Maximum value --> ByRef Integer</param>
    Private Sub InitStatusbar(ByRef aValue As Integer, ByRef aMaximum As Integer)
        ' An empty selection or table passes Count - 1 = -1, which becomes 0 here.
        If aMaximum < 0 Then
            aMaximum = 0
        End If
        'set maximum value
        prgStatus.Maximum = aMaximum
        'set initial value
        UpdateStatusbar(aValue)
    End Sub

#End Region

#Region "Form Handling"

    ''' <summary>
    ''' Loads all implemented progress classes to dialog
    ''' </summary>
    Private Sub LoadForms() Handles Me.Shown
        Dim validForm As dlgFormBrowserDataSet.ValidFormsRow = Nothing
        Dim invalidForm As dlgFormBrowserDataSet.InvalidFormsRow = Nothing
        Dim assemblyList As List(Of Assembly) = New List(Of Assembly)
        Dim formType As Type = GetType(Form)
        Dim currentForm As Form = Nothing
        Dim value As Integer = 0
        Dim max As Integer = 1
        UpdateFormState(FormBrowserStates.Loading)
        ' DataSet.Clear empties every table in the dataset, including InvalidForms.
        dsFormBrowser.ValidForms.DataSet.Clear()
        dsFormBrowser.InvalidForms.DataSet.Clear()
        'Add assemblies
        assemblyList.Add(Me.GetType().Assembly)
        ' A relative path is resolved against the current directory. A missing file throws out of
        ' this Shown handler.
        assemblyList.Add(Reflection.Assembly.LoadFrom("NORLANIA.General.Client.GUILayer.Windows.dll"))
        assemblyList.Add(Reflection.Assembly.LoadFrom("NORLANIA.MAP.Client.GUILayer.Windows.dll"))

        For Each ass As Assembly In assemblyList
            max += ass.GetTypes.Count
        Next
        'Initialize progress bar
        InitStatusbar(value, max - 1)
        'Process assemblies
        For Each ass As Assembly In assemblyList
            'Process classes in assembly
            For Each clazz As Type In ass.GetTypes
                'Update progress bar
                value += 1
                UpdateStatusbar(value)

                If clazz.IsSubclassOf(formType) Then
                    'Add form
                    Try
                        ' Activator.CreateInstance needs a public parameterless constructor; types
                        ' without one, and forms whose constructor throws, are listed as invalid
                        ' instead of stopping the scan.
                        currentForm = DirectCast(Activator.CreateInstance(clazz), Form)
                        validForm = dsFormBrowser.ValidForms.NewValidFormsRow
                        validForm.Name = currentForm.Name
                        validForm.Title = currentForm.Text
                        validForm.Width = currentForm.Width
                        validForm.Height = currentForm.Height
                        ' The first comma-separated part of AssemblyQualifiedName is the full type
                        ' name. For example, "Ns.dlgX, Lib, Version=..." gives "Ns.dlgX".
                        validForm.AssemblyName = currentForm.GetType.AssemblyQualifiedName.Split(","c)(0)
                        ' The created instance is kept in the row and reused for showing and
                        ' exporting until it is disposed.
                        validForm.FormObject = currentForm
                        dsFormBrowser.ValidForms.Rows.Add(validForm)
                    Catch ex As Exception
                        'Add invalid form

                        invalidForm = dsFormBrowser.InvalidForms.NewInvalidFormsRow
                        invalidForm.Name = clazz.Name
                        invalidForm.AssemblyName = clazz.AssemblyQualifiedName.Split(","c)(0)
                        invalidForm.Exception = ex.Message

                        ' An exception thrown inside the form's constructor arrives wrapped in a
                        ' TargetInvocationException, so the real cause is only in InnerException.
                        If Not IsNothing(ex.InnerException) Then
                            invalidForm.InnerException = ex.InnerException.Message
                        End If

                        ' The stack trace is kept in RowError rather than in a bound column.
                        invalidForm.RowError = ex.StackTrace
                        dsFormBrowser.InvalidForms.Rows.Add(invalidForm)
                    End Try

                End If
            Next
        Next
        UpdateFormState(FormBrowserStates.Ready)
    End Sub

#End Region

#End Region

#Region "Status Bar"

    ''' <summary>
    ''' Update status bar
    ''' </summary>
    ''' <param name="aProgress"></param>
    Private Sub UpdateStatusbar(ByVal aProgress As Integer)
        ' Values above Maximum are clamped, so callers may overshoot the bar.
        If aProgress > prgStatus.Maximum Then
            aProgress = prgStatus.Maximum
        End If
        prgStatus.Value = aProgress
        ' reset value to 0 for better visual rerformance (otherwise progressbar need long time to show)
        If prgStatus.Value.Equals(prgStatus.Maximum) Then
            prgStatus.Value = 0
        End If

        ' This lets the UI repaint during loops on the UI thread. It also processes clicks, so
        ' other handlers can run in the middle of a loop.
        Application.DoEvents()

    End Sub

#End Region

#Region "Control Events"

    Private Sub pbStatus_DoubleClick(sender As System.Object, e As System.EventArgs) Handles prgStatus.DoubleClick
        ' Double-clicking the bar toggles whether it is shown.
        prgStatus.Visible = Not prgStatus.Visible
    End Sub


    Private Sub cmdExportAllForms_Click(sender As Object, e As EventArgs) Handles cmdExportAllForms.Click
        ExportAllForms()
    End Sub

    Private Sub cmdExportSelectedForms_Click(sender As Object, e As EventArgs) Handles cmdExportSelectedForms.Click
        ExportSelectedForms()
    End Sub

    Private Sub cmdCloseAllForms_Click(sender As Object, e As EventArgs) Handles cmdCloseAllForms.Click
        CloseAllForms()
    End Sub

    Private Sub gvValidForms_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvValidForms.CellContentDoubleClick
        ' A RowIndex of -1 is the header row.
        If e.RowIndex >= 0 Then
            ShowSelectedForm(e.RowIndex)
        End If
    End Sub

    Private Sub cmdBrowseFolder_Click(sender As Object, e As EventArgs) Handles cmdBrowseFolder.Click
        HandleBrowseFolderDialog()
    End Sub
#End Region

#Region "Form Handling"

    ''' <summary>
    ''' Closes all opened forms
    ''' </summary>
    Private Sub CloseAllForms()

        For Each openedForm As Form In openedForms
            CloseForm(openedForm)
        Next

        openedForms.Clear()
    End Sub

    ''' <summary>
    ''' Closes form
    ''' </summary>
    ''' <param name="aForm">Form to close --> ByRef Form</param>
    Private Sub CloseForm(ByRef aForm As Form)
        aForm.Dispose()
    End Sub

    ''' <summary>
    ''' Exports all available forms as JPG files
    ''' </summary>
    Private Sub ExportAllForms()

        Dim currentForm As Form = Nothing

        'Initialize progress bar
        Dim value As Integer = 0
        ' With 5 rows the maximum is 4, while value runs from 1 to 5 and the last step is clamped.
        Dim maximum As Integer = dsFormBrowser.ValidForms.Rows.Count - 1
        InitStatusbar(value, maximum)

        For Each sd As dlgFormBrowserDataSet.ValidFormsRow In dsFormBrowser.ValidForms.Rows()

            'Update progress bar
            value += 1
            UpdateStatusbar(value)

            currentForm = DirectCast(sd.FormObject, Form)

            currentForm = GetForm(currentForm)
            'Export form
            ExportForm(currentForm)
        Next

    End Sub

    ''' <summary>
    ''' Export selected forms as JPG files
    ''' </summary>
    Private Sub ExportSelectedForms()
        Dim currentForm As Form = Nothing
        Dim value As Integer = 0
        Dim maximum As Integer = dgvValidForms.SelectedRows.Count - 1

        UpdateFormState(FormBrowserStates.Exporting)
        InitStatusbar(value, maximum)

        For Each sd As DataGridViewRow In dgvValidForms.SelectedRows()

            'Update progress bar
            value += 1
            UpdateStatusbar(value)

            ' The grid is bound through bsFormBrowser, so the data row is reached through the
            ' DataRowView.
            currentForm = DirectCast(CType(sd.DataBoundItem, DataRowView).Row, dlgFormBrowserDataSet.ValidFormsRow).FormObject

            currentForm = GetForm(currentForm)
            'Export form
            ExportForm(currentForm)
        Next

        UpdateFormState(FormBrowserStates.Ready)

    End Sub

    ''' <summary>
    ''' Shows selected form
    ''' </summary>
    ''' <param name="aIndex">Index of selected row --> Integer</param>
    Private Sub ShowSelectedForm(aIndex As Integer)
        Dim currentForm As Form = DirectCast(CType(dgvValidForms.Rows(aIndex).DataBoundItem, DataRowView).Row, dlgFormBrowserDataSet.ValidFormsRow).FormObject
        currentForm = GetForm(currentForm)

        currentForm.Show()

        ' Every shown form is tracked so Close All and closing this dialog dispose it.
        ' Double-clicking the same row again adds the same instance again.
        openedForms.Add(currentForm)
    End Sub

    ''' <summary>
    ''' Checkes for form
    ''' </summary>
    ''' <param name="aForm">Form to check --> Form</param>
    ''' <returns>Valid form --> Form</returns>
    Private Function GetForm(aForm As Form) As Form

        If (IsNothing(aForm)) Or aForm.IsDisposed Then
            ' The new instance is not written back to the row, so a disposed row form is recreated
            ' on every later use.
            aForm = Activator.CreateInstance(aForm.GetType)
        End If

        Return aForm

    End Function

#End Region

#Region "Export Operations"


    ''' <summary>
    ''' Exporta AFG form as JPG file
    ''' </summary>
    ''' <param name="aForm">Form to export</param>
    Private Sub ExportForm(aForm As Form)
        ' Mono does not throw an exception of the form's Load out of Show(); it hands it to
        ' Application.ThreadException, which ends the program when nobody handles it. Kept here,
        ' it is thrown into the Try below instead.
        Dim loadError As Exception = Nothing
        Dim keepLoadError As System.Threading.ThreadExceptionEventHandler = Sub(sender, e) loadError = e.Exception
        AddHandler Application.ThreadException, keepLoadError
        Try
            ' CopyFromScreen reads screen pixels, so the form must be visible and painted first.
            ' Any window lying over it ends up in the image.
            aForm.Show()
            Application.DoEvents()
            If loadError IsNot Nothing Then Throw loadError
            ' This gives the window time to finish painting before capture.
            System.Threading.Thread.Sleep(350)
            GetFormImage(aForm)
            ' The file is named after the form's Name, so two forms with the same Name overwrite
            ' each other's file.
            formImage.Save(IO.Path.Combine(txtExportPath.Text, aForm.Name & filePostfix), System.Drawing.Imaging.ImageFormat.Jpeg)
        Catch ex As Exception
            ' Failures go only to the console; the loop continues with the next form.
            Console.WriteLine("Sth is strange: " & ex.Message)
        Finally
            ' The form is disposed after every export attempt, even one opened from the grid.
            ' GetForm then creates a new instance on the next use.
            CloseForm(aForm)
            RemoveHandler Application.ThreadException, keepLoadError
        End Try
    End Sub

    ''' <summary>
    ''' Captures screen
    ''' </summary>
    ''' <param name="aForm">Screen to capture --> Form</param>
    Private Sub GetFormImage(aForm As Form)
        Using MyGraphics As Graphics = Me.CreateGraphics()
            Dim s As Size = aForm.Size

            If formImage IsNot Nothing Then formImage.Dispose()
            formImage = New Bitmap(s.Width, s.Height, MyGraphics)

            Using memoryGraphics As Graphics = Graphics.FromImage(formImage)
                Me.PointToClient(aForm.Location)
                ' Location is in screen coordinates for a top-level form. The bitmap has the form's outer
                ' size, including border and title bar.
                memoryGraphics.CopyFromScreen(aForm.Location.X, aForm.Location.Y, 0, 0, s)
            End Using
        End Using

    End Sub

    Private Sub txtExportPath_LostFocus(sender As Object, e As EventArgs) Handles txtExportPath.LostFocus, txtExportPath.TextChanged
        CheckExportPath()
    End Sub

    Private Sub CheckExportPath()
        ' Both export buttons depend on the folder existing. This is checked whenever the path
        ' changes (Mono raises LostFocus of a path box in the tool strip's overflow only after a
        ' click on Export has run), on LostFocus and after browsing.
        If IO.Directory.Exists(txtExportPath.Text) Then
            epvFormBrowser.Clear()
            cmdExportAllForms.Enabled = True
            cmdExportSelectedForms.Enabled = True
        Else
            epvFormBrowser.SetError(txtExportPath.Control, "Directory doesn't exist")
            cmdExportAllForms.Enabled = False
            cmdExportSelectedForms.Enabled = False
        End If
    End Sub

#End Region

#Region "Dialog Handlers"

#Region "BrowseFolderDialog"

    ''' <summary>
    ''' Handles browse folder dialog
    ''' </summary>
    Private Sub HandleBrowseFolderDialog()
        ' Starting the dialog at the current text lets the user change only part of the path.
        dlgBrowseFolder.SelectedPath = txtExportPath.Text

        If (dlgBrowseFolder.ShowDialog() = DialogResult.OK) Then
            txtExportPath.Text = dlgBrowseFolder.SelectedPath
            CheckExportPath()
        End If
    End Sub

#End Region

#End Region

#Region "Inner Classes"

    Private Enum FormBrowserStates
        Ready
        Loading
        Exporting
    End Enum

#End Region

End Class
