' Generic flow for commands that show a device feature: ExecuteCommand reads device data, builds
' device information, creates the feature through the derived InitFeature, loads its control and
' checks model rules. DoPostExecute then branches on command type. A read hosts the feature in
' WpfHostDlg. A write shows it modally in the command window and writes on OK. m_SessionAction
' links the two phases: a read command opens and closes the session in one step, while other
' commands read with the session left open. InitFeatureBase is a reflection helper that derived
' classes can use to build the feature object.
#Region " Imports"

Imports System.Text
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
#End Region

''' <summary>
''' Base class for all "graphical" commands which are based on a FeatureBase.
''' </summary>
Partial Public MustInherit Class GuiCmdWpfFeatureBaseClass
    Inherits GuiCmdToWpfBaseClass

#Region " Contructor/Destructor"

    ''' <summary>
    ''' A read command closes the session right after its read. Other commands keep it open for the
    ''' later write, or close it on cancel.
    ''' </summary>
    Protected m_SessionAction As ExecutionManager.SessionActions = ExecutionManager.SessionActions.Open


    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        If aCommandType = GuiCmdBase.CommandTypes.ReadCmd Then
            m_SessionAction = ExecutionManager.SessionActions.OpenAndClose
        End If
    End Sub

#End Region

#Region " Methods"

    ''' <summary>
    ''' Must return True only when Feature has been set, because ExecuteCommand uses Feature right
    ''' after a True result.
    ''' </summary>
    Protected MustOverride Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    Protected ReadOnly Property WpfHostDlg As WPFHost
        Get
            Return m_WpfHostDlg
        End Get
    End Property

    ''' <summary>
    ''' Disposes the feature.
    ''' </summary>
    Protected Overridable Function DisposeFeature() As Boolean
        ' Clearing the field after Dispose prevents a second Dispose on repeated calls.
        If m_Feature IsNot Nothing Then
            m_Feature.Dispose()
            m_Feature = Nothing

        End If
    End Function

    ''' <summary>
    ''' Gets the command parameters.
    ''' </summary>
    Protected Overridable Function GetCommandParameters() As Dictionary(Of String, String)

        ' Parameters come from the command header, so each feature instance gets the values
        ' configured for this command.
        Return GetParameters(Me.CmdHeader.Parameters)

    End Function

    ''' <summary>
    ''' Initializes the feature base (e.g. WPF-based client side device feature).
    ''' </summary>
    ''' <param name="aFeatureTitle">The feature (display) title.</param>
    ''' <param name="aFeatureClassName">Name of the feature class to be loaded</param>
    Protected Overridable Function InitFeatureBase(ByVal aFeatureTitle As String, ByVal aFeatureClassName As String) As DeviceDocFeature

        Dim mType As Type
        Dim aFeature As DeviceDocFeature = Nothing


        ' Clears the assembly list before the type lookup so assemblies from an earlier device do
        ' not affect which feature type is resolved.
        CType(m_DeviceInfo, NORLANIA.dMAP.Common.DeviceInfo).SpecificDeviceAssemblyList.Clear()


        ' Gerätetyp ermitteln
        mType = LookUpFeatureType(DeviceInfos.ModelId, aFeatureClassName)
        ' With no matching type the method returns Nothing; callers treat that as "no device".
        If Not IsNothing(mType) Then

            ' danach komponente erzeugen
            Try
                ' Asynincronous must be set by server command itself!
                aFeature = TryCast(Activator.CreateInstance(mType, aFeatureTitle, GetDeviceInfoObject(), MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters), DeviceDocFeature)

            Catch ex As Exception
                ' Creation failures are only traced, and Nothing is returned instead of the
                ' exception propagating.
                Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})", mType.ToString, DeviceInfos.ModelId))
                Trace.WriteLine("ExceptionInfo: " & ex.ToString)
            End Try

        End If

        Return aFeature

    End Function

    Protected Overrides Sub ExecuteCommand()
        If KeepDialog Then CloseChildren()

        InitDialog()

        DoExecuteRead()
        ' Any error text from the read skips feature creation, leaving the error in
        ' CommandErrorMessage for the caller.
        If String.IsNullOrEmpty(CommandErrorMessage) Then


            ' Laden der DeviceInfos
            WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(
            DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware,
            DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, CType(CmdData, DeviceDescriptionDataSet))

            ' The host dialog's caption is used as the feature title, so InitDialog must run
            ' before this point.
            If InitFeature(m_WpfHostDlg.Text) Then
                'Laden des Features:

                Feature.LoadFeatureControl()
                ' Rules are checked before DoPostExecute, so a violation can already have disabled
                ' the OK button before a write dialog opens.
                Feature.CheckModelRules()

                DoPostExecute()
            Else
                Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.d2Notification)

            End If
        End If

    End Sub

    Protected Overridable ReadOnly Property ReadCommandType As CmdDataSet.CmdTypes
        Get
            Return CmdDataSet.CmdTypes.Read
        End Get
    End Property

    Protected Overridable Sub DoExecuteRead()

        Select Case Me.CommandType
            ' Write commands also read first, so the edit dialog starts from the device's current
            ' values.
            Case GuiCmdBase.CommandTypes.ReadCmd, GuiCmdBase.CommandTypes.WriteCloseCmd, GuiCmdBase.CommandTypes.WriteCmd
                DoExecute(m_SessionAction, ReadCommandType)

            Case Else
                ' Unsupported types do not throw; the message is set instead, and no error text is
                ' set.
                CommandMessage = "There is no implementation for the command " & CommandName & " of type " & CommandType.ToString & "!"
        End Select

    End Sub
    Protected Overridable Sub DoPostExecute()
        ' Other command types have no post-step, so the feature is created but never shown.
        Select Case CommandType
            Case GuiCmdBase.CommandTypes.ReadCmd
                DoPostExecute_ReadCommand()

            Case GuiCmdBase.CommandTypes.WriteCloseCmd, GuiCmdBase.CommandTypes.WriteCmd
                DoPostExecute_WriteCommand()
        End Select
    End Sub

    Protected Overridable Sub DoPostExecute_ReadCommand()
        'Executes only for read commands
        'execute should close session

        CType(WpfHostDlg.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = Feature.FeatureControl
        WpfHostDlg.PanelButtons.Visible = False
        ' Without KeepDialog the feature is still filled with data but not published as a child
        ' window.
        If (KeepDialog) Then
            Me.NewChildDialog = WpfHostDlg
        End If

        Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Editable
        If Feature.FeatureControlViewModel IsNot Nothing Then Feature.FeatureControlViewModel.LoadData()


    End Sub

    ''' <summary>
    ''' The feature control moves between two hosts: the modal command window for editing, then
    ''' WpfHostDlg for display after a successful write.
    ''' </summary>
    Protected Overridable Sub DoPostExecute_WriteCommand()
        ' bei WRITE-Commands 
        '  FeatureControl anzeigen
        '  Eingabedialog OK auswerten und Wert übertragen
        '  Kommando ausführen ...
        '  FeatureControl wieder einsetzen

        Dim i As Integer

        ' FeatureControl anzeigen
        m_CmdWindow.AddItem(Feature.FeatureControl, UseScrollView)


        ' edit dialog
        If CType(m_CmdWindow, System.Windows.Window).ShowDialog() Then

            ' Success
            'OK

            HasGuiLayerError = False

            ' execute command
            DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.Write)

            ' reset feature to normal state
            m_CmdWindow.RemoveItem(Feature.FeatureControl)
            Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Editable


            CType(WpfHostDlg.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = Feature.FeatureControl
            WpfHostDlg.PanelButtons.Visible = False
            If (KeepDialog) Then

                Me.NewChildDialog = WpfHostDlg
            End If

            If Feature.FeatureControlViewModel IsNot Nothing Then Feature.FeatureControlViewModel.LoadData()

        Else
            ' Cancel
            ' set HasGuiLayerError, so that ExecuteCommand will return False

            CloseSession()
            HasGuiLayerError = True

            ' Cuts the message at the first tab before appending the cancel text; e.g. "Write
            ' X<TAB>details" becomes "Write X" + CRLF + the IDS_CANCELLED text, while a message
            ' without a tab is kept whole.
            i = CommandMessage.IndexOf(vbTab)
            If -1 = i Then
                CommandMessage = CommandMessage & vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
            Else
                CommandMessage = CommandMessage.Substring(0, i) & vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
            End If
        End If
    End Sub

    Private Delegate Sub ButtonOkIsEnabledDelegate(ByVal aState As Boolean)


    ''' <summary>
    ''' e.Value True means a rule is violated, so OK is disabled; the call is marshalled because
    ''' rule events can come from another thread.
    ''' </summary>
    Protected Overrides Sub HandleRuleViolation(ByVal sender As Object, ByVal e As BooleanValueEventArgs)
        If Not (IsNothing(m_CmdWindow)) Then
            If m_CmdWindow.Dispatcher.CheckAccess() Then
                m_CmdWindow.ButtonOkIsEnabled(Not (e.Value))
            Else
                Dim d As New ButtonOkIsEnabledDelegate(AddressOf m_CmdWindow.ButtonOkIsEnabled)
                m_CmdWindow.Dispatcher.Invoke(d, Not (e.Value))
            End If
        End If

    End Sub

#End Region

#Region " Properties"


    ''' <summary>
    ''' Pads the command text to 20 characters before the feature's own log text, e.g. "Read"
    ''' becomes "Read" plus 16 spaces, then " ", a tab and the detail; without a
    ''' dMAP110DeviceDocFeature only the plain command text is returned.
    ''' </summary>
    Protected Overridable ReadOnly Property CommandLogText As String
        Get
            Dim returnValue As New StringBuilder()

            Dim docFeature = TryCast(Me.Feature, dMAP110DeviceDocFeature)
            Dim strCommandText = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
            If docFeature IsNot Nothing Then
                returnValue.Append(strCommandText.PadRight(20))

                If Not String.IsNullOrEmpty(docFeature.CommandLogText) Then
                    returnValue.Append(" ")
                    returnValue.Append(vbTab)
                    returnValue.Append(docFeature.CommandLogText)
                End If
            Else
                returnValue.Append(strCommandText)
            End If

            Return returnValue.ToString
        End Get
    End Property

#End Region

End Class
