' Implements the IEC commands whose dialog is a WPF feature, together with their shared abstract
' base class. Each concrete command supplies InitFeature to build its feature, and most also
' supply GetOutputString and a fixed dialog size. The base ExecuteCommand runs the read first and
' turns BlValues into the values collection. InitDialog then creates the host windows, calls
' InitFeature, pushes the values into the feature through SetDlgData, and builds the feature
' dialog. DoShowDialog shows that dialog only for write-type commands. After a valid OK, the
' feature's key/value data flow back through GetDlgData into BlValues and the XML command before
' the write runs, while KeepDialog decides whether the host form is reused as a child dialog.
Imports NORLANIA.dMAP110
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

#If True Then
''' <summary>
''' Command whose feature edits communication inputs; it differs from its siblings only by passing
''' IsRateSwitching into the feature.
''' </summary>
Public Class GuiCmdIECCommunicationInput
    'GuiCmdValuesCollBaseClass
    Inherits GuiCmdIECWpfValueCollectionBaseClass

    ''' <summary>
    ''' Me.GetType().Name traces the runtime type, so a derived command shows its own name.
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Trace(Me.GetType().Name)
    End Sub

    ''' <summary>
    ''' Has this command to treat the normal and rate switching one
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property IsRateSwitching() As Boolean
        Get
            ' Case-sensitive suffix test on the command name: "X_FLEX" gives True, while "X_flex"
            ' or "FLEX_X" give False. The result selects the rate-switching behaviour inside the
            ' feature.
            Return Me.CommandName.EndsWith("FLEX")
        End Get
    End Property

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Always succeeds; InitDialog needs True to go on loading the feature control and building
        ' the dialog.
        Feature = New WPF.IECCommunicationInputsFeature(aFeatureTitle, Me.DeviceInfos, Me.MAP110Client, IsRateSwitching)

        Return True
    End Function

    Protected Overrides Function GetOutputString(ByRef values As Specialized.NameValueCollection) As String
        ' Starts from the configured output text and appends the feature's OutputString after a
        ' tab and a space: text "T" with feature string "S" gives "T", tab, " S".
        Dim aOutput As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

        Dim aInputFeature As WPF.IECCommunicationInputsFeature =
          TryCast(Feature, WPF.IECCommunicationInputsFeature)

        ' If the feature is missing, is of another type, or the configured text is null or empty,
        ' the text comes back unchanged and the feature string is dropped.
        If aInputFeature IsNot Nothing Then
            If Not String.IsNullOrEmpty(aOutput) Then
                aOutput = $"{aOutput}{vbTab} {aInputFeature.OutputString}"
            End If
        End If

        Return aOutput
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Must follow MyBase.InitFeatureDialog, which creates m_FeatureDlg; the dialog is then
        ' sized to its content and cannot be resized.
        m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
    End Sub
End Class
#End If

#If True Then
''' <summary>
''' Command for the electricity disconnector feature, following the same pattern as the
''' communication input command but without the rate-switching flag.
''' </summary>
Public Class GuiCmdIECElectricityDisconnector
    'GuiCmdValuesCollBaseClass
    Inherits GuiCmdIECWpfValueCollectionBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Trace(Me.GetType().Name)
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Built with title, device information and client, like most commands in this file.
        Feature = New WPF.IECElectricityDisconnectorFeature(aFeatureTitle, Me.DeviceInfos, Me.MAP110Client)
        Return True
    End Function

    Protected Overrides Function GetOutputString(ByRef values As Specialized.NameValueCollection) As String
        Dim aOutput As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

        Dim aInputFeature As WPF.IECElectricityDisconnectorFeature =
          TryCast(Feature, WPF.IECElectricityDisconnectorFeature)

        ' As in the sibling commands, the feature string is appended only when the configured text
        ' is non-empty.
        If aInputFeature IsNot Nothing Then
            If Not String.IsNullOrEmpty(aOutput) Then
                aOutput = $"{aOutput}{vbTab} {aInputFeature.OutputString}"
            End If
        End If

        Return aOutput
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
    End Sub
End Class
#End If

