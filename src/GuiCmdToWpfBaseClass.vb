' Base for commands that show a WPF device feature. It keeps the feature in a WithEvents field, so
' the feature's rule-violation event reaches HandleRuleViolation, which derived commands override.
' InitDialog builds a WinForms host and a WPF write window, both titled by GetCommandTitle, and
' makes the main client window the owner of the WPF window. ExecuteCommand throws until a derived
' class overrides it.
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.Common

''' <remarks>
''' - selbes Eventhandling wie in der Vorgängerklasse GuiCmdToWpfFeatureBaseClass, nur ohne Abhängigkeit zum GuiCmd110HistoricalInterface
''' </remarks>
Public MustInherit Class GuiCmdToWpfBaseClass
  Inherits GuiCmdBaseClass

#Region "Member Variables"

  ''' <summary>
  ''' Declared WithEvents, so assigning a new feature through the Feature setter moves the
  ''' FeatureRuleViolated subscription to it.
  ''' </summary>
  Protected WithEvents m_Feature As dMAP.Client.WPF.DeviceDocFeature = Nothing
  Protected m_WpfHostDlg As WPFHost = Nothing
  Protected m_CmdWindow As dMAP.Client.WPF.WriteCmdWindow = Nothing

#End Region 'Member Variables

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    ' Defaults that derived constructors can change after this constructor returns.
    UseScrollView = True
    HasOwnToolbar = False
  End Sub

#End Region 'Constructor

#Region "Properties"

  Public Property UseScrollView As Boolean
  Public Property HasOwnToolbar As Boolean

#End Region 'Properties

#Region "Methods/Functions"

#Region "Public"

  Public Property Feature As dMAP.Client.WPF.DeviceDocFeature
    Get
      Return m_Feature
    End Get
    Protected Set(value As dMAP.Client.WPF.DeviceDocFeature)
      m_Feature = value
    End Set
  End Property

#End Region 'Public

#Region "Protected"

  ''' <summary>
  ''' Both windows get the same title; with UseScrollView off, the WPF window's content is stretched
  ''' to fill it.
  ''' </summary>
  Protected Overridable Sub InitDialog()
    m_WpfHostDlg = New WPFHost(False)
    m_WpfHostDlg.Text = GetCommandTitle()
    m_WpfHostDlg.ShowInTaskbar = False
    MAPDialogTitle.UpdateTitle(m_WpfHostDlg)

    m_CmdWindow = New dMAP.Client.WPF.WriteCmdWindow()
    m_CmdWindow.Title = m_WpfHostDlg.Text
    m_CmdWindow.ShowInTaskbar = False

    If Not UseScrollView Then
      m_CmdWindow.HorizontalContentAlignment = System.Windows.HorizontalAlignment.Stretch
      m_CmdWindow.VerticalContentAlignment = System.Windows.VerticalAlignment.Stretch
    End If

    ' Owning the WPF window through the main client's Win32 handle keeps it in front of that
    ' window.
    Dim helper = New System.Windows.Interop.WindowInteropHelper(m_CmdWindow)
    ' This sets the handle of the second form to the first form.
    helper.Owner = MAP110Client.Handle
  End Sub

  ''' <summary>
  ''' Default title is this command's tree text from the text manager; derived commands may return a
  ''' fixed title instead.
  ''' </summary>
  Protected Overridable Function GetCommandTitle() As String
    Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
  End Function

#End Region 'Protected

#Region "Private"

  Protected Overrides Sub ExecuteCommand()
    Throw New NotImplementedException(Me.GetType.Name & " - ExecuteMethod")
  End Sub

  ''' <summary>
  ''' Labels become keys; a duplicate label makes Dictionary.Add throw ArgumentException, and an
  ''' empty table gives an empty dictionary.
  ''' </summary>
  Protected Overridable Function GetParameters(ByVal aParameterTable As NORLANIA.dMAP110.Common.CmdDataSet.ParametersDataTable) As Dictionary(Of String, String)
    Dim lResult As New Dictionary(Of String, String)

    For Each lParamRow In aParameterTable
      lResult.Add(lParamRow.Label, lParamRow.StringValue)
    Next

    Return lResult
  End Function

  ''' <summary>
  ''' Empty by default, so rule violations have no effect unless a derived command overrides this.
  ''' </summary>
  Protected Overridable Sub HandleRuleViolation(sender As Object, e As BooleanValueEventArgs)

  End Sub

  Protected Overridable Sub m_Feature_FeatureRuleViolated(sender As Object, e As BooleanValueEventArgs) Handles m_Feature.FeatureRuleViolated
    HandleRuleViolation(sender, e)
  End Sub

#End Region 'Private

#End Region 'Methods/Functions

End Class
