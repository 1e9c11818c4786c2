Imports NORLANIA.MAP.Client.GUILayer.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Common.DeviceDescriptionDataSet

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet

''' <summary>
''' NORLANIA.dMAP110.Client.Forms.dlgProfileBufferSelector is a Dialog, which allows the user to 
''' select one area of entries out of the recorded, and archived entries of a profile buffer. 
''' NORLANIA.dMAP110.Client.Forms.dlgProfileBufferSelector can be constructed or the TimeBase may be activated.
''' *******************************************************************************************************
''' </summary>
''' <remarks>
''' This dialog is used, where it should be possible to read out buffers,
'''  
''' Last Modification:      28.05.2008
''' Related to SVN-Version: 1.0.0
''' </remarks>
Public Class dlgProfileBufferSelector1
    Inherits Form


#Region "Attributes"

    '
    ' Properties
    '-----------
    Private m_Selector1ParameterField As FieldsRow = Nothing
    ''' <summary>
    ''' The parameterless constructor keeps this, so Shown selects All.
    ''' </summary>
    Private m_DefaultSelector1ParameterOption As BufferSelector1Options = BufferSelector1Options.All
    ''' <summary>
    ''' This stays False with the parameterless constructor. The time base handlers then do nothing,
    ''' whatever the radio buttons show.
    ''' </summary>
    Private m_TimeBaseEnabled As Boolean = False

'
' Controls
'---------
' Are handled automatically, manually added controls are listed here

    Private m_Initialized As Boolean = False
#End Region
#Region "Properties"
    ''' <summary>
    ''' Set Text for the Dialog.
    ''' 
    ''' Standard: .net-Location text
    ''' </summary>
    ''' <value>Text to be displayed in the dialogs Windows-Title</value>
    ''' <remarks>
    ''' This Property is used for dialog localization
    ''' </remarks>
    Public WriteOnly Property Title() As String
        Set(ByVal value As String)
            Text = value
            MAPDialogTitle.UpdateTitle(Me, "")
        End Set
    End Property
    ''' <summary>
    ''' Gets/Sets the Selector1ParameterField which indicates the number of entries to be read out, when scrollweel is used.
    ''' </summary>
    ''' <remarks>
    ''' Selector1 can be used for reading out profile buffer columns. 
    ''' After Shown has been called, the changes don't have any effect.
    ''' </remarks>
    Public Property Selector1ParameterField() As FieldsRow
        Get
            Return m_Selector1ParameterField
        End Get
        Set(ByVal value As FieldsRow)
            ' The value is stored and passed on at once. Shown passes it again from the stored
            ' field.
            m_Selector1ParameterField = value
            ctrlProfileBufferSelector1.Selector1ParameterField = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the currently being used calender.
    ''' </summary>
    ''' <remarks>
    ''' Selector1 can be used for reading out profile buffer columns.
    ''' </remarks>
    Public ReadOnly Property ActiveCalendar As System.Globalization.Calendar
        Get
            Return ctrlProfileBufferSelector1.ActiveCalendar
        End Get
    End Property
    ''' <summary>
    ''' Gets the default selector1ParameterField
    ''' </summary>
    ''' <remarks>
    ''' This property has been implemented read only, because the default value 
    ''' (set by the Constructor) is automized, and should not be changed.
    ''' </remarks>
    Private ReadOnly Property DefaultSelector1ParameterOption() As NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options
        Get
            Return m_DefaultSelector1ParameterOption
        End Get
    End Property
    ''' <summary>
    ''' Gets if if the TimeBase-Panel will be shown.
    ''' </summary>
    ''' <remarks>
    ''' This property is read only, because the default value (set by the Constructor) is automized, 
    ''' and should not be changed.
    ''' </remarks>
    Private ReadOnly Property TimeBaseEnabled() As Boolean
        Get
            Return m_TimeBaseEnabled
        End Get
    End Property
    ''' <summary>
    ''' Gets/Sets the current selected buffer Selector1Option for the dialog.
    ''' </summary>
    ''' <remarks>
    ''' This timebase can be used as buffer parameter for reading out data. The 
    ''' </remarks>
    Public ReadOnly Property BufferSelector1Option() As CmdHeaderProfileClassDataSet.BufferSelector1Options
        Get
            ' Old Radio Button
            If ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonAll_Checked = True Then
                Return BufferSelector1Options.All
            ElseIf ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonLastDay_Checked = True Then
                Return BufferSelector1Options.LastDay
            ElseIf ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonLastMonth_Checked = True Then
                Return BufferSelector1Options.LastMonth
            ElseIf ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonFromTo_Checked = True Then
                Return BufferSelector1Options.FromTo
            Else
                ' If no radio button is checked, All is returned, which matches the fallback in
                ' ResetSelector1ParameterOption.
                Return BufferSelector1Options.All
            End If

        End Get
    End Property
    ''' <summary>
    ''' Gets the initialisation state of the dialog.
    ''' </summary>
    ''' <remarks>
    ''' After the initialisation has successfully run through, the value is set to true. The initialisation is done,
    ''' within the two public constructors of this dialog.
    ''' </remarks>
    Private ReadOnly Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
    End Property
