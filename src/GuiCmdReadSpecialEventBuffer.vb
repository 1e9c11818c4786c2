' Reads the meter's special event buffer in one open-and-close session and shows its entries in a
' dlgSpecialEventBuffer. ExecuteCommand closes any earlier child dialogs and runs the read. It
' then takes the first child field under the buffer reference. If that field has entries, it
' builds and initialises the dialog and publishes it as NewChildDialog; otherwise it appends a
' no-data message. When the dialog loads, users allowed to see test information also get the model
' error report appended to the command message.
Option Explicit On
Option Strict On

Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

''' <summary>
'''       implements the special event buffer of the meter.
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdReadSpecialEventBuffer
    Inherits GuiCmdBaseClass

#Region "Command methods, Properties"
    ''' <summary>
    ''' Narrows the base header to the special event header type. CreateCmdHeader supplies that
    ''' type; any other header makes the cast throw InvalidCastException.
    ''' </summary>
    Protected ReadOnly Property CmdHeader() As CmdHeaderReadSpecialEventHeaderDataSet
        Get
            Return CType(MyBase.CmdHeader, CmdHeaderReadSpecialEventHeaderDataSet)
        End Get
    End Property
    Protected ReadOnly Property CmdData() As DeviceDescriptionDataSet
        Get
            Return CType(MyBase.CmdData, DeviceDescriptionDataSet)
        End Get
    End Property

    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property
    ''' <summary>
    ''' Declared WithEvents so the dialog's Load event reaches the handler at the end of the class.
    ''' </summary>
    Private WithEvents m_dlgSpecialEventBuffer As dlgSpecialEventBuffer = Nothing

    ''--- Property(s) ---
    Protected Overrides ReadOnly Property ChildDialogExists() As Boolean
        Get
            ' Checks the type as well as presence, so a child dialog of some other type does not
            ' count as existing.
            Return (Not IsNothing(NewChildDialog) _
                    AndAlso TypeOf (NewChildDialog) Is dlgSpecialEventBuffer)
        End Get
    End Property

#End Region

#Region "Command methods, override members"
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub
    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderReadSpecialEventHeaderDataSet()
    End Function

    Protected Overrides Function CreateChildDialog() As ICommandResultTool
        ' Builds a dialog with no field and no data, unlike the populated one that ExecuteCommand
        ' creates after a successful read.
        Return New dlgSpecialEventBuffer(CommandManager, TranslationManager, CommandAndTreeTextManager, Nothing, Nothing, DeviceInfos)
    End Function

    Protected Overrides Sub ExecuteCommand()
        Tracer.Trace("ExecuteCommand", TracingDataSet.VerboseLevels.INFO)
        'Init dialog data
        Me.CloseChildren()
        DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.READ_CMD)
        If String.IsNullOrEmpty(CommandErrorMessage) Then
            ' An empty buffer shows up as this first child field having no children of its own.
            Dim ObjectRef As DeviceDescriptionDataSet.FieldsRow = CmdHeader.GetModelObjectReference(CmdData, CmdHeader.CosemAttributeReferences.Buffer).ChildFields(0)
            If ObjectRef.ChildFields.Length = 0 Then
                ' Appends to the message rather than replacing it, and no dialog is published.
                CommandMessage += vbTab & MessageCenter.GetMessage("IDS_NoData")
                Exit Sub
            End If
            m_dlgSpecialEventBuffer = New dlgSpecialEventBuffer(CommandManager, TranslationManager, CommandAndTreeTextManager, ObjectRef, CmdData, DeviceInfos)
            m_dlgSpecialEventBuffer.Init(CmdHeader)
            'Show dialog
            NewChildDialog = m_dlgSpecialEventBuffer
        Else
            ' On error, the command's error text replaces any message built so far.
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        End If
    End Sub

    Private Sub m_dlgSpecialEventBuffer_Load(sender As Object, e As EventArgs) Handles m_dlgSpecialEventBuffer.Load
        ' The report is added only when the client allows test information and the model data set
        ' actually has errors.
        If MAP110Client.ReportTestInfoAllowed AndAlso CmdData.HasErrors Then
            CommandMessage += vbCrLf & "Device model error report (shown only to 'NORLANIA Development' user!):" & vbCrLf & CmdData.GetErrorReport()
        End If
    End Sub

#End Region

End Class
