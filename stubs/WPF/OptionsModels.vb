' Stand-in for the WPF options dialog side (NORLANIA.dMAP.WPF dMAPOptionsModel and dMAPOptionsDlg, NORLANIA.dMAP110.WPF options view model); WPF is not available under Mono, see README.
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP.Client.WPF

Namespace NORLANIA.dMAP.WPF

  ''' <summary>
  ''' The options as the options dialog edits them, kept in a dMAPOptionsManagement.
  ''' </summary>
  Public Class dMAPOptionsModel

    Protected m_OptionsManagement As dMAPOptionsManagement = Nothing

    ''' <summary>
    ''' Creates the options management; a derived model given one replaces it.
    ''' </summary>
    Public Sub New()
      CreateOptionsManagement()
    End Sub

    ''' <summary>
    ''' Creates the options management of the client.
    ''' </summary>
    Protected Overridable Sub CreateOptionsManagement()
      m_OptionsManagement = New dMAPOptionsManagement(System.Threading.Thread.CurrentThread.CurrentUICulture)
    End Sub

    ''' <summary>
    ''' True after an option changed that was not saved yet.
    ''' </summary>
    Public Property HasUnnotifiedOptionsChange As Boolean

    ''' <summary>
    ''' Loads the stored options.
    ''' </summary>
    Public Sub LoadOptions()
      m_OptionsManagement.GetAppSettings()
      HasUnnotifiedOptionsChange = False
    End Sub

    ''' <summary>
    ''' Stores the options when one changed.
    ''' </summary>
    Public Sub SaveOptions()
      If HasUnnotifiedOptionsChange Then
        m_OptionsManagement.SetAppSettings()
        HasUnnotifiedOptionsChange = False
      End If
    End Sub

  End Class

  ''' <summary>
  ''' The WPF options dialog.
  ''' </summary>
  Public Class dMAPOptionsDlg
    Inherits StandInWindow
  End Class

End Namespace

Namespace NORLANIA.dMAP110.WPF

  ''' <summary>
  ''' Marks the options model of the dMAP110 client.
  ''' </summary>
  Public Interface IdMAP110OptionsModel
  End Interface

  ''' <summary>
  ''' View model of the options dialog.
  ''' </summary>
  Public Class dMAP110OptionsViewModel
    Inherits NORLANIA.General.WPF.ViewModelBase

    Private ReadOnly m_Model As IdMAP110OptionsModel
    Private m_Owner As Object

    Public Sub New(ByVal aModel As IdMAP110OptionsModel)
      m_Model = aModel
    End Sub

    Public Property ShowExpertOptions As Boolean

    Public Sub SetOwner(ByVal aOwner As Object)
      m_Owner = aOwner
    End Sub

    ''' <summary>
    ''' Loads the stored options into the model.
    ''' </summary>
    Public Sub UpdateModelValues()
      Dim lModel = TryCast(m_Model, NORLANIA.dMAP.WPF.dMAPOptionsModel)
      If lModel IsNot Nothing Then lModel.LoadOptions()
    End Sub

    ''' <summary>
    ''' Stores the options of the model.
    ''' </summary>
    Public Sub SaveModelValues()
      Dim lModel = TryCast(m_Model, NORLANIA.dMAP.WPF.dMAPOptionsModel)
      If lModel IsNot Nothing Then lModel.SaveOptions()
    End Sub

  End Class

End Namespace