#End Region
#Region "Constructor"
    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' NORLANIA.dMAP110.Client.Forms.dlgProfileBufferSelector is a Dialog, which allows the User to 
    ''' select one area of entries out of the recorded, and archived entries of a profile buffer. 
    ''' NORLANIA.dMAP110.Client.Forms.dlgProfileBufferSelector can be constructed or the TimeBase may be activated.
    ''' </summary>
    ''' <param name="aSelector1ParameterField">The parameter type for the scroll wheel in the dialog.</param>
    ''' <param name="aDefaultSelector1ParameterOption">Default selection if nothing is inserted in the registry.</param>
    ''' <param name="aTimeBaseEnabled">The TimeBase-Panel is only showed, if the aTimeBaseEnabled is set to true.</param>
    ''' <remarks>
    ''' This Dialog is a modul-like UserControl including three parts:
    ''' - Selector1 (Using FieldGridUserControl to show a ScrollWheel with UsesMinimumYears)
    ''' - Selector2 (Dialogrelated using UsesMinimumYearSets with a couple of RadioButtons) 
    ''' - TimeBaseSelector (Hiding the TimeBaseEnableButtons, and using a boolean state for activating)
    '''
    ''' Last Modification:      23.04.2007
    ''' Related to SVN-Version: 1.0.0
    ''' </remarks>
    Public Sub New(ByVal aSelector1ParameterField As FieldsRow, ByVal aDefaultSelector1ParameterOption As BufferSelector1Options, ByVal aTimeBaseEnabled As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Selector1ParameterField = aSelector1ParameterField
        m_DefaultSelector1ParameterOption = aDefaultSelector1ParameterOption
        m_TimeBaseEnabled = aTimeBaseEnabled
        ' Show or hide the TimeBasePanel
        pnlTimeBaseMode.Visible = aTimeBaseEnabled

        ' This is set last, after all fields. The parameterless constructor never sets it, so with
        ' that constructor every time base handler stays inert and ClockStatus is never changed by
        ' this form.
        m_Initialized = True

    End Sub


    ''' <summary>
    ''' Order matters here. The field and default option must be applied before the time base
    ''' handlers run, because those handlers read which option is checked. If neither radio button
    ''' is checked, ClockStatus keeps the value set in InitializeComponent.
    ''' </summary>
    Private Sub dlgProfileBufferSelector1_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Update dialog title
        MAPDialogTitle.UpdateTitle(Me, "")
        ' Update repaints the invalidated areas now, so the dialog is drawn with its title before
        ' the selector is filled.
        Me.Update()
        ' The stored field is pushed again here, so whatever value the property held when the form
        ' is shown is the one the control uses.
        ctrlProfileBufferSelector1.Selector1ParameterField = Selector1ParameterField
        ResetSelector1ParameterOption(DefaultSelector1ParameterOption)

        ' This is called by hand because ResetSelector1ParameterOption may leave the All state
        ' unchanged, and then no CheckedChanged event syncs the time base group.
        RadioButtonAll_CheckedChanged(Me, New System.EventArgs)

        ' Only the handler whose radio button is checked writes ClockStatus, so calling both is
        ' harmless and covers either state.
        rbNormalTime_CheckedChanged(Me, New System.EventArgs)
        rbLocalTime_CheckedChanged(Me, New System.EventArgs)

    End Sub

