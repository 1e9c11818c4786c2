' Runs a security system command through a device session and exports the values it returns to an
' Excel workbook. ReadValues keeps the command's XML result as an XPath document. ExecuteCommand
' sends the command, updates the client and then calls UpdatePostCommDlgValues, which reads that
' document, so ReadValues must have filled it first. The export opens a workbook from the
' template, writes the device ids to the first three rows and one row per returned item, and shows
' any failure in a message dialog instead of rethrowing it.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Client.GUILayer.Windows.MessageDialog
Imports NORLANIA.General.Common
Imports NORLANIA.General.Server.LateBindingComponents
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.ClientBase.WPF
Imports NORLANIA.dMAP.WPF.CS


Public Class GuiCmdSecuritySystem
    Inherits GuiCmdBase

    Private m_oXml As System.Xml.XPath.XPathDocument = Nothing

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

    End Sub

    ''' <summary>
    ''' reads the xml from the gui layer (aReader)
    ''' </summary>
    ''' <param name="rReader"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub ReadValues(ByRef rReader As System.Xml.XmlTextReader)
        Me.m_oXml = New System.Xml.XPath.XPathDocument(rReader, System.Xml.XmlSpace.None)
    End Sub


    Protected Overrides Sub ExecuteCommand()
        SetXmlCommand(Me.CommandName, GuiCmdBase.CBlCommandTypes(CommandType))
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)

        Me.MAP110Client.Update()
        ' Now fill the command dialog if necessary (used by commands for setting values)
        UpdatePostCommDlgValues()
    End Sub

    Protected Overrides Function GetExcelTemplateName() As String
        Dim sTemplate As String = MyBase.GetExcelTemplateName
        ' Falls back to "SecuritySystem" when the base class supplies no template name.
        If String.IsNullOrEmpty(sTemplate) Then
            sTemplate = "SecuritySystem"
        End If
        Return sTemplate
    End Function

    ''' <summary>
    ''' Update the comm dialog values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdatePostCommDlgValues()
        'Update the dialog values

        Dim XItems As System.Xml.XPath.XPathNodeIterator = m_oXml.CreateNavigator.Select(CommandName & "/*")
        ' With no items, no workbook is created and no progress is shown. Otherwise the progress
        ' bar runs from 0 to the item count, one step per row.
        If XItems.Count > 0 Then
            Using progress As New PercentageProgressSplash(Me.MAP110Client, My.Resources.MAPMessages.IDS_PROGRESS_SPLASH_DEFAULT_TITLE, 0, XItems.Count, True, False, 1)
                Dim oldCu As Globalization.CultureInfo = Nothing
                Dim gipXLS As NORLANIA.General.Common.IExcelProxy = Nothing
                Try
                    gipXLS = New ExcelProxyClass
                    Try

                        oldCu = System.Threading.Thread.CurrentThread.CurrentCulture
                        ' The thread culture is en-US for the whole export and is restored in
                        ' Finally, also when the export fails.
                        System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")

                        Dim sTemplate As String = GetExcelTemplateFileName()
                        If Not String.IsNullOrEmpty(sTemplate) Then
                            gipXLS.NewWorkbookAs(sTemplate)

                            gipXLS.ActiveWorksheetName = "data"

                            Me.DeviceInfos.DlmsDeviceId.ToString()

                            ' Rows 1 to 3 of column 2 on the data sheet hold the device id, model
                            ' id and configuration id, so items start on row 4.
                            gipXLS.ActiveWorksheetCell(1, 2) = Me.DeviceInfos.DlmsDeviceId
                            gipXLS.ActiveWorksheetCell(2, 2) = Me.DeviceInfos.ModelId
                            gipXLS.ActiveWorksheetCell(3, 2) = Me.DeviceInfos.ConfigId

                            Dim _Row As Integer = 3
                            Dim _Col As Integer = 1

                            ' Each item fills one row: its element name in column 1, then the
                            ' value of its first child and of each following sibling in columns 2,
                            ' 3 and onward. For example, an item A with children 1 and 2 gives row
                            ' 4 as A, 1, 2. An item without children keeps the navigator on
                            ' itself, so column 2 gets the item's own value.
                            While XItems.MoveNext
                                _Row += 1
                                _Col = 1
                                gipXLS.ActiveWorksheetCell(_Row, _Col) = XItems.Current.Name
                                _Col += 1
                                Dim oItem As System.Xml.XPath.XPathNavigator = XItems.Current.Clone()
                                Dim bHasChildren As Boolean = oItem.MoveToFirstChild()
                                gipXLS.ActiveWorksheetCell(_Row, _Col) = oItem.Value
                                _Col += 1

                                While bHasChildren AndAlso oItem.MoveToNext()
                                    gipXLS.ActiveWorksheetCell(_Row, _Col) = oItem.Value
                                    _Col += 1
                                End While
                                progress.Increment(1, $"Table item {_Row}")
                            End While
                            gipXLS.Visible = True
                        Else
                            Throw New GUIException(Me, GetMessage("IDS_SECURITY_SYSTEM_XLT_NOT_FOUND"))
                        End If
                    Catch ex As Exception
                        ' flag thrown exception as to be handled
                        If IsNothing(ex.InnerException) Then
                            Throw New Exception(ex.Message, ex)
                        Else
                            Throw
                        End If
                    Finally
                        ' The proxy is disposed and the culture restored whether or not the export
                        ' succeeded.
                        DirectCast(gipXLS, IDisposable).Dispose()
                        System.Threading.Thread.CurrentThread.CurrentCulture = oldCu
                    End Try
                Catch maex As Exception
                    ' Any export failure, including a missing template, is shown to the user here
                    ' and not passed on to the caller.
                    EndUserMessageDialog.Show(Me.MAP110Client, "Excel Export", maex.Message, maex, ReportSeverityLevels.Error, FormStartPosition.CenterParent)
                End Try
            End Using
        End If
    End Sub


End Class
