' Defines the dialog commands for several device features: load control state and commands,
' enabling wireless installation, STS token IDs and their log, waveform state, firmware
' information, the integration period and the load profile. Most classes follow one pattern:
' InitFeature builds the feature from the WPF device information, the client, the model references
' of the command header and the command parameters, and the DoPostExecute overrides then copy
' CommandLogText into CommandMessage. Any CommandLogText that DirectCasts Feature depends on
' InitFeature having stored a feature of that class first. A few classes replace parts of the
' flow: the firmware command prints key/value data without a dialog, and the STS token log can
' also load its data from a file.
Imports NORLANIA.dMAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server

''' <summary>
''' Load control state command; the dialog has no scroll view, and the log text comes from
''' LoadControlStateFeature.
''' </summary>
Public Class GuiCmdLoadControlState
Inherits GuiCmdWpfFeatureDialogBaseClass
Public Sub New(ByRef aMainFrame As dMAP110, _
               ByVal aCommandName As String, _
               ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    Me.UseScrollView = False
End Sub

''' <summary>
''' Always creates a LoadControlStateFeature and reports success; it does not check whether the
''' device information is set.
''' </summary>
Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    Me.Feature = New LoadControlStateFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters)
    Return True
End Function

''' <summary>
''' The base read handling runs first, so the log text is built from the data that was just read,
''' and it replaces the message only when no GUI layer error was raised.
''' </summary>
Protected Overrides Sub DoPostExecute_ReadCommand()

    MyBase.DoPostExecute_ReadCommand()
    If Not Me.HasGuiLayerError Then
        Me.CommandMessage = CommandLogText
    End If

End Sub

''' <summary>
''' DirectCast throws if Feature is not a LoadControlStateFeature, so InitFeature must have run
''' before this is read.
''' </summary>
Protected Overrides ReadOnly Property CommandLogText() As String
    Get

        Dim lLoadControlFeature As LoadControlStateFeature
        lLoadControlFeature = DirectCast(Me.Feature, LoadControlStateFeature)
        ' The command text is padded to at least 20 characters and followed by a space and a tab;
        ' the feature's text is then appended, and it is asked for the write form when
        ' BlCommandType is CMD_WRITE.
        Return String.Format("{0} {1}{2}", _
                             CommandText.PadRight(20), _
                             Microsoft.VisualBasic.ControlChars.Tab, _
                             lLoadControlFeature.GetCommandLogText(Me.BlCommandType = CmdDataSet.CmdTypes.CMD_WRITE))

    End Get
End Property

End Class

''' <summary>
''' Load control command; it picks between two feature versions by the E355 family model number and
''' version, and its log text must make the same choice.
''' </summary>
Public Class GuiCmdLoadControlCmd
Inherits GuiCmdWpfFeatureDialogBaseClass

