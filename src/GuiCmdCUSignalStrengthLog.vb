' Reads the CU signal strength log as a profile buffer. The inherited profile-buffer reading calls
' CreateProfileBufferChildDialog to show the buffer in a dlgCUSignalStrengthLogBuffer, and
' HasAllCapturedObjectInfos to ask that dialog whether the capture object data is complete.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common


Public Class GuiCmdCUSignalStrengthLog
    Inherits GuiCmdReadProfileBuffer

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub

    '/// <summary>gibt ein kodiertes Profilbuffer Child-Fenster zurück </summary>
    Protected Overrides Function CreateProfileBufferChildDialog(ByVal aCommandManager As Commands, ByVal aTranslationManager As Translation, ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aBufferField As DeviceDescriptionDataSet.FieldsRow) As Form
        ' The dialog is always created. Its Load handler, timestamp skipping and Init(CmdHeader)
        ' are set up only when a buffer field exists; otherwise it is returned without them.
        Dim childDlg As New dlgCUSignalStrengthLogBuffer(aCommandManager, aTranslationManager, aCommandAndTreeTextManager, aBufferField)
        If Not IsNothing(aBufferField) Then
            AddHandler childDlg.Load, AddressOf ChildDialog_Load
            childDlg.ctrlProfileBuffer.SkipEntryByInvalidTimeStamp = CommandManager.HasSkipEntryByInvalidTimeStamp(CommandName)
            childDlg.Init(CmdHeader)
        End If
        Return childDlg
    End Function

    '/// <summary>Wurden alle capture Objects gelesen?</summary>
    Protected Overrides Function HasAllCapturedObjectInfos(ByVal aChildDialog As System.Windows.Forms.Form) As Boolean
        ' CType throws if the form passed in is not a dlgCUSignalStrengthLogBuffer. Both the
        ' capture object list and every captured object value must be present for True.
        Dim profileDlg As dlgCUSignalStrengthLogBuffer = CType(aChildDialog, dlgCUSignalStrengthLogBuffer)
        Return profileDlg.HasCaptureObjectListValue AndAlso profileDlg.HasAllCapturedObjectValues
    End Function
End Class
