Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Firmware update log view. The model comes from CreateModel and is exposed in typed form through
''' Model.
''' </summary>
Public Class dMAP110FirmwareUpdateLogVaderControl

#Region " Construction and Destruction "

    'dMAP110BaseControl is TypeFix (=always of same type)
    ''' <summary>
    ''' Initializes a new instance of the <see cref="dMAP110ProfileBufferControl" /> class; specific for the <see cref="dMAP110Model" />.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The cast expects m_Model to already hold the model built by CreateModel. Any other model
        ' type makes CType throw InvalidCastException.
        m_dMAP110Model = CType(m_Model, dMAP110FirmwareUpdateLogVaderModel)

        'Do not show tooltips for compact profiles and variable temp profiles
        MyBase.UseGridViewToolTip = False

    End Sub

#End Region

#Region " Destruction "

#End Region

#Region " Methods "

    ''' <summary>
    ''' Creates the model.
    ''' </summary>
    Protected Overrides Sub CreateModel()
        m_Model = New dMAP110FirmwareUpdateLogVaderModel(ParentForm)
    End Sub

    ''' <summary>
    ''' Both file dialogs start in the application's save-as data folder. An uninitialized model
    ''' throws here, so True is returned only after the folder has been set.
    ''' </summary>
    Protected Overrides Function HandleOpenFileDialogShowing() As Boolean
        ' call Init-method of model
        If Model.Initialized Then
            ' RestoreDirectory puts the process working directory back after the dialog closes, so
            ' browsing here does not change later relative paths.
            dlgOpenFile.RestoreDirectory = True
            dlgOpenFile.InitialDirectory = dMAP110.MySaveAsDataPath
        Else
            Throw New InvalidOperationException("Model not initialized (Init method).")
        End If
        Return True
    End Function

    Protected Overrides Sub HandleSaveFileDialogShowing()
        ' call Init-method of model
        If Model.Initialized Then
            dlgSaveFile.RestoreDirectory = True
            dlgSaveFile.InitialDirectory = dMAP110.MySaveAsDataPath
            dlgSaveFile.Title = MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_SAVEAS"))
        Else
            Throw New InvalidOperationException("Model not initialized (Init method).")
        End If
    End Sub

    ''' <summary>
    ''' Opens arraysfield in Excel
    ''' </summary>
    ''' <param name="aDefaultWorkbookName"></param>
    ''' <remarks></remarks>
    Public Overrides Sub HandleOpenWithExcel(Optional ByVal aOwner As System.Windows.Forms.IWin32Window = Nothing, _
                                             Optional ByVal aDefaultWorkbookName As String = Nothing)

        ' Without an owner, the Excel export is parented to the application's main form.
        If IsNothing(aOwner) Then
            MyBase.HandleOpenWithExcel(My.Application.ApplicationContext.MainForm, aDefaultWorkbookName)
        Else
            MyBase.HandleOpenWithExcel(aOwner, aDefaultWorkbookName)
        End If

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The <see cref="dMAP110FirmwareUpdateLogVaderModel" /> object of this control
    ''' </summary>
    ''' <value>A <see cref="dMAP110ProfileBufferModel" /> object.</value>
    ''' <remarks>
    ''' This property hides the complete application model of this class
    ''' <para>Property is declared TypeFix.</para>
    ''' </remarks>
    Private WithEvents m_dMAP110Model As dMAP110FirmwareUpdateLogVaderModel = Nothing
    ''' <summary>
    ''' Shadows the base Model with the typed model, which is captured once in the constructor.
    ''' </summary>
    Protected Shadows ReadOnly Property Model() As dMAP110FirmwareUpdateLogVaderModel
        Get
            Return m_dMAP110Model
        End Get
    End Property

#End Region

End Class
