#Region " Imports "

Imports System.Windows.Forms
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF

#End Region

''' <summary>
''' Opens the customer interface options dialog. Its log text is the dialog title.
''' </summary>
Public Class GuiCmdEnableCIIUI
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Constructor "
  Public Sub New(ByRef aMainFrame As NORLANIA.dMAP110.Client.Forms.dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)

    m_CommandParameters = GetParameters(CmdHeader.Parameters)
    ' The command type is added to the header parameters so the feature can tell which command
    ' type opened it.
    m_CommandParameters.Add("CommandType", aCommandType.ToString)
    m_CommandType = aCommandType
    Me.ThrowGUIException = False
    Me.UseScrollView = False
  End Sub
#End Region

#Region "Properties"
  ''' <summary>
  ''' Overrides CommandText for log
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Overrides ReadOnly Property CommandText() As String
    Get
      ' The log shows the dialog title instead of the base command text.
      Return Me.GetCommandTitle
    End Get
  End Property
#End Region

#Region "Methods"
  ''' <summary>
  ''' Initialisation of the specific Feature instantiated to the ModelID of the present device
  ''' </summary>
  ''' <param name="aFeatureTitle"></param>
  ''' <returns></returns>
  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    m_CommandParameters = GetParameters(CmdHeader.Parameters)
    m_CommandParameters.Add("CommandType", m_CommandType.ToString)

    ' The feature receives the parameters just re-read from the command header, plus the command type.
    Me.Feature = New NORLANIA.dMAP110.WPF.EnableCIIUIFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, MyBase.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
    Return True
  End Function

  ''' <summary>
  ''' PostExecute actions for Read:
  ''' </summary>
  ''' <history>
  ''' 30/10/09 11.30 L500   Created
  ''' </history>
  Protected Overrides Sub DoPostExecute_ReadCommand()

    MyBase.DoPostExecute_ReadCommand()

    ' After a GUI layer error, the message set during the read is kept.
    If Not HasGuiLayerError Then Me.CommandMessage = CommandLogText

  End Sub


  ''' <summary>
  ''' PostExecute actions for Write: Update the Command log
  ''' </summary>
  ''' <history>
  ''' 30/10/09 11.30 L500   Created
  ''' </history>
  Protected Overrides Sub DoPostExecute_WriteCommand()

    MyBase.DoPostExecute_WriteCommand()

    ' A cancelled write leaves the previous message in place.
    If Not CommandCancelled Then Me.CommandMessage = Me.CommandLogText

  End Sub


  ''' <summary>
  ''' Execute Read
  ''' </summary>
  Protected Overrides Sub DoExecuteRead()
    Dim aResult As Boolean = True
    'Check if a new device is connected
    MAP110Client.CheckNewDevice(Me)

    'show Wait Cursor
    MAP110Client.Cursor = Cursors.WaitCursor
    ' A read and a write command (as the tree starts them) open a read session. Any other type
    ' only sets a message.
    Select Case Me.CommandType
      Case CommandTypes.ReadCmd, CommandTypes.WriteCmd
        '********** MessageType READ **********
        DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.Read)

        Tracer.Trace("Execute: read")
        'Check if any Error message
        If Not String.IsNullOrEmpty(Me.CommandErrorMessage) Then
          ' Any non-empty error from the session replaces the message with this command's read
          ' error text.
          Me.CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
          aResult = False
        End If
      Case Else
        CommandMessage = "There is no implementation for the command " & CommandName & " of type " & CommandType.ToString & "!"
        aResult = False
    End Select

  End Sub

  ''' <summary>
  ''' Execute Read
  ''' </summary>
  Private Function ExecuteRead(ByVal aGuiCmdDataSet As DataSet) As Boolean
    ' Same steps as DoExecuteRead, but returns False when an error was reported or the type is
    ' not a read. The data set argument is not read.
    Dim aResult As Boolean = True
    'Check if a new device is connected
    MAP110Client.CheckNewDevice(Me)

    'show Wait Cursor
    MAP110Client.Cursor = Cursors.WaitCursor
    Select Case Me.CommandType
      Case CommandTypes.ReadCmd, CommandTypes.WriteCmd
        '********** MessageType READ **********
        DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.Read)

        Tracer.Trace("Execute: read")
        'Check if any Error message
        If Not String.IsNullOrEmpty(Me.CommandErrorMessage) Then
          Me.CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
          aResult = False
        End If
      Case Else
        CommandMessage = "There is no implementation for the command " & CommandName & " of type " & CommandType.ToString & "!"
        aResult = False
    End Select

    Return aResult
  End Function

#End Region

End Class
