' Supplies a profile-buffer read command whose result window is a firmware-transfer-log buffer
' dialog. The two overrides here build that dialog and decide whether every captured object has
' been obtained.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client

Public Class GuiCmdCUFirmwareTransferLog
    Inherits GuiCmdReadProfileBuffer


#Region "- - - - - Constructors - - - - - - - - - - - - - - - - - - - - - - - -"

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub
#End Region

    Protected Overrides Function CreateProfileBufferChildDialog(aCommandManager As Commands, aTranslationManager As Translation, aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, aBufferField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow) As System.Windows.Forms.Form

        Dim dlg As New dlgCUFirmwareTransferLogBuffer(aCommandManager, aTranslationManager, aCommandAndTreeTextManager, aBufferField)

        ' Without a buffer field the dialog comes back bare: it gets no load handler, no
        ' timestamp-skip setting and no Init from the header.
        If Not IsNothing(aBufferField) Then
            AddHandler dlg.Load, AddressOf ChildDialog_Load

            dlg.ctrlProfileBuffer.SkipEntryByInvalidTimeStamp = CommandManager.HasSkipEntryByInvalidTimeStamp(CommandName)
            dlg.Init(CmdHeader)
        End If


        Return dlg
    End Function

    Protected Overrides Function HasAllCapturedObjectInfos(ByVal aChildDialog As System.Windows.Forms.Form) As Boolean
        Dim pb As dlgCUFirmwareTransferLogBuffer = aChildDialog
        ' Both the capture-object list and all captured values must be present. The implicit
        ' conversion throws if the form is not this dialog type.
        Return pb.HasCaptureObjectListValue AndAlso pb.HasAllCapturedObjectValues
    End Function


End Class
