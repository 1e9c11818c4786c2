Imports System.Threading
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' dMAP110 derived options model
''' </summary>
''' <remarks>
''' Implements additional model specific functionality
''' </remarks>
Public Class dMAP110OptionsModel
	Inherits dMAP.WPF.dMAPOptionsModel
	Implements NORLANIA.dMAP110.WPF.IdMAP110OptionsModel

	''' <summary>
	''' Initializes a new instance of the <see cref="dMAP110OptionsModel" /> class.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="dMAP110OptionsModel" /> class.
	''' </summary>
	''' <param name="aOptionsManagement">Options management of the application</param>
	Public Sub New(ByVal aOptionsManagement As dMAPOptionsManagement)
		' Must be a dMAP110OptionsManagement, although the parameter is typed as its base: the
		' OptionsManagement property casts it and throws InvalidCastException on the first option
		' access otherwise.
		m_OptionsManagement = aOptionsManagement
	End Sub

	''' <summary>
	''' Creates the options management specific to the model
	''' </summary>
	Protected Overrides Sub CreateOptionsManagement()
		' The culture is the current UI culture of the calling thread at the time of creation.
		m_OptionsManagement = New dMAP110OptionsManagement(Thread.CurrentThread.CurrentUICulture)
	End Sub

	''' <summary>
	''' Accessor to the options management field of the base class with it's 
	''' appropriately derived class
	''' </summary>
	''' <value>The options management.</value>
	Private ReadOnly Property OptionsManagement() As dMAP110OptionsManagement
		Get
			' DirectCast throws rather than returning Nothing when the base field holds another
			' options management type.
			Return DirectCast(m_OptionsManagement, dMAP110OptionsManagement)
		End Get
	End Property


#Region " Public interface"
	''' <summary>
	''' Gets or sets the delay for reading sms status after sending the send sms command. The value is given in milliseconds
	''' </summary>
	''' <value>The delay after which the sms status is read.</value>
	Protected Property DelayBeforeSmsStatusRead_ms() As Integer
		Get
			Return OptionsManagement.SmsTest_DelayBeforeStatusRead
		End Get
		Set(value As Integer)
			' Each setter writes and flags HasUnnotifiedOptionsChange only when the value differs,
			' so assigning the current value raises no change notification.
			If value <> DelayBeforeSmsStatusRead_ms Then
				OptionsManagement.SmsTest_DelayBeforeStatusRead = value
				HasUnnotifiedOptionsChange = True
			End If
		End Set
	End Property

	''' <summary>
	''' Gets or sets the color use to display disabled commands
	''' </summary>
	''' <value>The disabled command's text color.</value>
	Protected Property DisabledCommandColor() As Drawing.Color
		Get
			Return OptionsManagement.ColorDisabledCommands
		End Get
		Set(value As Drawing.Color)
			' Compared by Name: Color.Red and Color.FromArgb(255, 0, 0) have the names "Red" and
			' "ffff0000", so switching between them counts as a change.
			If Not Equals(value.Name, DisabledCommandColor.Name) Then
				OptionsManagement.ColorDisabledCommands = value
				HasUnnotifiedOptionsChange = True
			End If
		End Set
	End Property

	''' <summary>
	''' Gets or sets a boolean whether to ask for comfirmation before executing a command
	''' </summary>
	''' <value><c>true</c> if the execute command confirmation is to be shown; <c>false</c> otherwise.</value>
	Protected Property ExecuteCommandConfirmationEnabled() As Boolean
		Get
			Return OptionsManagement.ExecuteCmdConfirmationEnabled
		End Get
		Set(value As Boolean)
			If value <> ExecuteCommandConfirmationEnabled Then
				OptionsManagement.ExecuteCmdConfirmationEnabled = value
				HasUnnotifiedOptionsChange = True
			End If
		End Set
	End Property

	''' <summary>
	''' Gets or sets a boolean whether to trace the GuiBl commands 
	''' in a PDU file as well as the labels of executed commands.
	''' </summary>
	''' <value><c>true</c> if the GuiBl commands are to be traced into a specific PDU;
	''' otherwise, <c>false</c>.</value>
	Protected Property GuiBlCommandTracingEnabled() As Boolean
		Get
			Return OptionsManagement.GuiBlCommandsTracingEnabled
		End Get
		Set(value As Boolean)
			If value <> GuiBlCommandTracingEnabled Then
				OptionsManagement.GuiBlCommandsTracingEnabled = value
				HasUnnotifiedOptionsChange = True
			End If
		End Set
	End Property

	''' <summary>
	''' Gets or sets the delay for repeating polling commands. The value is given in milliseconds
	''' </summary>
	''' <value>The delay between the execution of polling command.</value>
	Protected Property RepeatingCommandDelay_ms() As Integer
		Get
			Return OptionsManagement.CockpitRepeatingDelayInMillisec
		End Get
		Set(value As Integer)
			If value <> RepeatingCommandDelay_ms Then
				OptionsManagement.CockpitRepeatingDelayInMillisec = value
				HasUnnotifiedOptionsChange = True
			End If
		End Set
	End Property


	''' <summary>
	''' Gets or sets a boolean whether to ask for comfirmation before executing a write command
	''' </summary>
	''' <value><c>true</c> if the write command confirmation is to be shown; <c>false</c> otherwise.</value>
	Protected Property WriteCommandConfirmationEnabled() As Boolean
		Get
			Return OptionsManagement.WriteCmdConfirmationEnabled
		End Get
		Set(value As Boolean)
			If value <> WriteCommandConfirmationEnabled Then
				OptionsManagement.WriteCmdConfirmationEnabled = value
				HasUnnotifiedOptionsChange = True
			End If
		End Set
	End Property


	''' <summary>
	''' Gets or sets the default directory for saving pdu file 
	''' while writing the multi utility power profile.
	''' </summary>
	''' <value>The write command PDU tracing directory (root).</value>
	Protected Property WriteCommandPDUTracingDirectory() As String
		Get
			Return OptionsManagement.WriteCmdTracingDirectory
		End Get
		Set(value As String)
			' String.Equals treats Nothing and an empty string as different, so replacing one with
			' the other counts as a change.
			If Not String.Equals(value, WriteCommandPDUTracingDirectory) Then
				OptionsManagement.WriteCmdTracingDirectory = value
				HasUnnotifiedOptionsChange = True
			End If
		End Set
	End Property


	''' <summary>
	''' Gets or sets the option for activating the pdu logging 
	''' while writing the multi utility power profile.
	''' </summary>
	''' <value><c>true</c> if pdu logging is activated; otherwise, <c>false</c>.</value>
	Protected Property WriteCommandPDUTracingEnabled() As Boolean
		Get
			Return OptionsManagement.WriteCmdTracingEnabled
		End Get
		Set(value As Boolean)
			If value <> WriteCommandPDUTracingEnabled Then
				OptionsManagement.WriteCmdTracingEnabled = value
				HasUnnotifiedOptionsChange = True
			End If
		End Set
	End Property

#End Region
End Class
