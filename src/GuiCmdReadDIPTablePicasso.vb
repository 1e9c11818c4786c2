' Runs the DIP table read command and shows the result in a dlgDIPTablePicasso child dialog, or
' loads saved data from a file into that dialog. ExecuteCommand performs the read in a session
' that is opened and closed, and only on success builds the WPF device information and a new
' dialog. LoadChildDialogData reuses an open dialog of this type, or else closes the others and
' creates one. On both paths, the model references are set on a new dialog before Init receives
' the header.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common

Public Class GuiCmdReadDIPTablePicasso
    Inherits GuiCmdBaseClass
    ''' <summary>
    ''' Narrows the base header to its typed form. The DirectCast throws unless the header is a
    ''' CmdHeaderReadDIPTablePicassoDataSet, as produced by CreateCmdHeader.
    ''' </summary>
    Protected ReadOnly Property CmdHeader() As CmdHeaderReadDIPTablePicassoDataSet
        Get
            Return DirectCast(MyBase.CmdHeader, CmdHeaderReadDIPTablePicassoDataSet)
        End Get
    End Property

    ''' <summary>
    ''' True only when a child dialog exists and it is a dlgDIPTablePicasso, so a dialog of another
    ''' type is replaced rather than reused.
    ''' </summary>
    Protected Overrides ReadOnly Property ChildDialogExists() As Boolean
        Get
            Return Not IsNothing(NewChildDialog) AndAlso TypeOf NewChildDialog Is dlgDIPTablePicasso
        End Get
    End Property

    Public Sub New(ByRef aMainForm As dMAP110, _
                            ByVal aCmdName As String, _
                            ByVal aCmdType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)

    End Sub

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
        MyBase.new(aMainForm, aCmdHeader)
    End Sub

    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderReadDIPTablePicassoDataSet
    End Function

    Protected Overrides Function CreateChildDialog() As ICommandResultTool
        Return New dlgDIPTablePicasso(Me, CommandManager, CommandAndTreeTextManager)
    End Function

    Protected Overrides Sub ExecuteCommand()
        Tracer.Trace("ExecuteCommand", NORLANIA.General.Common.TracingDataSet.VerboseLevels.Normal)
        ' Open child dialogs are closed before the read, so a successful read creates a fresh
        ' dialog rather than refreshing an old one.
        CloseChildren()
        DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.Unknown)

        ' An empty CommandErrorMessage after DoExecute counts as success; otherwise the error text
        ' for this command replaces the message.
        If String.IsNullOrEmpty(CommandErrorMessage) Then
            WpfDeviceInformation = Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, CmdData)

            Dim aDlg As New dlgDIPTablePicasso(Me, CommandManager, CommandAndTreeTextManager)
            Dim aModelInfo = GetModelReferences(CmdHeader.ModelMapping)
            aDlg.ModelInfo = aModelInfo
            aDlg.Init(CmdHeader)
            NewChildDialog = aDlg
        Else
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        End If
    End Sub
    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        Dim aOpenReturnValue As Boolean = False

        If IsNothing(aCommandDataLoader) Then
            aErrorPrompt = My.Resources.MAPMessages.IDS_INVALID_FILE_DATA
            aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR

            Return False
        End If

        ' Error text from the loader fills the prompt and the title, falling back to the generic
        ' file-open title, but loading still continues below.
        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then

            aErrorPrompt = aCommandDataLoader.ErrorText
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
                aErrorTitle = aCommandDataLoader.ErrorTitle
            Else
                aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
            End If


        End If

        Dim aDeviceDescriptionDataSet As NORLANIA.MAP.Common.DeviceDescriptionDataSet = MAP110Client.ActiveDocument.DeviceDescription

        ' Without a device description on the active document, nothing is loaded and False is
        ' returned. Device information is rebuilt from the file's device and model IDs only, with
        ' the remaining fields left as Nothing.
        If Not IsNothing(aDeviceDescriptionDataSet) Then
            DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)
            WpfDeviceInformation = Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, aDeviceDescriptionDataSet)

            Dim aChildDlg As ICommandResultTool = Nothing

            If ChildDialogExists Then
                aChildDlg = NewChildDialog
            Else
                CloseChildren()
                NewChildDialog = Nothing
                aChildDlg = CreateChildDialog()
                Dim aModelInfo = GetModelReferences(CmdHeader.ModelMapping)
                CType(aChildDlg, dlgDIPTablePicasso).ModelInfo = aModelInfo
                aChildDlg.Init(CmdHeader)
            End If

            aChildDlg.Open(aCommandDataLoader.FileName)
            NewChildDialog = aChildDlg
            aOpenReturnValue = True
        End If

        Return aOpenReturnValue
    End Function
End Class
