' Firmware transfer log view built on the profile buffer control: it supplies its own model
' through CreateModel, points the open and save dialogs at the dMAP110 form's save-as data path
' once that model is initialized, and gives Excel export the main form as owner when none is
' passed.
Imports NORLANIA.MAP.Client.GUILayer.Windows

Partial Public Class dMAP110CUFirmwareTransferLogControl
    Inherits dMAP110ProfileBufferControl

    Private WithEvents m_dMAP110Model As dMAP110CUFirmwareTransferLogModel = Nothing
    Protected ReadOnly Property Model As dMAP110CUFirmwareTransferLogModel
        Get
            Return m_dMAP110Model
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' The cast expects m_Model to hold the model type that CreateModel builds; any other type
        ' makes CType throw, and Nothing gives Nothing.
        m_dMAP110Model = CType(m_Model, dMAP110CUFirmwareTransferLogModel)
        UseGridViewToolTip = False
    End Sub

    Protected Overrides Sub CreateModel()
        m_Model = New dMAP110CUFirmwareTransferLogModel(ParentForm)
    End Sub

    ''' <summary>
    ''' Always returns True once the dialog is set up; an uninitialized model throws instead of
    ''' showing a dialog.
    ''' </summary>
    Protected Overrides Function HandleOpenFileDialogShowing() As Boolean
        If Model.Initialized Then
            dlgOpenFile.RestoreDirectory = True
            dlgOpenFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
        Else
            Throw New InvalidOperationException("Model not initialized (Init method).")
        End If
        Return True
    End Function

    Protected Overrides Sub HandleSaveFileDialogShowing()
        If Model.Initialized Then
            dlgSaveFile.RestoreDirectory = True
            dlgSaveFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
            dlgSaveFile.Title = MAPDialogTitle.GetTitle(NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_SAVEAS"))
        Else
            Throw New InvalidOperationException("Model not initialized (Init method).")
        End If
    End Sub

    ''' <summary>
    ''' Without an owner, the application's main form owns the Excel export.
    ''' </summary>
    Public Overrides Sub HandleOpenWithExcel(Optional ByVal aOwner As IWin32Window = Nothing, Optional ByVal aDefaultWorkbookName As String = Nothing)
        If IsNothing(aOwner) Then
            MyBase.HandleOpenWithExcel(My.Application.ApplicationContext.MainForm, aDefaultWorkbookName)
        Else
            MyBase.HandleOpenWithExcel(aOwner, aDefaultWorkbookName)
        End If
    End Sub

End Class
