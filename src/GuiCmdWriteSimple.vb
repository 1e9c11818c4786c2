' Builds a write dialog from the command's dialog description, checks the user's input as it is
' typed, and writes the entered values back so the command can be sent. CreateDlg reads
' character-set and length options from the values collection. SetDlgData walks the command's
' dialog keys and creates a control for each one, pairing the key with the values entry at the
' same position. KeyPress and TextChanged handlers filter characters and set per-textbox
' ErrorProviders, and ValidateErrorProviders switches the OK button on or off from those errors.
' On OK, ValidateDlgData applies the length rules and GetDlgData copies control contents into
' values and stores the checked checkbox names in the settings. SubProcedureToExecute then sends
' the command once, or once per checked entry when checkboxes were shown; all these members share
' m_Dlg and the length dictionaries, so CreateDlg must run before SetDlgData, and SetDlgData
' before validation or GetDlgData.
Imports System.Text
Imports System.Globalization
Imports NORLANIA.General.Common
Imports NORLANIA.General.Common.VB6
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.GUILayer.Windows
Imports NORLANIA.General.Common.TracingDataSet

''' <summary>
''' Base class for GUI commands doing data write services on one ore mulitple commands
''' </summary>
Public Class GuiCmdWriteSimple
    Inherits GuiCmdBaseReadWrite

#Region "Members"
    ''' <summary>
    ''' GetDlgData skips a combo box with this name, because that combo carries no command value.
    ''' </summary>
    Const COMBOBOXNAME_CALENDARSELECTOR As String = "CalendarSelector"
    ''' <summary>
    ''' Set to True by SetDlgData when it creates a "Check" control. SubProcedureToExecute then
    ''' sends one command per checked XML child instead of a single command.
    ''' </summary>
    Dim m_bIsMultipleCommands As Boolean = False
    ''' <summary>
    ''' Holds one ErrorProvider per text box, keyed by the text box Name. The TextChanged handlers
    ''' and ValidateErrorProviders look entries up by that name.
    ''' </summary>
    Dim m_ErrorProviders As Collection = Nothing
    ''' <summary>
    ''' Taken from the "ReplaceSpace" option. Only its first character is used, both as the
    ''' replacement for a typed space and as the one extra character allowed in IDNumber validation.
    ''' </summary>
    Dim m_SpaceReplacement As String = ""
    ''' <summary>
    ''' The "CharSet" option. It chooses both the key filter built in CreateDlg and the whole-text
    ''' check in TextBox_TextChanged; any other value turns both off.
    ''' </summary>
    Dim m_CharSetType As String = ""
    ''' <summary>
    ''' -1 means no "MinChars" option was given or it could not be converted. Any other value
    ''' becomes the minimum length of text boxes that have no MaxSize entry.
    ''' </summary>
    Dim m_MinChars As Integer = -1
    ''' <summary>
    ''' -1 means no "MaxChars" option. Any other value overrides the MaxLength found in the input
    ''' rules for text boxes that have no MaxSize entry.
    ''' </summary>
    Dim m_MaxChars As Integer = -1

    ''' <summary>
    ''' Maps Index of a Textbox to its maximum length
    ''' </summary>
    Private m_TextBoxMaxLength As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' Maps Index of a Textbox to its minimum length
    ''' </summary>
    Private m_TextBoxMinLength As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' Stays Nothing when CharSet is not one of the three known types, and TextBox_KeyPress then
    ''' accepts every key.
    ''' </summary>
    Private m_KeyValidator As KeyValidation = Nothing
    ''' <summary>
    ''' Created in CreateDlg and used by every later step, so none of the other overrides can run
    ''' before CreateDlg.
    ''' </summary>
    Private m_Dlg As dlgSimple = Nothing
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="aMainFrame"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainFrame As dMAP110, _
                    ByVal aCommandName As String, _
                    ByVal aCommandType As CommandTypes)
        ' The base class keeps the main frame, command name and command type that CommandName,
        ' CommandType and the managers use later.
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Trace output from this instance is tagged with the runtime class name, so derived
        ' classes show their own name.
        Tracer.Name = Me.GetType.Name
        ' Created once here and cleared again at the start of each SetDlgData, so providers from
        ' an earlier build do not linger.
        m_ErrorProviders = New Collection
    End Sub

#End Region

