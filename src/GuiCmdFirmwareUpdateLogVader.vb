' Reads a firmware update log as a profile buffer. The inherited profile-buffer reading calls
' CreateProfileBufferChildDialog to show the buffer in a dlgFirmwareUpdateLogVader, and
' HasAllCapturedObjectInfos to check that the dialog holds all capture object data.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common

Public Class GuiCmdFirmwareUpdateLogVader
    Inherits GuiCmdReadProfileBuffer

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub

    Protected Overrides Function CreateProfileBufferChildDialog(ByVal aCommandManager As Commands, ByVal aTranslationManager As Translation, ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aBufferField As DeviceDescriptionDataSet.FieldsRow) As Form
        ' The dialog is always returned. Its Load handler, timestamp skipping and Init(CmdHeader)
        ' are set up only when a buffer field is given.
        Dim childDlg As New dlgFirmwareUpdateLogVader(aCommandManager, aTranslationManager, aCommandAndTreeTextManager, aBufferField)
        If Not IsNothing(aBufferField) Then
            AddHandler childDlg.Load, AddressOf ChildDialog_Load
            childDlg.ctrlProfileFirmware.SkipEntryByInvalidTimeStamp = CommandManager.HasSkipEntryByInvalidTimeStamp(CommandName)
            childDlg.Init(CmdHeader)
        End If
        Return childDlg
    End Function

    Protected Overrides Function HasAllCapturedObjectInfos(ByVal aChildDialog As System.Windows.Forms.Form) As Boolean
        ' DirectCast throws if the form is not a dlgFirmwareUpdateLogVader. True needs both the
        ' capture object list and all captured object values.
        Dim profileDlg As dlgFirmwareUpdateLogVader = DirectCast(aChildDialog, dlgFirmwareUpdateLogVader)
        Return profileDlg.HasCaptureObjectListValue AndAlso profileDlg.HasAllCapturedObjectValues
    End Function

End Class