#End Region


    ''' <summary>
    ''' Resets the BufferTimeSelector1BoxControlGroup as .ctrlDateSelectorn= TimeBaseSelector1Option
    ''' </summary>
    ''' <param name="aBufferSelector1Option">Selector to be displayed</param>
    ''' <remarks>
    ''' During the execution of this function, all the related events of the Dialog, and the 
    ''' BufferTimeSelector1BoxControlGroup will be disabled.
    ''' 
    ''' Last Modification:      15.05.2009
    ''' Related to SVN-Version: 9.3.0.2
    ''' </remarks>
    Public Sub ResetSelector1ParameterOption(ByVal aBufferSelector1Option As BufferSelector1Options)
        Select Case aBufferSelector1Option
            Case BufferSelector1Options.All
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonAll_Checked = True
            Case BufferSelector1Options.LastDay
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonLastDay_Checked = True
            Case BufferSelector1Options.LastMonth
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonLastMonth_Checked = True
            Case BufferSelector1Options.FromTo
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonFromTo_Checked = True
            Case Else
                ' Any value outside the four known options falls back to All.
                ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonAll_Checked = True
        End Select
    End Sub
#Region "Events"
    ''' <summary>
    ''' cmdOk has no DialogResult in the designer, so it is set here before closing. Otherwise
    ''' ShowDialog would not return OK.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
        ' DialogResult is the trigger for closing the Dialog
        DialogResult = DialogResult.OK
        ' Close the Dialog
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        ' DialogResult is the trigger for closing the Dialog
        DialogResult = DialogResult.Cancel
        ' Close the Dialog
        Me.Close()
    End Sub

    Private Sub ctrlProfileBufferSelector1_IsSelector1ValidChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ctrlProfileBufferSelector1.IsSelector1ValidChanged
        ' OK is enabled only while the control reports a valid selection. Focus moves to OK each
        ' time the selection becomes valid.
        If ctrlProfileBufferSelector1.IsSelector1Valid = True Then
            cmdOk.Enabled = True
            cmdOk.Focus()
        Else
            cmdOk.Enabled = False
        End If
    End Sub


#Region "TimeBaseSelector"

    Private Sub RadioButtonAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ctrlProfileBufferSelector1.RadioButtonAll_CheckedChanged
        ' Every change of the All option resets the time base choice. All disables the group and
        ' forces unchanged time; any other option enables it and forces local time, overriding an
        ' earlier user pick.
        If Initialized = True AndAlso TimeBaseEnabled = True Then
            ' The TimeBase may only be shown in BufferSelectorOption All
            If ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonAll_Checked = True Then
                ' This is only reached when the form was built with the time base enabled, so a
                ' hidden panel is never changed.
                grpTimeBaseMode.Enabled = False
                ' Setting Checked raises CheckedChanged only when the value actually changes. If
                ' rbNormalTime is already checked, ClockStatus is not rewritten here, which is why
                ' Shown calls both radio handlers explicitly afterwards.
                rbNormalTime.Checked = True
            Else
                grpTimeBaseMode.Enabled = True
                rbLocalTime.Checked = True
            End If
        End If
    End Sub

    Private Sub rbNormalTime_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbNormalTime.CheckedChanged
        If Initialized = True AndAlso TimeBaseEnabled = True Then
            If rbNormalTime.Checked = True Then
                ctrlProfileBufferSelector1.ClockStatus = CClockStatusBits(TimeBaseModes.UnchangedTimeMode)
            End If
        End If


    End Sub
    Private Sub rbLocalTime_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbLocalTime.CheckedChanged
        If Initialized = True AndAlso TimeBaseEnabled = True Then
            If rbLocalTime.Checked = True Then
                ctrlProfileBufferSelector1.ClockStatus = CClockStatusBits(TimeBaseModes.LocalTimeMode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Convert Timebase Mode to Clockstatus
    ''' </summary>
    ''' <param name="aTimeBaseMode">Timebase Mode</param>
    ''' <returns>Clock Status</returns>
    ''' <remarks></remarks>
    Private Shared Function CClockStatusBits(ByVal aTimeBaseMode As TimeBaseModes) As DlmsTypes.ClockStatusBits
        ' Any mode not listed below maps to FullDstAndTimeZone, the same as local time.
        Dim iValue As DlmsTypes.ClockStatusBits = DlmsTypes.ClockStatusBits.FullDstAndTimeZone

        Select Case aTimeBaseMode
            Case TimeBaseModes.UnchangedTimeMode
                ' Unchanged time sends no clock status bits, so timestamps are read as stored on
                ' the device.
                iValue = DlmsTypes.ClockStatusBits.NoStatus
            Case TimeBaseModes.LocalTimeMode
                iValue = DlmsTypes.ClockStatusBits.FullDstAndTimeZone
        End Select
        Return iValue
    End Function

#End Region

#Region "Selector Events"
    Private Sub ctrlProfileBufferSelector1_IsSelector1ValidChanged(ByVal sender As Object, ByVal e As BooleanValueEventArgs) Handles ctrlProfileBufferSelector1.IsSelector1ValidChanged
    End Sub

#End Region
#End Region

End Class