#Region "Methods"

    Public Overrides Sub SubProcedureToExecute()
        ' The multiple-command path works only after SetDlgData has created a checkbox, because
        ' that is the only place the flag is set.
        If m_bIsMultipleCommands Then
            ' The command XML is parsed once into its own document. Resetting the command inside
            ' the loop therefore does not change the nodes being walked.
            Dim doc As New Xml.XmlDocument()
            doc.LoadXml(XmlBlCommand)
            Dim nav As Xml.XPath.XPathNavigator
            Dim root As String
            Dim child As String
            Dim dialogT As String
            Dim sType As String

            nav = doc.CreateNavigator()
            ' Moves to the root element; its name is the command path prefix used for the lookups
            ' below.
            nav.MoveToFirstChild()
            root = nav.Name
            ' Moves to the first child of the root. The loop then visits each sibling through
            ' MoveToNext.
            nav.MoveToFirstChild()
            Do
                ' ToString on the navigator gives the node's text value. Only children whose value
                ' is "1" are sent, which matches the "1" that GetDlgData writes for a checked
                ' checkbox.
                If nav.ToString = "1" Then
                    child = nav.Name
                    ' Looks up the dialog element and its Type attribute for this child under
                    ' "<root>/Dialog/<child>". An empty string is the default when the entry is
                    ' missing.
                    dialogT = CommandManager.GetElementString(root, "Dialog/" & child, "")
                    sType = CommandManager.GetCommandAttribut(root & "/Dialog/" & child, "Type", "")
                    ' The command is rebuilt from the child's dialog entry before GUItoBL, so each
                    ' checked child is sent as its own command.
                    Me.SetXmlCommand(dialogT, CmdDataSet.CCmdTypes(sType), Nothing, Nothing)
                    Me.GUItoBL(XmlBlCommand, "replace me with the current GUI command name")
                End If
            Loop While nav.MoveToNext
        Else
            ' Single-command case: the command built so far is sent unchanged, once.
            Me.GUItoBL(XmlBlCommand, "replace me with the current GUI command name")
        End If
    End Sub

    ''' <summary>
    ''' Creates the dialog
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function CreateDlg(ByRef values As System.Collections.Specialized.NameValueCollection) As Form

        ' The dialog is kept in m_Dlg so the handlers and the later overrides can reach its panel
        ' and buttons.
        m_Dlg = New dlgSimple()
        ' Reuses the main client window's icon through its native handle.
        DirectCast(m_Dlg, Form).Icon = System.Drawing.Icon.FromHandle(DirectCast(MAP110Client, Form).Icon.Handle)
        ' The NameValueCollection indexer returns Nothing for a missing key. The later
        ' IsNullOrEmpty checks treat that as "no replacement".
        m_SpaceReplacement = values("ReplaceSpace")
        m_CharSetType = values("CharSet")
        ' Only these three CharSet values install a key filter. Any other value, including
        ' Nothing, keeps whatever m_KeyValidator already holds.
        Select Case m_CharSetType
            Case "IDNumber"
                m_KeyValidator = New KeyValidation(CharValidationTypes.HexCharacters, CharacterCasing.Normal, False, True, True)
            Case "IECAddress"
                m_KeyValidator = New KeyValidation(CharValidationTypes.IECAddressLowerCase, CharacterCasing.Normal, False, True, True)
            Case "Hexadecimal"
                m_KeyValidator = New KeyValidation(CharValidationTypes.IECHex, CharacterCasing.Normal, False, True, True)
        End Select

        Try
            ' The string is converted to Integer implicitly. "8" gives 8, while a non-numeric text
            ' throws, is traced, and leaves the previous m_MinChars value in place.
            If Not String.IsNullOrEmpty(values("MinChars")) Then
                m_MinChars = values("MinChars")
            End If
        Catch ex As Exception
            Trace.WriteLine("GuiCmdWriteSimple.CreateDlg: " & ex.Message)
        End Try

        Try
            ' Converted the same way as MinChars. A conversion failure is traced only and does not
            ' stop the dialog from being created.
            If Not String.IsNullOrEmpty(values("MaxChars")) Then
                m_MaxChars = values("MaxChars")
            End If
        Catch ex As Exception
            Trace.WriteLine("GuiCmdWriteSimple.CreateDlg: " & ex.Message)
        End Try

        Return DirectCast(m_Dlg, Form)
    End Function

    ''' <summary>
    ''' Retrieves Dialog info text for specified attribute/value
    ''' or a default text if none is found.
    ''' </summary>
    ''' <param name="aAttributeName">Name of dialog attribute.</param>
    ''' <param name="aAttributeValue">String value or index of dialog attribute</param>
    Private Function GetDialogInfoText(ByVal aAttributeName As String, _
                                       ByVal aAttributeValue As String _
                                       ) As String
        Dim DialogText As String = ""

        ' The text comes from the command and tree text manager, using this command's name plus
        ' the attribute name and value. The value can be Nothing or an "Nr=..." selector built by
        ' SetDlgData.
        DialogText = CommandAndTreeTextManager.GetDialogInfoText(CommandName, aAttributeName, aAttributeValue)
        If String.IsNullOrEmpty(TranslationManager.GetDialogInfo("Commands/" & CommandName & "/Dialog", aAttributeName, aAttributeValue)) Then
        End If
        Return DialogText
    End Function

    ''' <summary>
    ''' Retrieves Dialog info text for specified attribute/value
    ''' or a default text if none is found.
    ''' </summary>
    ''' <param name="aAttributeName">Name of dialog attribute.</param>
    ''' <param name="aAttributeValue">String value or index of dialog attribute</param>
    ''' <remarks>Read Command info text from Translation xml not from dMAP list.</remarks>
    Private Function GetCommandInfoText(ByVal aAttributeName As String, _
                                       ByVal aAttributeValue As String _
                                       ) As String
        Dim DialogText As String = ""
        ' Unlike GetDialogInfoText, this reads from the translation data under
        ' "Commands/<CommandName>" itself, not under its Dialog node.
        DialogText = TranslationManager.GetDialogInfo("Commands/" & CommandName, aAttributeName, aAttributeValue)
        Return DialogText
    End Function

    ''' <summary>
    ''' Determines the y position of the next control in the dialog
    ''' </summary>
    ''' <param name="aLine"></param>
    ''' <remarks></remarks>
    Private Function GetLineOffset(ByVal aLine As Integer) As Integer
        Return (aLine * 20 * ImageScaler.Instance(m_Dlg).Scaler) + 20
    End Function

    ''' <summary>
    ''' Creates the elements of the dialog. 
    ''' </summary>
    ''' <remarks>For each name in the dialog, an order identifies the type
    ''' of control to be created or entry in the combobox to be created.</remarks>
    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean

        ' yPos counts rows, not pixels, and is passed to AddControl. It is Decimal because the
        ' season checkbox steps it by 1.5.
        Dim yPos As Decimal = 0
        Dim sName As String = Nothing
        Dim oLabel As Label = Nothing
        Dim oPrefix As Label = Nothing
        Dim oSuffix As Label = Nothing
        Dim oText As TextBox = Nothing
        Dim oCombo As ComboBox = Nothing
        Dim oCheck As CheckBox = Nothing
        Dim oError As ErrorProvider = Nothing
        ' Records how many preset values exist. With zero values, password keys are still allowed
        ' to build their text box.
        Dim iChoices As Integer = 0
        Dim sPasswordValue As String = Nothing
        Dim bIsPassword As Boolean = False
        Dim sAlgo As String = ""
        Dim PwdBinding As Binding = Nothing
        Dim PwdBinding2 As Binding = Nothing
        Dim oDatePicker As GlobalizedDateControlV3 = Nothing
        Dim oTimePicker As DateTimePicker = Nothing
        Dim oIPAddrBox As IPTextBox = Nothing
        Dim colKeyValues As Collection = Nothing
        Dim KeyValues As Collection = Nothing
        Dim sKey As String = ""
        Dim iCountError As Integer = 0
        Dim ix As Integer = 0
        Dim PreLabelNr As String = ""
        Dim sDateFormat As String = ""
        Dim ixIP As Integer = 0
        Dim ixEnum As Integer = 0
        Dim cntDm As Integer = 0
        Dim currentClick As Integer = 0

        ' The dialog can be rebuilt, so length limits and error providers from an earlier build
        ' are cleared first. Otherwise Dictionary.Add and Collection.Add would throw on repeated
        ' names.
        m_TextBoxMaxLength.Clear()
        m_TextBoxMinLength.Clear()
        m_ErrorProviders.Clear()

        Try
            ' Ordered list of control kinds for this command. The ix-th kind is paired with the
            ' ix-th entry of values.
            KeyValues = CommandManager.GetDialogInfo(CommandName)

            ' A title set elsewhere is kept. Only an empty title falls back to the command's tree
            ' text.
            If String.IsNullOrEmpty(m_Dlg.Text) Then
                m_Dlg.Text = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
            End If

            NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(m_Dlg, "")

            ' An optional introduction line. When present it takes the first row and pushes every
            ' later control down one row.
            Dim DialogText As String = GetDialogInfoText("DialogText", Nothing)

            If String.IsNullOrEmpty(DialogText) Then
                ' It turns out that some WriteSimple dialogs has to have the same height like readsimple 2-row-dialogs.
                iCountError = iCountError + 60
            Else
                oLabel = New Label
                oLabel.Text = DialogText
                oLabel.AutoSize = True
                m_Dlg.AddControl(oLabel, yPos, 32)
                yPos = yPos + 1
            End If

            'controls if one Tool_WriteSimple setting is saved
            Dim sControlNamesList As String = ""
            ' Checkbox names saved by an earlier GetDlgData for this command, as a space-separated
            ' list. They are used below to pre-check the same boxes.
            If My.Settings.Tool_WriteSimple IsNot Nothing AndAlso _
                Not String.IsNullOrEmpty(My.Settings.Tool_WriteSimple(CommandName)) Then
                sControlNamesList = My.Settings.Tool_WriteSimple(CommandName)
            End If

            iChoices = values.Count 'iChoices is used to check if the instance has password command without any choice

            ' ix is a 1-based position. values.GetKey(ix - 1) and values(ix - 1) read the matching
            ' values entry, and some branches advance ix further to skip extra entries.
            For Each sKey In KeyValues
                ix = ix + 1
                ' A password key counts as present without a matching value only when values is
                ' completely empty.
                bIsPassword = ((sKey = "Pwd" Or sKey = "PwdText") And iChoices = 0)


                ' More dialog keys than values, except for the password case, raises a
                ' GUIException. The outer Catch turns it into a False result.
                If (ix <= values.Count) Or bIsPassword Then
                    Select Case sKey
                        Case "Text", "Pwd", "PwdText"
                            ' The pre-label falls back to the TreeText entry selected by the
                            ' previous control's number. PreLabelNr is still "" for the first
                            ' control.
                            Dim sPreLabel As String = GetDialogInfoText("PreLabel", "")
                            If String.IsNullOrEmpty(sPreLabel) Then
                                sPreLabel = GetDialogInfoText("TreeText", PreLabelNr)
                            End If
                            If String.IsNullOrEmpty(sPreLabel) Then
                                iCountError = iCountError + 20
                            Else
                                oPrefix = New Label
                                oPrefix.Text = sPreLabel
                                oPrefix.AutoSize = True
                                m_Dlg.AddControl(oPrefix, yPos, 32)
                                yPos = yPos + 1
                            End If
                            ' Both handlers are attached to every text box. The TextChanged
                            ' handler acts only for the IDNumber and IECAddress character sets.
                            oText = New TextBox
                            AddHandler oText.KeyPress, AddressOf TextBox_KeyPress
                            AddHandler oText.TextChanged, AddressOf TextBox_TextChanged
                            ' Password boxes always use the name "MyValue", whatever the key is at
                            ' this position, so GetDlgData writes the password under that name.
                            If sKey = "Pwd" OrElse sKey = "PwdText" Then
                                sName = "MyValue"
                            Else
                                sName = values.GetKey(ix - 1)
                            End If

                            oText.Name = sName
                            m_Dlg.AddControl(oText, yPos, 32)

                            'error provider
                            oError = New ErrorProvider(dlg)
                            oError.SetIconAlignment(oText, ErrorIconAlignment.MiddleLeft)
                            ImageScaler.Instance(m_Dlg).ScaleIcon(oError.Icon, 16)
                            oError.SetIconPadding(oText, 2)
                            oError.BlinkStyle = ErrorBlinkStyle.NeverBlink
                            m_ErrorProviders.Add(oError, sName)


                            oSuffix = New Label
                            oSuffix.AutoSize = True
                            ' This number selects the label texts of the next controls. The
                            ' Enumeration, IPAddress and DateTime branches read it before or after
                            ' resetting it.
                            PreLabelNr = "Nr=""" & ix.ToString() & """"
                            oSuffix.Text = GetDialogInfoText("PostLabel", "")
                            ' A "MaxSize" entry right after the text value gives the box its
                            ' MaxLength and fills the {0} in the post-label. For example, keys
                            ' Name, MaxSize=16, MinSize=4 give MaxLength 16 and a stored range of
                            ' 4 to 16.
                            If (ix < values.Count) AndAlso _
                            values.GetKey(ix) = "MaxSize" Then
                                Dim sMaxSize As String = CType(values(ix), String)
                                oText.MaxLength = CType(sMaxSize, Integer)
                                oSuffix.Text = String.Format(oSuffix.Text, sMaxSize)
                                If sKey = "Text" Then
                                    ' Only plain Text boxes record their limits for
                                    ' ValidateDlgData; password boxes get MaxLength only.
                                    m_TextBoxMaxLength.Add(sName, CType(sMaxSize, Integer))
                                    If ix + 1 < values.Count AndAlso _
                                    values.GetKey(ix + 1) = "MinSize" Then
                                        m_TextBoxMinLength.Add(sName, CType(values(ix + 1), Integer))
                                    End If
                                End If
                            Else
                                ' Without MaxSize, the first "MaxChars" input rule sets MaxLength,
                                ' and a MaxChars option from CreateDlg then overrides it. With
                                ' both present, the post-label was already formatted once, so the
                                ' second Format leaves it unchanged.
                                Dim KeyValueItems As Collection = CommandManager.GetInputRules(CommandName, sName)

                                Dim Item As KeyValueItem
                                For Each Item In KeyValueItems
                                    If "MaxChars" = Item.Key Then
                                        oText.MaxLength = CType(Item.Value, Integer)
                                        oSuffix.Text = String.Format(oSuffix.Text, Item.Value)
                                        Exit For
                                    End If
                                Next
                                If -1 < m_MaxChars Then
                                    oText.MaxLength = m_MaxChars
                                    oSuffix.Text = String.Format(oSuffix.Text, m_MaxChars)
                                End If
                                If -1 < m_MinChars Then
                                    ' The MinChars option becomes this box's minimum.
                                    ' ValidateDlgData pairs it with a maximum of -1, because no
                                    ' maximum was recorded here.
                                    m_TextBoxMinLength.Add(sName, m_MinChars)
                                End If
                            End If

                            ' An empty post-label adds no control. The suffix is placed one row
                            ' below the text box, but yPos itself is not advanced.
                            If oSuffix.Text = String.Empty Then
                                iCountError = iCountError + 20
                            Else
                                m_Dlg.AddControl(oSuffix, yPos + 1, 32)
                            End If

                            ' Tab order follows the key position, so the boxes are tabbed through
                            ' in dialog order.
                            oText.TabIndex = ix

                            Try

                                If sKey = "Pwd" OrElse sKey = "PwdText" Then
                                    sPasswordValue = values(sName)
                                    ' With no preset values, an empty "MyValue" entry is added so
                                    ' the password box and later reads find a key.
                                    If sPasswordValue Is Nothing And bIsPassword Then
                                        values.Add(sName, String.Empty)
                                        sPasswordValue = values(sName)
                                    End If

                                    oText.Text = sPasswordValue
                                    If sKey = "Pwd" Then
                                        ' Only "Pwd" masks the input; "PwdText" shows it in clear.
                                        oText.PasswordChar = "*"c
                                    End If
                                    ' A "MyAlgorithm" value adds an algorithm combo next to a
                                    ' narrower password box. Without it, the box takes the full
                                    ' 380-unit width.
                                    sAlgo = values("MyAlgorithm")
                                    If sAlgo Is Nothing Then
                                        oText.Size = New Size(380, 20)
                                        ' the password text box
                                    Else
                                        ' the password text box
                                        oText.Size = New Size(220, 20)
                                        ' The combo takes the next tab index. This also shifts the
                                        ' position at which later dialog keys are paired with
                                        ' values.
                                        ix = ix + 1
                                        oCombo = New ComboBox
                                        m_Dlg.AddControl(oCombo, -1, -1)
                                        oCombo.DropDownStyle = ComboBoxStyle.DropDownList
                                        oCombo.Size = New Size(150, 20)
                                        oCombo.Name = "MyAlgorithm"
                                        oCombo.TabIndex = ix
                                        oCombo.Enabled = False
                                        m_Dlg.AddControl(oCombo, yPos, 32 + 226)
                                        ' The combo is filled from the "UserDefined" key values of
                                        ' the translation data.
                                        MAP110Client.objTranslation.GetKeyValues("UserDefined", oCombo, Nothing)

                                        ' The combo's SelectedIndex drives the password box.
                                        ' MyAlgorithmBinding_Format clears the box and sets its
                                        ' MaxLength, and the second binding puts the matching
                                        ' length text in the suffix label.
                                        PwdBinding = New Binding("Enabled", oCombo, "SelectedIndex")
                                        AddHandler PwdBinding.Format, AddressOf MyAlgorithmBinding_Format
                                        oText.DataBindings.Add(PwdBinding)
                                        PwdBinding2 = New Binding("Text", oCombo, "SelectedIndex")
                                        AddHandler PwdBinding2.Format, AddressOf MyMaxLengthBinding_Format
                                        oSuffix.DataBindings.Add(PwdBinding2)

                                        ' Setting the index after the bindings exist makes both
                                        ' Format handlers run for the starting algorithm. A
                                        ' non-numeric MyAlgorithm throws, and the exception is
                                        ' replaced at the Catch below.
                                        oCombo.SelectedIndex = CType(sAlgo, Integer)

                                        ' Adds the full-length check. While the box is shorter
                                        ' than its MaxLength, it shows an error and OK is
                                        ' disabled.
                                        AddHandler oText.TextChanged, AddressOf oTextbox_TextChanged
                                    End If
                                Else
                                    ' A TextBox's default MaxLength is 32767, so boxes without a
                                    ' limit stay 380 wide. Limits under 100 measure that many 'G'
                                    ' characters plus 10 and are never narrower than 380.
                                    Dim iItemWidth As Integer = 380
                                    If 100 > oText.MaxLength Then
                                        Dim sCustomLength As String = New String("G"c, oText.MaxLength)
                                        Dim szTextSize As Size = TextRenderer.MeasureText(sCustomLength, oText.Font)
                                        iItemWidth = System.Math.Max(szTextSize.Width + 10, iItemWidth)
                                    End If

                                    oText.MinimumSize = New Size(iItemWidth, 20)
                                    ' The text box shows the value at its own position. The next
                                    ' step skips the size entries that follow it.
                                    oText.Text = values(ix - 1)
                                    ' Skips the size entries that follow this value. MaxSize then
                                    ' MinSize at positions ix and ix+1 moves ix past both; a lone
                                    ' MaxSize skips one.
                                    If (ix + 1 < values.Count) AndAlso values.GetKey(ix + 1) = "MinSize" Then
                                        'skip the minSize item in the configuration file
                                        ix = ix + 2
                                    ElseIf (ix < values.Count) AndAlso values.GetKey(ix) = "MaxSize" Then
                                        'skip the maxSize item in the configuration file
                                        ix = ix + 1
                                    End If
                                End If

                            Catch ex As Exception
                                ' Any failure while filling a text or password box is replaced by
                                ' this message. The outer Catch then returns False.
                                Throw New Exception("Please actualize your xml file(s)")
                            End Try

                        Case "Enumeration"
                            oCombo = New ComboBox
                            oPrefix = New Label
                            oPrefix.Size = New Size(380 + 32, 20)
                            ' Uses PreLabelNr from the previous control. It is updated only for
                            ' the post-label below.
                            oPrefix.Text = GetDialogInfoText("PreLabel", PreLabelNr)
                            If Not String.IsNullOrEmpty(oPrefix.Text) Then
                                m_Dlg.AddControl(oPrefix, yPos, 32)
                                yPos = yPos + 1
                            End If
                            oSuffix = New Label
                            oSuffix.Size = New Size(380 + 32, 20)
                            PreLabelNr = "Nr=""" & ix.ToString() & """"
                            oSuffix.Text = GetDialogInfoText("PostLabel", PreLabelNr)
                            If Not String.IsNullOrEmpty(oSuffix.Text) Then
                                m_Dlg.AddControl(oSuffix, yPos, 32)
                                yPos = yPos + 1
                            End If
                            oCombo.Size = New Size(380, 20)
                            ' The combo is named after the values key, so GetDlgData stores the
                            ' selected key under the same name.
                            oCombo.Name = values.GetKey(ix - 1)
                            oCombo.DropDownStyle = ComboBoxStyle.DropDownList
                            m_Dlg.AddControl(oCombo, yPos, 32)

                            ' Fills the combo from the command's translated key values for this
                            ' key and its current value.
                            TranslationManager.GetCommandKeyValues(CommandName, oCombo, values.GetKey(ix - 1), values(ix - 1))
                            ' Execute commands start without a preselection. For the others, a
                            ' value that is not in the list is only traced.
                            If CommandType <> CommandTypes.ExecuteCmd Then
                                Try
                                    oCombo.SelectedValue = values(ix - 1)
                                Catch ex As Exception
                                    Tracer.Trace("SetDlgData, ERROR: Set selected ComboBox item from Translation keyed values failed.", VerboseLevels.Release_normal)
                                End Try
                            End If
                        Case "RadioEnumeration"
                            ' An optional KeyLabel chooses which set of translated key values
                            ' supplies the radio choices.
                            Dim KeyLabel As String = TranslationManager.GetDialogInfo("Commands/" & CommandName & "/Dialog", "KeyLabel", Nothing)
                            '******************Begin radio buttons ix coordinate 

                            'Note:
                            'ONLY one Radioenumeration throught one command is Possible.
                            'However the enumeration choices are not fixed.
                            'And so the length of a "RadioEnumeration" is Not fixed.
                            '*******************End radio buttons ix coordinate

                            Dim MyListRadioEnum As New List(Of RadioButton)
                            colKeyValues = New Collection

                            If String.IsNullOrEmpty(KeyLabel) Then
                                colKeyValues = TranslationManager.GetCommandKeyValuesCollection(CommandName, Nothing)
                            Else
                                colKeyValues = TranslationManager.GetCommandKeyValuesCollection(CommandName, KeyLabel)
                            End If

                            oPrefix = New Label
                            oPrefix.Size = New Size(380 + 32, 20)
                            oPrefix.Text = GetDialogInfoText("PreLabel", PreLabelNr)
                            If Not String.IsNullOrEmpty(oPrefix.Text) Then
                                m_Dlg.AddControl(oPrefix, yPos, 32)
                                yPos = yPos + 1
                            End If
                            PreLabelNr = "Nr=""" & ix.ToString() & """"
                            ' One radio button per key-value item. The Collection is 1-based, so
                            ' item ixEnum+1 becomes button ixEnum.
                            cntDm = colKeyValues.Count
                            For ixEnum = 0 To cntDm - 1
                                MyListRadioEnum.Add(New RadioButton)
                                MyListRadioEnum(ixEnum).Size = New Size(380, 20)
                                MyListRadioEnum(ixEnum).Name = DirectCast(colKeyValues(ixEnum + 1), KeyValueItem).Key
                                MyListRadioEnum(ixEnum).Text = DirectCast(colKeyValues(ixEnum + 1), KeyValueItem).Value
                                ' The Tag holds "RadioEnumeration", which tells GetDlgData to
                                ' store the checked button's name under "MyValue".
                                MyListRadioEnum(ixEnum).Tag = sKey
                                ' The 52 indent places the buttons to the right of the labels at
                                ' 32.
                                m_Dlg.AddControl(MyListRadioEnum(ixEnum), yPos, 52)
                                yPos = yPos + 1
                            Next

                            oSuffix = New Label
                            oSuffix.Size = New Size(380 + 32, 20)
                            oSuffix.Text = GetDialogInfoText("PostLabel", PreLabelNr)
                            If Not String.IsNullOrEmpty(oSuffix.Text) Then
                                m_Dlg.AddControl(oSuffix, yPos, 32)
                            End If

                            ' "MyValue" is read as the index of the choice to check. With 3
                            ' choices, "2" checks the third button, while "5", empty, or a
                            ' non-numeric value checks the first.
                            sPasswordValue = values("MyValue")
                            If 0 < cntDm Then
                                If Not String.IsNullOrEmpty(sPasswordValue) AndAlso IsNumeric(sPasswordValue) Then
                                    currentClick = CType(sPasswordValue, Integer)
                                    If cntDm > currentClick Then
                                        MyListRadioEnum(currentClick).Checked = True
                                    Else
                                        MyListRadioEnum(0).Checked = True
                                    End If
                                Else
                                    MyListRadioEnum(0).Checked = True
                                End If
                            End If

                        Case "DateTime", "DateTimeSeason"
                            ' A season checkbox is created for both DateTime kinds but hidden and
                            ' disabled for plain DateTime. GetDlgData can then always read date,
                            ' time and checkbox as three consecutive controls.
                            Dim oSeasonCheckBox As New CheckBox
                            Dim SeasonFlag As Integer = 0
                            If sKey <> "DateTimeSeason" Then
                                oSeasonCheckBox.Enabled = False
                                oSeasonCheckBox.Visible = False
                            End If
                            oDatePicker = New GlobalizedDateControlV3
                            ' IEC connections take the calendar from the connection options; the
                            ' others use the device's calendar.
                            If CommandProtocol = "IEC" Then
                                oDatePicker.CurrentCalendar = CType(MAP110Client.Options, DeviceConnectionOptions).CalendarBase
                            Else
                                oDatePicker.CurrentCalendar = DeviceInfos.Calendar
                            End If
                            oDatePicker.CultureInformation = My.Application.UICulture
                            oTimePicker = New DateTimePicker
                            PreLabelNr = "Nr=""" & ix.ToString() & """"
                            Dim sDatePrefix As String = GetDialogInfoText("PreLabel", PreLabelNr)
                            If Not String.IsNullOrEmpty(sDatePrefix) Then
                                oPrefix = New Label
                                oPrefix.AutoSize = True
                                oPrefix.Text = sDatePrefix
                                m_Dlg.AddControl(oPrefix, yPos, 32)
                                yPos = yPos + 1
                            End If
                            ' The value must follow "yyyy-MM-dd HH:mm:ss". An empty or shorter
                            ' string is replaced by the current local time in that format.
                            sDateFormat = values(ix - 1)
                            If sDateFormat = "" OrElse sDateFormat.Length < "yyyy-MM-dd HH:mm:ss".Length Then
                                sDateFormat = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                            End If

                            If sKey = "DateTimeSeason" Then
                                ' The season flag is the value right after the date. TryParse
                                ' leaves 0 on failure, so only an exact "1" checks the box.
                                Integer.TryParse(values(ix), SeasonFlag)
                            End If
                            If 1 = SeasonFlag Then
                                oSeasonCheckBox.Checked = True
                            Else
                                oSeasonCheckBox.Checked = False
                            End If

                            Dim sDatePostfix As String = GetDialogInfoText("PostLabel", PreLabelNr)
                            If Not String.IsNullOrEmpty(sDatePostfix) Then
                                oSuffix = New Label
                                oSuffix.Text = sDatePostfix
                                oSuffix.AutoSize = True
                                m_Dlg.AddControl(oSuffix, yPos, 32 + 310)
                            End If

                            oDatePicker.Name = values.GetKey(ix - 1)
                            ' Both pickers share this fixed tab index.
                            oDatePicker.TabIndex = 6

                            oTimePicker.Name = values.GetKey(ix - 1)
                            ' The minimum width scales with the dialog, while Size stays at the
                            ' unscaled 80.
                            oTimePicker.MinimumSize = New Size(80 * ImageScaler.Instance(m_Dlg).Scaler, oTimePicker.Height)
                            oTimePicker.Size = New Size(80, 25)
                            oTimePicker.CustomFormat = "HH:mm:ss"
                            oTimePicker.Format = DateTimePickerFormat.Custom
                            oTimePicker.ShowUpDown = True
                            oTimePicker.TabIndex = 6
                            If CommandType = CommandTypes.ExecuteCmd Then
                                oDatePicker.Value = Date.Today()
                            Else
                                ' The fields are cut at fixed offsets: year 0-3, month 5-6, day
                                ' 8-9, hour 11-12, minute 14-15 and second 17-18. Each piece
                                ' converts implicitly to Integer, and a non-digit makes the outer
                                ' Catch return False.
                                oDatePicker.Value = New Date(sDateFormat.Substring(0, 4), sDateFormat.Substring(5, 2), sDateFormat.Substring(8, 2), sDateFormat.Substring(11, 2), sDateFormat.Substring(14, 2), sDateFormat.Substring(17, 2), oDatePicker.CurrentCalendar)
                                ' The time picker only shows hours, minutes and seconds, so a
                                ' fixed year is enough for it.
                                oTimePicker.Value = New Date(2000, sDateFormat.Substring(5, 2), sDateFormat.Substring(8, 2), sDateFormat.Substring(11, 2), sDateFormat.Substring(14, 2), sDateFormat.Substring(17, 2))
                            End If

                            ' The date picker, time picker and season checkbox are added in this
                            ' order. GetDlgData depends on that order when it reads the next two
                            ' controls.
                            m_Dlg.AddControl(oDatePicker, yPos, 32)
                            m_Dlg.AddControl(oTimePicker, yPos, 32 + oDatePicker.Width + 50)

                            If sKey = "DateTimeSeason" Then
                                oSeasonCheckBox.Name = values.GetKey(ix)
                                oSeasonCheckBox.AutoSize = True
                                oSeasonCheckBox.Text = GetCommandInfoText("SeasonCkbText", PreLabelNr)
                                ' The season checkbox moves half a row below the pickers. For
                                ' plain DateTime, the hidden box stays on the pickers' row.
                                yPos = yPos + 1.5
                            End If
                            m_Dlg.AddControl(oSeasonCheckBox, yPos, 32)
                        Case "IPAddress"
                            ' Remembers the position of the IP value for the text lookup below.
                            ixIP = ix
                            oPrefix = New Label
                            oPrefix.Size = New Size(380 + 32, 20)
                            PreLabelNr = "Nr=""" & ix.ToString() & """"
                            oPrefix.Text = GetDialogInfoText("PreLabel", PreLabelNr)
                            If String.IsNullOrEmpty(oPrefix.Text) Then
                                oPrefix.Text = GetDialogInfoText("TreeText", PreLabelNr)
                            End If
                            If Not String.IsNullOrEmpty(oPrefix.Text) Then
                                m_Dlg.AddControl(oPrefix, yPos, 32)
                                yPos = yPos + 1
                            End If
                            oIPAddrBox = New IPTextBox
                            oIPAddrBox.Size = New Size(130, 20)
                            oIPAddrBox.TabIndex = ix
                            Try
                                oIPAddrBox.Name = values.GetKey(ix - 1)
                                ' Execute commands start with an empty address; the others show
                                ' the stored value.
                                If CommandType = CommandTypes.ExecuteCmd Then
                                    oIPAddrBox.Text = ""
                                Else
                                    oIPAddrBox.Text = values(ixIP - 1)
                                End If
                            Catch ex As Exception
                                Throw New Exception("Please actualize your Translation xml file")
                            End Try
                            m_Dlg.AddControl(oIPAddrBox, yPos, 32)
                            yPos = yPos + 1
                            oSuffix = New Label
                            oSuffix.Size = New Size(380 + 32, 20)
                            oSuffix.Text = GetDialogInfoText("PostLabel", PreLabelNr)
                            If Not String.IsNullOrEmpty(oSuffix.Text) Then
                                m_Dlg.AddControl(oSuffix, yPos, 32)
                            End If
                        Case "Check"
                            oCheck = New CheckBox
                            ' Every checkbox after the first adds to iCountError. The first one
                            ' only marks the dialog as a multiple-command dialog.
                            If m_bIsMultipleCommands Then
                                iCountError = iCountError + 60
                            End If
                            m_bIsMultipleCommands = True
                            ' The post-label attribute name carries the position, so each checkbox
                            ' gets its own text.
                            oCheck.Text = GetDialogInfoText("PostLabel[" & ix.ToString() & "]", PreLabelNr)
                            oCheck.Size = New Size(380, 20)
                            oCheck.TabIndex = ix
                            Try
                                oCheck.Name = values.GetKey(ix - 1)
                                ' This searches the saved space-separated list for the whole
                                ' name, bounded by spaces on both sides.
                                If (" " & sControlNamesList).IndexOf(" " & oCheck.Name & " ") > -1 Then
                                    ' A box is pre-checked when its name was in the list saved for
                                    ' this command by an earlier GetDlgData.
                                    oCheck.Checked = True
                                End If
                            Catch ex As Exception
                                Throw New Exception("Please actualize your Translation xml file")
                            End Try
                            m_Dlg.AddControl(oCheck, yPos, 32)
                    End Select
                Else
                    ' Amount of data does not correspond
                    Throw New GUIException(Me, MessageCenter.GetMessage("IDS_COMMANDS_CORRESP"))
                End If

            Next

            ' Enter and Escape map to the OK and Cancel buttons.
            m_Dlg.AcceptButton = m_Dlg.btnOk
            m_Dlg.CancelButton = m_Dlg.btnCancel

            Return True
        Catch ex As Exception
            ' Every exception ends here as False, including the GUIException and the replacement
            ' messages raised above.
            Return False
        End Try
    End Function

    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The validator decides per character. Returning False sets Handled, so the key is not
        ' inserted.
        If Not IsNothing(m_KeyValidator) Then
            e.Handled = Not m_KeyValidator.Validate(e.KeyChar)
        End If

        'check if space replacement is set and do the replacement
        If Not (String.IsNullOrEmpty(m_SpaceReplacement)) AndAlso (e.KeyChar = " "c) Then 'space
            ' Only the first character of the replacement is used. The swap happens after
            ' validation and does not reset Handled, so a space the validator rejected stays
            ' suppressed.
            e.KeyChar = m_SpaceReplacement(0)
        End If
    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim txt As System.Windows.Forms.TextBox
        Dim err As ErrorProvider
        ' Only the IDNumber and IECAddress character sets check the whole text; the other types
        ' set no error here.
        Select Case m_CharSetType
            Case "IDNumber"
                txt = DirectCast(sender, System.Windows.Forms.TextBox)
                err = Nothing
                Try
                    ' A Collection lookup with a name that has no provider throws, and the empty
                    ' Catch ignores it.
                    err = DirectCast(m_ErrorProviders(txt.Name), ErrorProvider)
                    ' Non-empty text that is not hex, allowing the space-replacement character,
                    ' gets the validation error once. It is cleared only when the current error is
                    ' this exact message, so other errors on the box stay.
                    If 0 < txt.TextLength AndAlso _
                    (Not ExtString.Validate(General.Common.CharValidationTypes.HexCharacters, txt.Text, If(String.IsNullOrEmpty(m_SpaceReplacement), Nothing, New Char() {m_SpaceReplacement(0)}), ExtString.CharacterCasing.Normal, False)) Then
                        If String.IsNullOrEmpty(err.GetError(txt)) Then
                            err.SetError(txt, My.Resources.IDS_WRITE_SIMPLE_ERROR_TEXT_VALIDATION)
                            Me.ValidateErrorProviders()
                        End If
                    ElseIf String.Equals(My.Resources.IDS_WRITE_SIMPLE_ERROR_TEXT_VALIDATION, err.GetError(txt)) Then
                        err.SetError(txt, Nothing)
                        Me.ValidateErrorProviders()
                    End If
                Catch ex As Exception
                    'nop
                End Try
            Case "IECAddress"
                txt = DirectCast(sender, System.Windows.Forms.TextBox)
                err = Nothing
                Try
                    err = DirectCast(m_ErrorProviders(txt.Name), ErrorProvider)
                    ' Same rule as IDNumber, using the lower-case IEC address character set and no
                    ' extra allowed character.
                    If 0 < txt.TextLength AndAlso _
                    (Not ExtString.Validate(General.Common.CharValidationTypes.IECAddressLowerCase, txt.Text, Nothing, ExtString.CharacterCasing.Normal, False)) Then
                        If String.IsNullOrEmpty(err.GetError(txt)) Then
                            err.SetError(txt, My.Resources.IDS_WRITE_IEC_ADDRESS_ERROR_TEXT_VALIDATION)
                            Me.ValidateErrorProviders()
                        End If
                    ElseIf String.Equals(My.Resources.IDS_WRITE_IEC_ADDRESS_ERROR_TEXT_VALIDATION, err.GetError(txt)) Then
                        err.SetError(txt, Nothing)
                        Me.ValidateErrorProviders()
                    End If
                Catch ex As Exception
                    'nop
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Requires the password box to be filled to its full length. With MaxLength 8, five characters
    ''' set the error "PostLabel" formatted with 8, and eight characters clear it.
    ''' </summary>
    Private Sub oTextbox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim txt As System.Windows.Forms.TextBox = Nothing
        Dim err As System.Windows.Forms.ErrorProvider = Nothing
        txt = DirectCast(sender, System.Windows.Forms.TextBox)
        Try
            err = DirectCast(m_ErrorProviders(txt.Name), ErrorProvider)
            ' The error is set only while none is shown, so the text is not rewritten on every key
            ' press.
            If txt.TextLength < txt.MaxLength Then
                If String.IsNullOrEmpty(err.GetError(txt)) Then
                    err.SetError(txt, String.Format(GetDialogInfoText("PostLabel", Nothing), txt.MaxLength))
                    Me.ValidateErrorProviders()
                End If
            ElseIf String.Equals(String.Format(GetDialogInfoText("PostLabel", Nothing), txt.MaxLength), err.GetError(txt)) Then
                err.SetError(txt, Nothing)
                Me.ValidateErrorProviders()
            End If
        Catch ex As Exception
            ' nop
        End Try
    End Sub

    ''' <summary>
    ''' Validates the data when the OK button is clicked on the dialog. 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function ValidateDlgData(ByRef dlg As Form) As Boolean
        Dim myEnumerator As System.Collections.IEnumerator = Nothing
        Dim txtBox As TextBox = Nothing
        Dim Rules As Collection = Nothing
        Dim ruleChecker As RuleChecker = Nothing
        Dim sMsg As String = "messageok"
        Dim iMinChars As Integer = -1
        Dim iMaxChars As Integer = -1

        ' Only text boxes are checked here. The type name must be exactly "TextBox", so derived
        ' box types are skipped.
        myEnumerator = m_Dlg.pnlControls.Controls.GetEnumerator()

        While myEnumerator.MoveNext
            If myEnumerator.Current.GetType.Name = "TextBox" Then
                txtBox = DirectCast(myEnumerator.Current, System.Windows.Forms.TextBox)
                ' A box with MaxLength 0 gets a checker with no limit.
                If txtBox.MaxLength = 0 Then
                    ruleChecker = New RuleChecker(-1)
                Else
                    'check for custom text box lengths
                    iMinChars = -1
                    iMaxChars = -1
                    ' Uses the limits SetDlgData recorded by box name. A missing limit stays -1
                    ' and is passed to RuleChecker as such.
                    If m_TextBoxMaxLength.ContainsKey(txtBox.Name) Then
                        iMaxChars = m_TextBoxMaxLength(txtBox.Name)
                    End If
                    If m_TextBoxMinLength.ContainsKey(txtBox.Name) Then
                        iMinChars = m_TextBoxMinLength(txtBox.Name)
                    End If

                    ruleChecker = New RuleChecker(iMinChars, iMaxChars)
                End If

                Rules = CommandManager.GetInputRules(CommandName, txtBox.Name)

                ' RuleChecker returns the fixed text "messageok" when the input rules pass; any
                ' other text is shown as the error.
                sMsg = ruleChecker.Check(Rules, txtBox.Text)

                If "messageok" <> sMsg Then
                    MsgBox(sMsg, MsgBoxStyle.Critical, dlg.Text)
                    Return False
                End If
            End If
        End While

        'Check the error providers
        sMsg = Me.ValidateErrorProviders()
        If 0 < sMsg.Length Then
            MsgBox(sMsg, MsgBoxStyle.Critical, dlg.Text)
            Return False
        Else
            'Data ok
            Return True
        End If

    End Function

    ''' <summary>
    ''' Retrieves the data from the screen and fills the values collection. 
    ''' </summary>
    ''' <param name="dlg"></param>
    ''' <param name="values"></param>
    ''' <remarks></remarks>
    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean

        Dim oText As TextBox = Nothing
        Dim oCombo As ComboBox = Nothing
        Dim oCheck As CheckBox = Nothing
        Dim oSeasonCheckBox As CheckBox = Nothing
        Dim Seasonflag As String = "winter"
        Dim oDatePicker As GlobalizedDateControlV3 = Nothing
        Dim oTimePicker As DateTimePicker = Nothing
        Dim oIPAddrBox As IPTextBox = Nothing
        Dim oRadioButton As RadioButton = Nothing
        Dim colKeyValues As Collection = Nothing
        Dim sPropertyString As String = ""
        Dim count As Integer = 0
        Dim counter As Integer = 0
        Dim element As Object = Nothing

        Try
            Dim checkedNamesList As String = ""

            ' An index walk is used because the date branch consumes the next two controls by
            ' advancing count.
            While count < m_Dlg.pnlControls.Controls.Count
                element = m_Dlg.pnlControls.Controls(count)
                If TypeOf element Is TextBox Then
                    oText = DirectCast(element, System.Windows.Forms.TextBox)
                    colKeyValues = CommandManager.GetDialogInfo(CommandName)
                    ' Every dialog key writes this box's text. Password keys and "Text" write it
                    ' under the box name, and any other key writes it under the key name itself.
                    For Each sPropertyString In colKeyValues

                        If sPropertyString = "Pwd" OrElse sPropertyString = "PwdText" Then
                            ' Password text is upper-cased with invariant rules before it is
                            ' stored.
                            values(oText.Name) = oText.Text.ToUpper(CultureInfo.InvariantCulture)
                        ElseIf sPropertyString = "Text" Then
                            values(oText.Name) = oText.Text
                        Else
                            values(sPropertyString) = oText.Text
                        End If
                    Next
                ElseIf TypeOf element Is RadioButton Then
                    oRadioButton = DirectCast(element, System.Windows.Forms.RadioButton)
                    ' The Tag set by SetDlgData marks the enumeration group. Its checked button's
                    ' name becomes "MyValue".
                    If oRadioButton.Tag.ToString = "RadioEnumeration" Then
                        If oRadioButton.Checked Then
                            values("MyValue") = oRadioButton.Name
                        End If
                    Else
                        ' Other radio buttons are taken as pairs. A checked first button of a pair
                        ' stores "1" and a checked second one stores "0", and counter Mod 2
                        ' switches between the two.
                        If oRadioButton.Checked Then
                            If counter = 0 Then
                                values(oRadioButton.Name) = "1"
                            Else
                                values(oRadioButton.Name) = "0"
                            End If
                        End If

                        counter = counter + 1
                        counter = counter Mod 2
                    End If
                ElseIf TypeOf element Is ComboBox Then
                    oCombo = DirectCast(element, System.Windows.Forms.ComboBox)
                    ' sPropertyString still holds the last key from the most recent text-box loop.
                    ' In that case the algorithm combo's index is stored instead of a key.
                    If sPropertyString = "Pwd" Then
                        values(oCombo.Name) = oCombo.SelectedIndex
                    ElseIf oCombo.Name <> COMBOBOXNAME_CALENDARSELECTOR Then
                        ' Other combos store the Key of the selected KeyValueItem. With no
                        ' selection, the DirectCast of Nothing gives Nothing and accessing Key
                        ' throws, so the method returns False.
                        values(oCombo.Name) = DirectCast(oCombo.SelectedItem, KeyValueItem).Key
                    End If
                ElseIf TypeOf element Is DateTimePicker Or TypeOf element Is GlobalizedDateControlV3 Then
                    'next 3 Lines still assume we have a standard Date picker following..
                    oDatePicker = DirectCast(element, GlobalizedDateControlV3)
                    ' Relies on the order date, time, checkbox from SetDlgData. A different next
                    ' control makes the DirectCast throw, and the method returns False.
                    count = count + 1
                    oTimePicker = DirectCast(m_Dlg.pnlControls.Controls(count), System.Windows.Forms.DateTimePicker)
                    count = count + 1
                    oSeasonCheckBox = DirectCast(m_Dlg.pnlControls.Controls(count), System.Windows.Forms.CheckBox)
                    'Next 2 Lines are different depending on Control that is used
                    Dim myDate As New StringBuilder(oDatePicker.ToString("yyyy-MM-dd"))
                    myDate.Append(" ")
                    myDate.Append(oTimePicker.Value.ToString("HH:mm:ss"))
                    ' The combined value uses the same "yyyy-MM-dd HH:mm:ss" layout that
                    ' SetDlgData parses.
                    values(oDatePicker.Name) = myDate.ToString()
                    ' Only DateTimeSeason enables the checkbox, so plain DateTime writes no season
                    ' value.
                    If oSeasonCheckBox.Enabled Then
                        If oSeasonCheckBox.Checked Then
                            Seasonflag = "1"
                        Else
                            Seasonflag = "0"
                        End If
                        values(oSeasonCheckBox.Name) = Seasonflag
                    End If
                ElseIf TypeOf element Is IPTextBox Then
                    oIPAddrBox = DirectCast(element, IPTextBox)
                    values(oIPAddrBox.Name) = oIPAddrBox.Text
                ElseIf TypeOf element Is CheckBox Then
                    oCheck = DirectCast(element, CheckBox)
                    If oCheck.Checked Then
                        values(oCheck.Name) = "1"
                        ' Each name is followed by a space. This matches the space-bounded search
                        ' SetDlgData uses to re-check boxes.
                        checkedNamesList &= oCheck.Name & " "
                    Else
                        values(oCheck.Name) = "0"
                    End If
                End If

                count = count + 1
            End While

            ' The list is saved only when at least one box is checked. Unchecking all boxes keeps
            ' the previously saved list.
            If Not (checkedNamesList = String.Empty) Then
                If My.Settings.Tool_WriteSimple Is Nothing Then
                    My.Settings.Tool_WriteSimple = New Specialized.NameValueCollection
                End If

                If My.Settings.Tool_WriteSimple(CommandName) Is Nothing Then
                    My.Settings.Tool_WriteSimple.Add(CommandName, checkedNamesList)
                Else
                    My.Settings.Tool_WriteSimple(CommandName) = checkedNamesList
                End If
                ' Persists the settings at once, so the choice is remembered on the next dialog.
                ApplicationSettings.Save()

            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Date Time Picker Controls need there Calendar set and UICulture so they can give correct Date back
    ''' </summary>
    ''' <param name="sender">ComboBox CalendarSelector</param>
    ''' <param name="e">n/a</param>
    ''' <remarks>This event comes from Combobox CalendarSelector.</remarks>
    Private Sub CalendarSelector_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The sender's parent must be a Panel, otherwise the cast fails and the outer Catch
            ' ignores it.
            Dim DateTimePanel As System.Windows.Forms.Panel = DirectCast(DirectCast(sender, System.Windows.Forms.ComboBox).Parent, System.Windows.Forms.Panel)
            For Each element As Object In DateTimePanel.Controls
                Try
                    ' The same SetCalendar call with the sender combo is repeated once per panel
                    ' child, and its errors are ignored.
                    CalendarControl.SetCalendar(MAP110Client.Options, DirectCast(sender, System.Windows.Forms.ComboBox))
                Catch ex As Exception
                    ' nop
                End Try
            Next
        Catch ex As Exception
            ' nop
        End Try
    End Sub
    ''' <summary>
    ''' Event Binding when formatted is done local textbox control of the calendar.
    ''' </summary>
    ''' <param name="sender">Binding Object, has all propertys.</param>
    ''' <param name="cevent">holds Value from source, target choose.</param>
    ''' <remarks></remarks>
    Private Sub MyAlgorithmBinding_Format(ByVal sender As Object, ByVal cevent As System.Windows.Forms.ConvertEventArgs)
        ' Each algorithm change clears the password box before setting its limit: 0 for index 0,
        ' then 8 and 7 for the next two indexes.
        DirectCast(DirectCast(sender, Binding).Control, TextBox).Text = ""
        Select Case CType(cevent.Value, Integer)
            Case 0
                DirectCast(DirectCast(sender, Binding).Control, TextBox).MaxLength = 0
            Case 1 'AES_192
                DirectCast(DirectCast(sender, Binding).Control, TextBox).MaxLength = 8
            Case 2
                DirectCast(DirectCast(sender, Binding).Control, TextBox).MaxLength = 7
        End Select
        ' Re-runs the full-length check so the error and the OK button match the new limit.
        oTextbox_TextChanged(DirectCast(DirectCast(sender, Binding).Control, TextBox), Nothing)
    End Sub

    ''' <summary>
    ''' Event Binding when formatted is done local Label underneath the textbox control of the calendar.
    ''' The Label extents the maxCharLength of the textbox.
    ''' When calendar doesn't replace any MaxCharText is written, otherwise the MaxCharText will state remaining length of the new expanded textbox.
    ''' </summary>
    ''' <param name="sender">Binding Object, has all propertys.</param>
    ''' <param name="cevent">holds Value from source, target choose.</param>
    ''' <remarks></remarks>
    Private Sub MyMaxLengthBinding_Format(ByVal sender As Object, ByVal cevent As System.Windows.Forms.ConvertEventArgs)
        ' Turns the bound index into the suffix text. Index 2 shows the post-label formatted with
        ' 7, index 0 shows nothing, and any other index is left as the number.
        Select Case CType(cevent.Value, Integer)
            Case 0
                cevent.Value = ""
            Case 1 'AES_192
                cevent.Value = String.Format(GetDialogInfoText("PostLabel", Nothing), 8)
            Case 2
                cevent.Value = String.Format(GetDialogInfoText("PostLabel", Nothing), 7)
        End Select
    End Sub

    'Validates the whole ErrorProvider Collection and enables OK controls buttons
    ''' <summary>
    ''' Validate Collection of ErrorProviders, if a textbox control of the specific dialog has an error the ok button is disabled.
    ''' </summary>
    ''' <returns>String as reason why OK button is disabled</returns>
    ''' <remarks></remarks>
    Private Function ValidateErrorProviders() As String
        Dim oError As ErrorProvider = Nothing
        Dim bError As Boolean = False
        Dim sError As String = ""
        'get all ErrorProviders from the error collection and look if there errors
        For Each ctlEnum As Windows.Forms.Control In m_Dlg.pnlControls.Controls
            Try
                ' A control name that is not in the Collection is skipped. The ArgumentException
                ' Catch covers lookups that still fail.
                If 0 <> m_ErrorProviders.Count AndAlso m_ErrorProviders.Contains(ctlEnum.Name) Then
                    oError = DirectCast(m_ErrorProviders(ctlEnum.Name), ErrorProvider)
                    If 0 < oError.GetError(ctlEnum).Length Then
                        sError = oError.GetError(ctlEnum)
                        bError = True
                        If bError = True Then Exit For
                    End If
                End If
            Catch ex As ArgumentException
            End Try
        Next
        ' OK stays enabled only when no provider reports an error. The returned text is empty in
        ' that case, which ValidateDlgData treats as valid.
        m_Dlg.btnOk.Enabled = Not (bError)
        Return sError
    End Function

#End Region

End Class