#If True Then
''' <summary>
''' Command for the feature that enables or disables energy registers in the display, following the
''' same pattern.
''' </summary>
Public Class GuiCmdIECEnableDisableEnergyRegisterInDisplay
    'GuiCmdValuesCollBaseClass
    Inherits GuiCmdIECWpfValueCollectionBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Trace(Me.GetType().Name)
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New WPF.IECEnergyRegisterInDisplayFeature(aFeatureTitle, Me.DeviceInfos, Me.MAP110Client)
        Return True
    End Function

    Protected Overrides Function GetOutputString(ByRef values As Specialized.NameValueCollection) As String
        Dim aOutput As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

        Dim aInputFeature As WPF.IECEnergyRegisterInDisplayFeature =
          TryCast(Feature, WPF.IECEnergyRegisterInDisplayFeature)

        If aInputFeature IsNot Nothing Then
            If Not String.IsNullOrEmpty(aOutput) Then
                aOutput = $"{aOutput}{vbTab} {aInputFeature.OutputString}"
            End If
        End If

        Return aOutput
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
    End Sub

End Class
#End If

#If True Then
''' <summary>
''' Command for the identification number feature, whose output rule differs from its siblings.
''' </summary>
Public Class GuiCmdIECIdentificationNumber
    'GuiCmdValuesCollBaseClass
    Inherits GuiCmdIECWpfValueCollectionBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Trace(Me.GetType().Name)
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Unlike the other features here, this one is built without DeviceInfos.
        Feature = New WPF.IECIdentificationNumberFeature(aFeatureTitle, Me.MAP110Client)
        Return True
    End Function

    Protected Overrides Function GetOutputString(ByRef values As Specialized.NameValueCollection) As String
        Dim aOutput As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

        Dim aInputFeature As WPF.IECIdentificationNumberFeature =
          TryCast(Feature, WPF.IECIdentificationNumberFeature)

        If aInputFeature IsNot Nothing Then
            ' Appended whenever the feature exists, even to a null or empty text (which yields a
            ' tab followed by the feature string), and without the space that the sibling commands
            ' insert.
            aOutput = aOutput & vbTab & aInputFeature.OutputString
        End If

        Return aOutput
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
    End Sub
End Class
#End If

#If True Then
''' <summary>
''' Readout command that keeps its dialog; the raw readout text that ReadValues takes from the
''' response is held in m_IECReadout and handed to the feature.
''' </summary>
Public Class GuiCmdIECReadoutWpf
    'GuiCmdValuesCollBaseClass
    Inherits GuiCmdIECWpfValueCollectionBaseClass
    ''' <summary>
    ''' Must be filled by ReadValues before InitFeature runs, because the feature receives its
    ''' current value there.
    ''' </summary>
    Protected m_IECReadout As String = String.Empty
    ''' <summary>
    ''' Set only by the second constructor; Nothing with the first one.
    ''' </summary>
    Protected m_XmlDoc As Xml.XmlDocument = Nothing

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Trace(Me.GetType().Name)
        ' Keeps the host form after execution, so ExecuteCommand does not dispose it and
        ' UpdateCommandOutputChildDialog can show the feature as a child dialog.
        KeepDialog = True
    End Sub

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes,
                   ByVal aXmlDoc As Xml.XmlDocument)
        ' Chaining keeps KeepDialog and tracing from the first constructor.
        Me.New(aMainFrame, aCommandName, aCommandType)
        m_XmlDoc = aXmlDoc
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Dim aReadOutFeature =
          New WPF.IECReadoutFeature(aFeatureTitle, Me.MAP110Client, DeviceInfos, Me.CommandName, m_IECReadout, m_XmlDoc)

        ' A non-empty ErrorMessage from the feature aborts with GUIException before Feature is
        ' replaced.
        If (Not String.IsNullOrEmpty(aReadOutFeature.ErrorMessage)) Then
            Throw New GUIException(Me, aReadOutFeature.ErrorMessage)
        End If

        'Bugfix 6.10.8880 2019-06-19
        If (m_XmlDoc IsNot Nothing) Then
            ' Only when a document was supplied does the command adopt the feature's DeviceInfos;
            ' otherwise its own DeviceInfos stay.
            Me.DeviceInfos = aReadOutFeature.DeviceInfos
        End If


        Feature = aReadOutFeature
        Return True
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
    End Sub

    ''' <summary>
    ''' Set an xml command for the legacy driver for reading the register values for IEC readout.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function DoExecuteRead() As Boolean
        ' Builds the XML command without values and runs it with the OpenAndClose session action.
        ' Returns True unconditionally, so ExecuteCommand always goes on to InitDialog.
        SetXmlCommand(CommandName, CBlCommandTypes(CommandType))
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
        Return True
    End Function

    'D-AELTSH-183
    ''' <summary>
    ''' Get the value of response
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ReadValues(ByRef aReader As Xml.XmlTextReader)
        ' Advances the reader onto its first node before the XPath document is built from that
        ' position.
        aReader.Read()

        ' When the command reported an error, m_IECReadout keeps its previous value, which is
        ' empty on a fresh instance.
        If String.IsNullOrEmpty(Me.CommandErrorMessage) Then
            Dim xmlDoc = New Xml.XPath.XPathDocument(aReader)
            Dim nav As Xml.XPath.XPathNavigator = xmlDoc.CreateNavigator()
            ' Moves from the root to its first child and walks that node's siblings. Each node
            ' named exactly "MyValue" overwrites m_IECReadout with its full text, so the last one
            ' wins.
            nav.MoveToFirstChild()
            Do
                If nav.Name = "MyValue" Then
                    m_IECReadout = nav.Value
                End If
            Loop While nav.MoveToNext
        End If
    End Sub