Public Sub New(ByRef aMainFrame As dMAP110, _
ByVal aCommandName As String, _
ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    ' Adds the command type to the parameters read from the command header. InitFeature
    ' reassigns m_CommandParameters from the header again and adds the command type.
    Me.m_CommandParameters.Add("CommandType", aCommandType.ToString)
    Me.m_CommandType = aCommandType
    MyBase.ThrowGUIException = False
    Me.UseScrollView = False
End Sub

''' <summary>
''' The parameters are read again from the header here, so any change made to m_CommandParameters
''' after the constructor is lost before the feature is built.
''' </summary>
Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
    Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    Me.m_CommandParameters.Add("CommandType", Me.m_CommandType.ToString)

    ' Both values start at 1 and are read after the call; if the call leaves them unchanged, model
    ' 1 version 1 fails the test below and the older feature is used.
    Dim lModelVersion As Integer = 1
    Dim lModelNumber As Integer = 1
    WpfDeviceInformation.IsE355Family(Me.DeviceModelID, lModelNumber, lModelVersion)
    ' Worked cases: number 1 with version 2 or higher, or number 2 with any version, uses
    ' LoadControlCmdFeatureV2; number 1 with version 1, or number 3, uses LoadControlCmdFeature.
    ' VB And and Or evaluate both sides here.
    If (lModelNumber = 1 And lModelVersion >= 2) Or lModelNumber = 2 Then

        Me.Feature = New LoadControlCmdFeatureV2(AFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.m_CommandParameters)

    Else

        Me.Feature = New LoadControlCmdFeature(AFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.m_CommandParameters)

    End If

    Return True
End Function

''' <summary>
''' After the base write handling, the feature is moved to expert mode visibility, and the message
''' becomes the log text unless a GUI layer error was raised.
''' </summary>
Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE

    If Not Me.HasGuiLayerError Then
        Me.CommandMessage = CommandLogText
    End If
End Sub

''' <summary>
''' This repeats the model test from InitFeature, so the DirectCast matches the class created there;
''' if the two tests ever differ, the cast throws InvalidCastException.
''' </summary>
Protected Overrides ReadOnly Property CommandLogText() As String
    Get

        Dim lModelVersion As Integer = 1
        Dim lModelNumber As Integer = 1
        WpfDeviceInformation.IsE355Family(Me.DeviceModelID, lModelNumber, lModelVersion)
        If (lModelNumber = 1 And lModelVersion >= 2) Or lModelNumber = 2 Then

            Dim lLoadControlFeatureV2 As LoadControlCmdFeatureV2
            lLoadControlFeatureV2 = DirectCast(Me.Feature, LoadControlCmdFeatureV2)
            Return String.Format("{0} {1}{2}", _
                                 CommandText.PadRight(20), _
                                 Microsoft.VisualBasic.ControlChars.Tab, _
                                 lLoadControlFeatureV2.GetCommandLogText(Me.BlCommandType = CmdDataSet.CmdTypes.CMD_WRITE))


        Else

            Dim lLoadControlFeature As LoadControlCmdFeature
            lLoadControlFeature = DirectCast(Me.Feature, LoadControlCmdFeature)
            Return String.Format("{0} {1}{2}", _
                                 CommandText.PadRight(20), _
                                 Microsoft.VisualBasic.ControlChars.Tab, _
                                 lLoadControlFeature.GetCommandLogText(Me.BlCommandType = CmdDataSet.CmdTypes.CMD_WRITE))


        End If

    End Get
End Property

End Class

''' <summary>
''' Command that enables wireless installation. It has its own read path and falls back to a
''' configured output text when the feature is not a dMAP110DeviceDocFeature.
''' </summary>
Public Class GuiCmdEnableWirelessInstallation
Inherits GuiCmdWpfFeatureDialogBaseClass
Public Sub New(ByRef aMainFrame As dMAP110, _
      ByVal aCommandName As String, _
      ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    ' Starts the message as the tree text of this command name, looked up with the Text command
    ' type, so something is shown before any read finishes.
    Me.CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, GuiCmdBase.CommandTypes.Text, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
    MyBase.ThrowGUIException = False
End Sub

''' <summary>
''' The title from GetCommandTitle replaces the base command text, so any code that prints
''' CommandText shows the title.
''' </summary>
Public Overrides ReadOnly Property CommandText() As String
    Get
        Return Me.GetCommandTitle
    End Get
End Property

Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    Me.Feature = New EnableWirelessInstallationFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters)
    Return True
End Function

''' <summary>
''' GUI exceptions stay suppressed from construction until the first read has been post-processed;
''' after that, the flag is switched on for later steps.
''' </summary>
Protected Overrides Sub DoPostExecute_ReadCommand()

    MyBase.DoPostExecute_ReadCommand()
    If Not Me.HasGuiLayerError Then
        Me.CommandMessage = CommandLogText
    End If
    MyBase.ThrowGUIException = True
End Sub

''' <summary>
''' After a write, the message becomes the log text unless the user cancelled; a GUI layer error
''' does not stop it here, unlike in the read path.
''' </summary>
Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    If Not Me.CommandCancelled Then
        Me.CommandMessage = CommandLogText
    End If
End Sub

''' <summary>
''' With a dMAP110DeviceDocFeature, the result is the label padded to 20 characters plus, if there
''' is one, a space, a tab and the feature's log text. Otherwise the result is the output text from
''' the text manager.
''' </summary>
Protected Overrides ReadOnly Property CommandLogText() As String
    Get
        Dim lBuilder As New System.Text.StringBuilder
        Dim lFeature As dMAP110DeviceDocFeature = TryCast(Me.Feature, dMAP110DeviceDocFeature)

        ' The output text is looked up every time, but it is used only when the feature cast
        ' fails.
        Dim lOutputText = CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        If Not lFeature Is Nothing Then
            lBuilder.Append(Feature.Label.PadRight(20))
            If Not String.IsNullOrEmpty(lFeature.CommandLogText) Then
                lBuilder.Append(" ")
                lBuilder.Append(Microsoft.VisualBasic.ControlChars.Tab)
                lBuilder.Append(lFeature.CommandLogText)

            End If
        Else

            lBuilder.Append(lOutputText)
        End If

        Return lBuilder.ToString

    End Get
End Property

''' <summary>
''' Checks for a device change and shows the wait cursor before reading; any other command type only
''' gets a message saying it has no implementation.
''' </summary>
Protected Overrides Sub DoExecuteRead()

    Dim bResult As Boolean = True
    Me.MAP110Client.CheckNewDevice(CType(Me, GuiCmdBase))
    Me.MAP110Client.Cursor = Cursors.WaitCursor

    Select Case Me.CommandType

        ' ReadAttrCmd, ReadFieldCmd and the read and write command (as the tree starts them)
        ' are handled. Every read opens a new session.
        Case GuiCmdBase.CommandTypes.ReadAttrCmd, GuiCmdBase.CommandTypes.ReadFieldCmd, GuiCmdBase.CommandTypes.ReadCmd, GuiCmdBase.CommandTypes.WriteCmd

            Me.DoExecute(ExecutionManager.SessionActions.Open, CmdTypes.CMD_READ)
            Tracer.Trace("Execute: read")
            If Not String.IsNullOrEmpty(Me.CommandErrorMessage) Then
                ' On a read error, the message is replaced by the ReadCmd error text of this
                ' command, whatever the actual type was.
                Me.CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                bResult = False
            End If


        Case Else
            Me.CommandMessage = "There is no implementation for the command " & Me.CommandName & " of type " & Me.CommandType.ToString & "!"
            bResult = False
    End Select
End Sub

''' <summary>
''' Works like DoExecuteRead but accepts only ReadAttrCmd and ReadFieldCmd, and returns False on an
''' error or on any other type; the data set argument is not read.
''' </summary>
Private Function ExecuteRead(ByVal aGuiCmdDataSet As System.Data.DataSet) As Boolean
    Dim bResult As Boolean = True

    Me.MAP110Client.CheckNewDevice(CType(Me, GuiCmdBase))

    Me.MAP110Client.Cursor = Cursors.WaitCursor

    Select Case Me.CommandType

        Case GuiCmdBase.CommandTypes.ReadAttrCmd, GuiCmdBase.CommandTypes.ReadFieldCmd

            Me.DoExecute(ExecutionManager.SessionActions.Open, CmdTypes.CMD_READ)
            Me.Tracer.Trace("Execute: read")
            If Not String.IsNullOrEmpty(Me.CommandErrorMessage) Then
                Me.CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                bResult = False
            End If

        Case Else
            Me.CommandMessage = "There is no implementation for the command " & Me.CommandName & " of type " & Me.CommandType.ToString & "!"
            bResult = False
    End Select

    Return bResult

End Function
End Class

''' <summary>
''' STS token ID command; the feature is found by class name through InitFeatureBase rather than
''' created directly.
''' </summary>
Public Class GuiCmdSTSTokenID
Inherits GuiCmdWpfFeatureDialogBaseClass

Public Sub New(ByRef aMainFrame As dMAP110, _
ByVal aCommandName As String, _
ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    MyBase.ThrowGUIException = False
    Me.UseScrollView = False
End Sub

''' <summary>
''' InitFeatureBase may return Nothing, so visibility is set only when a feature exists; read
''' commands show it in expert mode, and Feature may still be set to Nothing.
''' </summary>
Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Dim lCommandParameters As Dictionary(Of String, String)
    lCommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    Dim lFeature As DeviceDocFeature = Me.InitFeatureBase(aFeatureTitle, "STSTokenIDFeature")
    If Not Information.IsNothing(lFeature) Then
        If CommandTypes.ReadCmd = Me.CommandType Then
            lFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE
        End If
    End If
    Me.Feature = lFeature
    Return True

End Function

''' <summary>
''' Do any post execute activity required by the read command by default update the command message from the log text.
''' </summary>
Protected Overrides Sub DoPostExecute_ReadCommand()

    MyBase.DoPostExecute_ReadCommand()
    If Not Me.HasGuiLayerError Then
        Me.CommandMessage = CommandLogText
    End If

End Sub

''' <summary>
''' Do any post execute activity required by the write command by default update the command message from the log text.
''' </summary>
Protected Overrides Sub DoPostExecute_WriteCommand()
    ' Write results are always shown in expert mode, and the message is updated only when no GUI
    ' layer error was raised.
    MyBase.DoPostExecute_WriteCommand()
    Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE
    If Not Me.HasGuiLayerError Then
        Me.CommandMessage = CommandLogText
    End If
End Sub

End Class
''' <summary>
''' STS token ID log command. It is shown as a child dialog with its own toolbar and a scroll view,
''' and it can be filled from a command data file as well as from a device read.
''' </summary>
Public Class GuiCmdSTSTokenIDLog
Inherits GuiCmdWpfFeatureDialogBaseClass

Public Sub New(ByRef aMainFrame As dMAP110, _
ByVal aCommandName As String, _
ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    Me.UseScrollView = True
    ' The dialog brings its own toolbar for this command.
    Me.HasOwnToolbar = True

End Sub

Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    Me.Feature = New STSTokenIDLogFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters)
    If Not Information.IsNothing(Me.Feature) Then
        If CommandTypes.ReadCmd = Me.CommandType Then
            Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE
        End If
    End If
    Return True
End Function

''' <summary>
''' Relies on the base call to set m_FeatureDlg; the dialog then takes its size from its content and
''' cannot be resized.
''' </summary>
Protected Overrides Sub InitFeatureDialog()

    MyBase.InitFeatureDialog()
    Me.m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
    Me.m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
End Sub


''' <summary>
''' Replaces the base read handling instead of extending it: it builds the dialog, registers it as
''' the new child, forces expert mode and asks the view model, when there is one, to load its data.
''' The log text does not set the message here.
''' </summary>
Protected Overrides Sub DoPostExecute_ReadCommand()
    Me.InitDialog()
    Me.SetNewChildDialog()
    Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE
    If Not Me.Feature.FeatureControlViewModel Is Nothing Then
        Me.Feature.FeatureControlViewModel.LoadData()
    End If
End Sub

''' <summary>
''' Fills the child dialog from a loaded file. A missing loader gives the invalid file error and
''' returns False. Only a ReadCmd whose model data set is present and whose description file opens
''' produces a dialog and returns True; every other case returns False.
''' </summary>
Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
    Dim rHasData As Boolean = False
    Dim lReadHostObject As WPFHost
    Dim lCmdModelDataSet As DeviceDescriptionDataSet


    If aCommandDataLoader Is Nothing Then
        aErrorPrompt = My.Resources.MAPMessages.IDS_INVALID_FILE_DATA
        aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
        Return False
    End If

    ' A loader error sets the prompt and title, with the file open title as fallback, but
    ' processing goes on, so a result of True can still come with an error prompt.
    If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
        aErrorPrompt = aCommandDataLoader.ErrorText
        If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorTitle) Then
            aErrorTitle = aCommandDataLoader.ErrorTitle
        Else
            aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
        End If
    End If

    If Not aCommandDataLoader.ModelDataSet Is Nothing Then

        ' The file is opened into the active document's device description data set, so that
        ' shared data set is filled in place rather than copied.
        lCmdModelDataSet = Me.MAP110Client.ActiveDocument.DeviceDescription
        If DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, lCmdModelDataSet, Me.Tracer) Then
            lReadHostObject = New WPFHost(False)

            ' Every attribute is marked selected, so the feature built below works on all
            ' attributes from the file.
            For Each lAttribut As DeviceDescriptionDataSet.AttributesRow In lCmdModelDataSet.Attributes

                lAttribut.Selected = True
            Next
            ' Only the device ID and model ID from the file are known, so the other device
            ' information fields are left as Nothing.
            Me.DeviceInfos = New MAP.Common.DeviceInformation(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing)


            Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(aCommandDataLoader.DeviceID, aCommandDataLoader.DeviceModelID, Nothing, Nothing, Nothing, Nothing, lCmdModelDataSet)


            ' The converter must be loaded into the command header before InitFeature, because the
            ' feature takes its model references from that header.
            Me.MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, Me.DeviceInfos, True)

            Me.InitFeature(Me.GetCommandTitle)
            Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE
            Me.Feature.LoadFeatureControl()
            lReadHostObject.WPFElementHost.Child = Me.Feature.FeatureControl

            ' Only ReadCmd hides the button panel, stores the host as the new child dialog and
            ' reports data; for other types the host is built but discarded.
            Select Case Me.CommandType
                Case CommandTypes.ReadCmd
                    lReadHostObject.PanelButtons.Visible = False
                    Me.NewChildDialog = lReadHostObject
                    rHasData = True


            End Select

        End If
    End If
    Return rHasData
End Function

''' <summary>
''' Once a feature with device information exists, its ID comes first, so data loaded from a file
''' shows the file's device rather than the base value.
''' </summary>
Public Overrides ReadOnly Property DlmsDeviceId() As String
    Get
        Dim lReturnValue As String = Nothing
        If Not Me.Feature Is Nothing AndAlso Not Me.Feature.DeviceInformation Is Nothing Then
            lReturnValue = Me.Feature.DeviceInformation.DlmsDeviceId
        Else
            lReturnValue = MyBase.DlmsDeviceId
        End If

        Return lReturnValue
    End Get
End Property

Public Overrides ReadOnly Property DeviceModelID() As String
    Get
        Dim lReturnValue As String = Nothing
        If Not Me.Feature Is Nothing AndAlso Not Me.Feature.DeviceInformation Is Nothing Then
            ' For example, model ID X gives COSEM_MODEL_INFO_TEXT followed by " (X)".
            lReturnValue = String.Format("{0} ({1})", COSEM_MODEL_INFO_TEXT, Me.Feature.DeviceInformation.ModelId)
        Else
            lReturnValue = MyBase.DeviceModelID
        End If

        Return lReturnValue
    End Get
End Property

Public Overrides ReadOnly Property DeviceMeterType() As String
    Get
        Dim lReturnValue As String = Nothing
        If Not Me.Feature Is Nothing AndAlso Not Me.Feature.DeviceInformation Is Nothing Then
            ' CType throws if the feature's device information is not a WpfDeviceInfo; the meter
            ' type is placed in parentheses.
            lReturnValue = String.Format("({0})", CType(Me.Feature.DeviceInformation, WpfDeviceInfo).GetMeterType)
        Else
            lReturnValue = MyBase.DeviceMeterType
        End If

        Return lReturnValue
    End Get
End Property

End Class

Public Class GuiCmdWaveformState
Inherits GuiCmdWpfFeatureDialogBaseClass
Public Sub New(ByRef aMainFrame As dMAP110, _
               ByVal aCommandName As String, _
               ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    Me.UseScrollView = False
End Sub

Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    Me.Feature = New WaveformStateFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters)
    Return True
End Function

Protected Overrides Sub DoPostExecute_ReadCommand()

    MyBase.DoPostExecute_ReadCommand()
    If Not Me.HasGuiLayerError Then
        Me.CommandMessage = CommandLogText
    End If

End Sub

Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE
    If Not Me.HasGuiLayerError Then
        Me.CommandMessage = CommandLogText
    End If
End Sub

Protected Overrides ReadOnly Property CommandLogText() As String
    Get

        Dim lWaveformStateFeature As WaveformStateFeature
        lWaveformStateFeature = DirectCast(Me.Feature, WaveformStateFeature)
        Return String.Format("{0} {1}{2}", _
                             CommandText.PadRight(20), _
                             Microsoft.VisualBasic.ControlChars.Tab, _
                             lWaveformStateFeature.GetCommandLogText(Me.BlCommandType = CmdDataSet.CmdTypes.CMD_WRITE))

    End Get
End Property

End Class

''' <summary>
''' Firmware information command that prints its key/value result as text in CommandMessage instead
''' of opening a dialog.
''' </summary>
Public Class GuiCmdFirmwareInformation
Inherits GuiCmdKeyValueReadWriteBase

Public Sub New(ByRef aMainFrame As dMAP110, _
ByVal aCommandName As String, _
ByVal aCommandType As GuiCmdBase.CommandTypes)

    MyBase.New(aMainFrame, aCommandName, aCommandType)

End Sub
''' <summary>
''' No form is created; the result is shown through SetDlgData and SetOutputString.
''' </summary>
Protected Overrides Function CreateDlg(ByRef aCmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form
    Return Nothing
End Function

Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
    Return True
End Function

''' <summary>
''' Only a CmdKeyValueDataSet result builds the output; any exception makes the call return False
''' without changing the message.
''' </summary>
Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean

    Try
        Me.Trace("SetDlgData")

        Me.m_CmdValueKeyValue = TryCast(Me.CmdData, CmdKeyValueDataSet)
        If Not Information.IsNothing(Me.m_CmdValueKeyValue) Then
            Me.SetOutputString()
        End If

        Return True

    Catch ex As System.Exception
        Return False

    End Try


End Function
''' <summary>
''' Appends one tab-separated line for each of the keys FW_VERSION, FW_HASH and FW_CHECKSUM that is
''' present, after the existing message and a tab; with none of them present, the message just gains
''' a trailing tab.
''' </summary>
Private Sub SetOutputString()
    Dim lOutputString As New System.Text.StringBuilder
    lOutputString.Append(Me.CommandMessage)
    lOutputString.Append(ControlChars.Tab)
    If Me.m_CmdValueKeyValue.Contains("FW_VERSION") Then
        lOutputString.Append(My.Resources.IDS_FW_VERSION)
        lOutputString.Append(ControlChars.Tab)
        Dim asciiversion As String = String.Empty
        ' For this firmware, the version is converted from hex to ASCII only when the text
        ' contains hex characters alone; otherwise it is shown as read.
        If Me.DeviceInfos.isPicassoFirmware Then
            asciiversion = Me.m_CmdValueKeyValue.GetValue("FW_VERSION")
            If Not String.IsNullOrEmpty(asciiversion) Then
                If ExtString.IsHexOnlyString(asciiversion) Then
                    ExtString.ConvertHexStreamToAsciiText(Me.m_CmdValueKeyValue.GetValue("FW_VERSION"), asciiversion, 0, False, False, False)
                End If
            End If
            lOutputString.AppendLine(asciiversion)
        Else
            ' Other firmware always goes through the hex to ASCII conversion, with the result
            ' written into asciiversion.
            ExtString.ConvertHexStreamToAsciiText(Me.m_CmdValueKeyValue.GetValue("FW_VERSION"), asciiversion, 0, False, False, False)
            lOutputString.AppendLine(asciiversion)
        End If
    End If

    If Me.m_CmdValueKeyValue.Contains("FW_HASH") Then
        lOutputString.Append(My.Resources.IDS_FW_HASH)
        lOutputString.Append(ControlChars.Tab)
        lOutputString.AppendLine(Me.m_CmdValueKeyValue.GetValue("FW_HASH"))
    End If

    If Me.m_CmdValueKeyValue.Contains("FW_CHECKSUM") Then
        lOutputString.Append(My.Resources.IDS_FW_CHECKSUM)
        lOutputString.Append(ControlChars.Tab)
        lOutputString.AppendLine(Me.m_CmdValueKeyValue.GetValue("FW_CHECKSUM"))
    End If
    Me.CommandMessage = lOutputString.ToString()
End Sub
End Class

''' <summary>
''' Integration period command whose feature class is chosen by model and whose log text lists the
''' demand integration period in minutes.
''' </summary>
Public Class GuiCmdIntegrationPeriodPicasso
Inherits GuiCmdWpfFeatureDialogBaseClass

''' <summary>
''' Unit text appended after the value in minutes.
''' </summary>
Private Const minString As String = "min"
Public Sub New(ByRef aMainFrame As dMAP110, _
ByVal aCommandName As String, _
ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    MyBase.ThrowGUIException = False
    Me.UseScrollView = False
End Sub

#Region "Feature"

''' <summary>
''' Models whose ID starts with E360 use IntegrationPeriodFeature and all others use
''' IntegrationPeriodFeatureV2; the ID comes from DeviceInfos, which must be set.
''' </summary>
Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Dim lCommandParameters As Dictionary(Of String, String)
    lCommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    Dim lFeature As DeviceDocFeature
    If Me.DeviceInfos.ModelId.StartsWith("E360") Then
        lFeature = Me.InitFeatureBase(aFeatureTitle, "IntegrationPeriodFeature")
    Else
        lFeature = Me.InitFeatureBase(aFeatureTitle, "IntegrationPeriodFeatureV2")
    End If
    If Not Information.IsNothing(lFeature) Then
        If CommandTypes.ReadCmd = Me.CommandType Then
            lFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE
        End If
    End If
    Me.Feature = lFeature
    Return True

End Function
''' <summary>
''' Do any post execute activity required by the read command by default update the command message from the log text.
''' </summary>
Protected Overrides Sub DoPostExecute_ReadCommand()

    MyBase.DoPostExecute_ReadCommand()
    If Not Me.HasGuiLayerError Then
        Me.CommandMessage = CommandLogText
    End If

End Sub
#End Region
''' <summary>
''' Starts from the current message and a tab; the equal sign text comes from the feature's
''' resources, so m_Feature must already exist.
''' </summary>
Protected Overrides ReadOnly Property CommandLogText() As String
    Get
        Dim lModelReference As Dictionary(Of String, DataRow)
        Dim lFieldsRowRef As FieldsRowReference = Nothing
        lModelReference = Me.GetModelReferences(Me.CmdHeader.ModelMapping)
        Dim lReturnBuilder As New System.Text.StringBuilder

        Dim EQUAL_SIGN As String = m_Feature.GetResourceString("Equal_Sign")
        Dim Space As String = " "
        lReturnBuilder.Append(Me.CommandMessage)
        lReturnBuilder.Append(ControlChars.Tab)

        If lModelReference.ContainsKey("INTEGRATION_PERIOD_1") Then
            lFieldsRowRef = New FieldsRowReference(lModelReference.Item("INTEGRATION_PERIOD_1"))
        End If

        ' Only models whose ID starts with E660 or E860 get the period line; for other models the
        ' result is just the message and a tab.
        If Me.DeviceModelID.StartsWith("E660") OrElse Me.DeviceModelID.StartsWith("E860") Then
            If lModelReference.ContainsKey("INTEGRATION_PERIOD_1") Then
                lReturnBuilder.Append(My.Resources.Resources.Integration_Period_For_Demand)
                lReturnBuilder.Append(" ")

                ' The field value becomes an integer and is divided by 60; for example, 900 gives
                ' 15 and the line ends with the equal sign text and " 15 min".
                Dim num As Double = CInt(lFieldsRowRef.FieldValue) / 60.0
                lReturnBuilder.AppendLine(EQUAL_SIGN + Space + num.ToString + Space + minString)
            End If
        End If

        Return lReturnBuilder.ToString

    End Get
End Property

End Class

''' <summary>
''' Implements the 'Load profile' dMAP command creating a WPF Feature.
''' </summary>
''' <seealso cref="NORLANIA.dMAP110.Client.Forms.GuiCmdBase" />
Public Class GuiCmdLoadProfileWPF
Inherits GuiCmdWpfFeatureDialogBaseClass
''' <summary>
''' Initializes a new instance of the <see cref="GuiCmdLoadProfileWPF"/> class.
''' </summary>
''' <param name="aMainFrame">The main frame reference.</param>
''' <param name="aCommandName">Command name.</param>
''' <param name="aCommandType">Command type.</param>
Public Sub New(ByRef aMainFrame As dMAP110, _
ByVal aCommandName As String, _
ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    MyBase.ThrowGUIException = False
    Me.UseScrollView = False
End Sub


''' <summary>
''' Both branches ask for GeneralValuesProfileFeature; the model ID decides only how the class is
''' looked up. The return value is True even when no feature was created.
''' </summary>
Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Dim lCommandParameters As Dictionary(Of String, String)
    lCommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)

    Dim lFeature As DeviceDocFeature
    Dim lModelID = Me.DeviceModelID
    ' An ID of seven or more characters that starts with E36 takes the path through
    ' InitLoadProfilePicasso; a shorter ID that starts with E36 takes the base path.
    If Not String.IsNullOrEmpty(lModelID) AndAlso lModelID.Length >= 7 AndAlso lModelID.StartsWith("E36") Then
        lFeature = Me.InitLoadProfilePicasso(aFeatureTitle, "GeneralValuesProfileFeature")
    Else
        lFeature = Me.InitFeatureBase(aFeatureTitle, "GeneralValuesProfileFeature")
    End If
    If Not Information.IsNothing(lFeature) Then
        If CommandTypes.ReadCmd = Me.CommandType Then
            lFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.EXPERTMODE
        End If
    End If
    Me.Feature = lFeature
    Return True

End Function

''' <summary>
''' Looks up the feature type for the device model and creates it by reflection; it returns Nothing
''' when no type is found, when construction throws, or when the object is not a DeviceDocFeature.
''' </summary>
Private Function InitLoadProfilePicasso(ByVal aFeatureTitle As String, ByVal aFeatureClassName As String) As DeviceDocFeature

    Dim rResult As DeviceDocFeature = Nothing
    ' The device-specific assembly list is emptied before the type lookup, so entries from an
    ' earlier lookup are not carried into this one.
    m_DeviceInfo.SpecificDeviceAssemblyList.Clear()

    Dim lFeatureType As Type = LookUpFeatureType(Me.DeviceInfos.ModelId, aFeatureClassName)
    If Not Information.IsNothing(lFeatureType) Then

        Try

            ' The argument array must match a constructor of the found type in order: title, WPF
            ' device information, client, model references and command parameters.
            rResult = TryCast(Activator.CreateInstance(lFeatureType, New Object() {aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters}), DeviceDocFeature)


        Catch ex As System.Exception
            ' A construction failure is only traced with the type, the model and the exception
            ' message, and the method then returns Nothing.
            System.Diagnostics.Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})", lFeatureType.ToString, Me.DeviceInfos.ModelId))
            System.Diagnostics.Trace.WriteLine("ExceptionInfo: " & ex.Message)
        End Try
    End If

    Return rResult
End Function
End Class