End Class

#End If
#If True Then
''' <summary>
''' Adds nothing of its own; everything, including KeepDialog = True, comes from
''' GuiCmdIECReadoutWpf, so its behaviour differs only through the command name and type it is
''' created with.
''' </summary>
Public Class GuiCmdIECShortReadoutWpf
    'GuiCmdValuesCollBaseClass
    Inherits GuiCmdIECReadoutWpf

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' The base constructor has already traced Me.GetType().Name, which is this class's name,
        ' so the name appears twice.
        Tracer.Trace(Me.GetType().Name)
    End Sub
End Class
#End If

''' <summary>
''' Note: Diese Klasse zeigt ein auf Wpf basierendes Feature in einem Dialog an. Das Feature besteht aus einem 
''' WPFControl (UserControl), wird aber benutzt, um Kommandos mit einer ValueCollection-Schnittstelle zu realisieren
''' </summary>
''' <remarks></remarks>
Public MustInherit Class GuiCmdIECWpfValueCollectionBaseClass
    'BaseClass from GuiCmdValuesCollBaseClass
    Inherits GuiCmdBaseReadWrite
    ''' <summary>
    ''' WPF dialog that frames the feature. It is recreated by each InitFeatureDialog call, and
    ''' ShowDialog and DoShowDialog use it without a null check.
    ''' </summary>
    <CLSCompliant(False)>
    Protected m_FeatureDlg As dMAP110FeatureDialog = Nothing
    ''' <summary>
    ''' WinForms host built in InitDialog. ExecuteCommand disposes it unless KeepDialog is set, in
    ''' which case UpdateCommandOutputChildDialog reuses it as the child dialog.
    ''' </summary>
    Protected m_WpfHostDlg As WPFHost = Nothing
    ''' <summary>
    ''' Created and given an owner in InitDialog; ExecuteCommand closes it at the end unless
    ''' KeepDialog is set.
    ''' </summary>
    Protected m_CmdWindow As WriteCmdWindow = Nothing
    ''' <summary>
    ''' Lives across runs: SetDlgData merges into it, and GetDlgData replaces it with the feature's
    ''' dictionary.
    ''' </summary>
    Protected m_KeyValueCollection As New Dictionary(Of String, String)
    ''' <summary>
    ''' Declared WithEvents, so assigning a new feature through the Feature setter moves the
    ''' FeatureRuleViolated handler to that feature.
    ''' </summary>
    Protected WithEvents m_Feature As DeviceDocFeature = Nothing
    ''' <summary>
    ''' Last OK-button state from HandleRuleViolation, kept so InitFeatureDialog can disable OK on a
    ''' dialog created after the rule check.
    ''' </summary>
    Private m_ButtonOkIsEnabled As Boolean = True

    ''' <summary>
    ''' Must assign Feature and return True; on False, InitDialog skips all feature and dialog
    ''' setup.
    ''' </summary>
    Protected MustOverride Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    Public Sub New(ByRef aMainFrame As dMAP110,
                     ByVal aCommandName As String,
                     ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Defaults: content in a scroll view, no own toolbar, and the command text as the starting
        ' message that ExecuteCommand later extends or replaces.
        UseScrollView = True
        HasOwnToolbar = False
        Me.CommandMessage = CommandText

    End Sub

    Protected NotOverridable Overrides Function CreateDlg(ByRef values As Specialized.NameValueCollection) As Form
        ' No WinForms dialog is created here, and NotOverridable keeps it that way in subclasses;
        ' the dialog comes from InitDialog and InitFeatureDialog instead.
        Return Nothing
    End Function

    Protected Overridable Sub InitValuesCollection(ByVal aBlValuesCollection As Collection)
        ' The converted collection is what SetDlgData later pushes into the feature.
        m_ValuesCollection = Util.CastCollection(aBlValuesCollection)
    End Sub

    Protected Overrides Sub ExecuteCommand()
        Dim aDataRetrieveResult As Boolean = True

        Tracer.Trace("Execute")

        If KeepDialog Then
            ' Child dialogs are closed up front only for commands that keep their dialog.
            CloseChildren()
        End If

        ' The read runs first; a False result skips dialog, write and output update, leaving only
        ' the cleanup at the end.
        aDataRetrieveResult = DoExecuteRead()

        If (aDataRetrieveResult = True) Then
            ' BlValues filled by the read become the values InitDialog passes to the feature.
            InitValuesCollection(Me.BlValues)

            aDataRetrieveResult = InitDialog()

            If HasDialog Then
                If HasErrorInfo Then
                    MAP110Client.TraceCommand(CommandMessage, "", True)
                End If

                If aDataRetrieveResult Then
                    aDataRetrieveResult = DoShowDialog()
                End If
                ' A failed setup or show closes the session and replaces the message with the
                ' error text only for WriteCmd and TraceableWriteCmd; other types just stop.
                If aDataRetrieveResult = False Then
                    If CommandTypes.WriteCmd = CommandType OrElse _
                    CommandTypes.TraceableWriteCmd = CommandType Then
                        CloseSession()
                        CommandMessage = GetErrorText(CommandName, CommandType)
                        HasGuiLayerError = True
                    End If
                Else
                    ' Cancel cuts the message at its first tab and adds the cancelled text, so
                    ' "Title<tab>details" becomes "Title", a line break, and the cancelled text.
                    ' Retry, set on failed validation, also stops the write but leaves the message
                    ' and error flag alone.
                    If (DialogResult <> DialogResult.OK) Then
                        If (DialogResult = DialogResult.Cancel) Then
                            Dim pos As Integer = CommandMessage.IndexOf(vbTab)
                            If (-1 = pos) Then
                                CommandMessage = CommandMessage & vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
                            Else
                                CommandMessage = CommandMessage.Substring(0, pos) & vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
                            End If
                            HasGuiLayerError = True
                        End If
                        aDataRetrieveResult = False
                    End If
                End If
            Else
                ' Commands without a dialog still get their XML command, built without values.
                SetXmlCommand(CommandName, CBlCommandTypes(CommandType))
            End If

            ' Write and output update run only after a successful read and, with a dialog, an OK
            ' with valid data.
            If aDataRetrieveResult = True Then
                DoExecuteWrite()
                UpdateCommandOutput()
            End If
        End If

        ' Without KeepDialog the host form and the command window of this run are not used
        ' again.
        If Not KeepDialog AndAlso m_WpfHostDlg IsNot Nothing Then
            m_WpfHostDlg.Dispose()
            m_WpfHostDlg = Nothing
        End If
        If Not KeepDialog AndAlso m_CmdWindow IsNot Nothing Then
            m_CmdWindow.Close()
            m_CmdWindow = Nothing
        End If
    End Sub

    Protected Overrides Function InitDialog() As Boolean
        Dim aResult As Boolean = False

        ' Both the WinForms host and the WPF command window take the command's tree text as title.
        m_WpfHostDlg = New WPFHost(False)
        m_WpfHostDlg.Text = GetCommandTitle()
        m_WpfHostDlg.ShowInTaskbar = False
        'Note, the next call will update the title, too
        MAPDialogTitle.UpdateTitle(m_WpfHostDlg, "")
        m_CmdWindow = New WriteCmdWindow()
        m_CmdWindow.Title = m_WpfHostDlg.Text
        m_CmdWindow.ShowInTaskbar = False
        If Not UseScrollView Then
            m_CmdWindow.HorizontalContentAlignment = Windows.HorizontalAlignment.Stretch
            m_CmdWindow.VerticalContentAlignment = Windows.VerticalAlignment.Stretch
        End If

        ' Makes the main client window the Win32 owner of the WPF command window, so it stays
        ' above it.
        Dim aWpfHelper As New Windows.Interop.WindowInteropHelper(m_CmdWindow)
        aWpfHelper.Owner = MAP110Client.Handle

        ' Order matters: Feature must exist before SetDlgData writes its key/value data, the
        ' control is loaded before the rule check, and m_FeatureDlg is created last around the
        ' prepared feature.
        If Me.InitFeature(GetCommandTitle()) Then
            SetDlgData(CType(Nothing, Form), Me.m_ValuesCollection)
            Feature.LoadFeatureControl()
            ' If this check raises FeatureRuleViolated, the OK state lands in m_ButtonOkIsEnabled,
            ' which InitFeatureDialog applies to the new dialog.
            Feature.CheckModelRules()
            InitFeatureDialog()
            aResult = True
        End If

        Return aResult
    End Function

    Protected Overridable Sub InitFeatureDialog()
        ' A fresh dialog on each call, labelled with the feature's Label; the OK button is touched
        ' only when it must be disabled.
        m_FeatureDlg = New dMAP110FeatureDialog(Feature.Label, Feature, UseScrollView)
        If Not (m_ButtonOkIsEnabled) Then
            m_FeatureDlg.ButtonOkIsEnabled(m_ButtonOkIsEnabled)
        End If
        SetFeatureDialogOwner()
    End Sub

    Protected Overridable Sub SetFeatureDialogOwner()
        If m_FeatureDlg IsNot Nothing Then
            ' The main client window becomes the owner of the WPF dialog.
            Dim aWpfHelper As New Windows.Interop.WindowInteropHelper(m_FeatureDlg)
            aWpfHelper.Owner = MAP110Client.Handle
        End If

        ' Registers CenterParent under "CenterParent" on every call, even when m_FeatureDlg is
        ' Nothing; UnregisterMessages removes it.
        Feature.Messenger.Register("CenterParent", AddressOf CenterParent)
    End Sub

    Protected Overridable Function GetCommandTitle() As String
        ' The title uses TREE_TEXT, while GetOutputString in the subclasses uses OUTPUT_TEXT.
        Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
    End Function

    Protected Overridable Function ShowDialog() As Boolean
        ' WPF returns a nullable result; Nothing counts as False, the same as a cancel.
        Dim showResult As Boolean? = m_FeatureDlg.ShowDialog

        If showResult.HasValue Then
            Return showResult
        Else
            Return False
        End If
    End Function

    Protected Overrides Function DoShowDialog() As Boolean
        Dim aShowResult As Boolean = True

        ' Read commands never show the dialog and count as OK. Write types show it modally. Any
        ' other type leaves DialogResult as it was and returns True.
        Select Case CommandType
            Case CommandTypes.ReadCmd
                DialogResult = DialogResult.OK
                aShowResult = True
            Case CommandTypes.TransitorWriteCmd, _
                 CommandTypes.WriteCmd, _
                 CommandTypes.TraceableWriteCmd
                aShowResult = ShowDialog()
                If aShowResult Then
                    DialogResult = DialogResult.OK
                    ' Valid data flow from the feature into m_ValuesCollection, then into BlValues
                    ' and the XML command used by the write. Invalid data give Retry, which
                    ' ExecuteCommand treats as a stop without a cancel message.
                    If ValidateDlgData(m_Dialog) Then
                        GetDlgData(Nothing, Me.m_ValuesCollection)
                        Me.BlValues = Util.CastNameValueCollection(Me.m_ValuesCollection)

                        If (aShowResult) Then
                            SetXmlCommand(CommandName, CBlCommandTypes(CommandType), Nothing, m_ValuesCollection)
                        End If
                    Else
                        DialogResult = DialogResult.Retry
                    End If
                Else
                    ' Closing or cancelling still returns True, so ExecuteCommand reaches its
                    ' DialogResult check and logs the cancel. TransitorWriteCmd keeps its session
                    ' open.
                    DialogResult = DialogResult.Cancel
                    aShowResult = True
                    If CommandTypes.WriteCmd = CommandType OrElse _
                        CommandTypes.TraceableWriteCmd = CommandType Then
                        CloseSession()
                    End If
                End If
            Case Else
                'No Handling
        End Select

        ' Runs for every command type, including reads where the dialog was never shown: the
        ' feature is detached from the dialog and its visibility set back to Enabled.
        m_FeatureDlg.RemoveFeature()
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Enabled

        Return aShowResult
    End Function

    'D-AELTSH-359, manage the own toolbar
    Private _UseScrollView As Boolean
    ''' <summary>
    ''' Indicates whether the feature dialog shows its content in a scroll view
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UseScrollView As Boolean
        Get
            Return _UseScrollView
        End Get
        Set(ByVal value As Boolean)
            _UseScrollView = value
        End Set
    End Property

    'Remark: Eg if the parent dialog has an own toolbar (HasToolbar=true), a child dialog should not have an own toolbar
    Private _HasOwnToolbar As Boolean
    Public Property HasOwnToolbar As Boolean
        Get
            Return _HasOwnToolbar
        End Get

        Set(ByVal value As Boolean)
            _HasOwnToolbar = value
        End Set
    End Property

    <CLSCompliant(False)>
    Public Property Feature As WPF.dMAP110ValuesCollectionFeature
        Get
            ' Returns Nothing when m_Feature holds a DeviceDocFeature that is not a
            ' values-collection feature.
            Return TryCast(m_Feature, WPF.dMAP110ValuesCollectionFeature)
        End Get

        Protected Set(ByVal value As WPF.dMAP110ValuesCollectionFeature)
            m_Feature = value
        End Set
    End Property

    Protected Overrides Function SetDlgData(ByRef dlg As Form,
                                            ByRef values As Specialized.NameValueCollection) As Boolean

        ' Null values skip the merge, but the accumulated dictionary still goes to the feature, so
        ' keys from earlier runs stay visible.
        If Not values Is Nothing Then

            For Each aName As String In values.Keys
                ' An existing key in m_KeyValueCollection is overwritten.
                m_KeyValueCollection(aName) = values(aName)
            Next

        End If

        ' Feature must already be set; InitDialog ensures this by calling InitFeature first.
        Feature.KeyValueCollectionData = m_KeyValueCollection
    End Function

    Protected Overrides Function ValidateDlgData(ByRef dlg As Form) As Boolean
        If (Not Feature Is Nothing) Then
            ' Rules are checked again here, so the result reflects the values as edited in the
            ' dialog.
            Feature.CheckModelRules()
            Return Not Feature.IsRuleViolated
        Else
            Return False
        End If
    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As Form,
                                            ByRef values As Specialized.NameValueCollection) As Boolean
        ' The feature's dictionary becomes the new m_KeyValueCollection.
        m_KeyValueCollection = Feature.KeyValueCollectionData

        If Not values Is Nothing Then
            For Each aName As String In m_KeyValueCollection.Keys
                ' Keys missing from values are added and existing ones replaced; keys only in
                ' values stay as they were.
                If values(aName) Is Nothing Then
                    values.Add(aName, m_KeyValueCollection(aName))
                Else
                    values(aName) = m_KeyValueCollection(aName)
                End If
            Next aName
        End If
    End Function

    Protected Overrides Sub UpdateCommandOutputChildDialog()
        '- Handle a synchronous child dialog (like module information) with ReOpenChildDialog = true
        If KeepDialog Then
            ' The feature control moves into the WinForms host, stretched, with the button panel
            ' hidden, and becomes NewChildDialog; this is why ExecuteCommand keeps the host when
            ' KeepDialog is set.
            Feature.FeatureControl.HorizontalAlignment = Windows.HorizontalAlignment.Stretch
            Feature.FeatureControl.VerticalContentAlignment = Windows.VerticalAlignment.Stretch
            m_WpfHostDlg.WPFElementHost.Child = Feature.FeatureControl
            m_WpfHostDlg.PanelButtons.Visible = False

            NewChildDialog = m_WpfHostDlg
        End If
    End Sub

    Private Delegate Sub ButtonOkIsEnabledDelegate(aState As Boolean)
    Protected Overridable Sub HandleRuleViolation(sender As Object, e As MAP.Common.BooleanValueEventArgs)
        ' e.Value True means a rule is violated, so OK is disabled; the state is also stored for a
        ' dialog created later.
        m_ButtonOkIsEnabled = Not e.Value()
        If Not IsNothing(m_FeatureDlg) Then
            ' When called off the dialog's thread, Dispatcher.Invoke runs the button update
            ' synchronously on that thread, and the Return prevents a second, direct call.
            If Not m_FeatureDlg.Dispatcher.CheckAccess() Then
                'Handles ist an alternative. Since a change in m_FeatureDlg.Dispatcher.CheckAccess()
                'the next call is made on the right thread.
                Dim aButtonOkIsEnabledDelegate As New ButtonOkIsEnabledDelegate(AddressOf m_FeatureDlg.ButtonOkIsEnabled)
                m_FeatureDlg.Dispatcher.Invoke(aButtonOkIsEnabledDelegate, Not e.Value)
                Return
            End If
            m_FeatureDlg.ButtonOkIsEnabled(Not e.Value)
        End If
    End Sub
    Protected Overridable Sub m_Feature_FeatureRuleViolated(sender As Object, e As MAP.Common.BooleanValueEventArgs) Handles m_Feature.FeatureRuleViolated
        HandleRuleViolation(sender, e)
    End Sub
    Protected Overridable Sub CenterParent()
        '-- Center the dialog on its owning window: just a temporary solution
        If m_FeatureDlg IsNot Nothing Then
            m_FeatureDlg.UpdateLayout()
            ' Centers on the main window and clamps at 0. With main Left 100 and Width 1000, a
            ' 400-wide dialog gives 100 + 600 / 2 = 400. A 500-wide dialog over a 300-wide window
            ' at Left 0 gives -100, clamped to 0. UpdateLayout runs first so ActualWidth and
            ' ActualHeight reflect the content.
            m_FeatureDlg.Left = Math.Max(0, MAP110Client.Left + (MAP110Client.Width - m_FeatureDlg.ActualWidth) / 2)
            m_FeatureDlg.Top = Math.Max(0, MAP110Client.Top + (MAP110Client.Height - m_FeatureDlg.ActualHeight) / 2)
        End If
    End Sub
    Protected Overridable Sub UnregisterMessages()
        ' Counterpart to the registration in SetFeatureDialogOwner; needs a non-null Feature.
        Feature.Messenger.Unregister("CenterParent", AddressOf CenterParent)
    End Sub

    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader,
                                                  ByRef aErrorPrompt As String,
                                                  ByRef aErrorTitle As String) As Boolean
        Dim aResult As Boolean = False

        ' Builds its own host and feature for use as a child dialog, separate from InitDialog.
        Dim aWPFHost As New WPFHost(False)
        InitFeature(GetCommandTitle())
        Feature.LoadFeatureControl()

        aWPFHost.WPFElementHost.Child = Feature.FeatureControl

        ' Only read commands publish the host as NewChildDialog and return True; any other type
        ' returns False.
        Select Case CommandType
            Case CommandTypes.ReadCmd
                aWPFHost.PanelButtons.Visible = False

                NewChildDialog = aWPFHost

                aResult = True
        End Select

        Return aResult
    End Function
End Class
