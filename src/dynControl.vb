''' --------------------------------------------------------------------------------
''' <summary>
''' Common class definition for dynamically generated checkbox
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class DynCheckBox
    Inherits System.Windows.Forms.CheckBox
    Implements IDynForms
    Implements IAccordingControl

#Region "declaration"

    Private m_ToolTip As ToolTip

    ''' <summary>
    ''' xInitial and yInitial hold the location captured by Init, so Init must run after the control
    ''' is placed.
    ''' </summary>
    Public Property xInitial() As Integer Implements IDynForms.xInitial
    Public Property yInitial() As Integer Implements IDynForms.yInitial


#End Region



#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Adding to the container ties disposal of this control to the container's disposal.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Captures the current Location as the starting position; calling it again after a move
    ''' overwrites that starting point.
    ''' </summary>
    Public Sub Init() Implements IDynForms.Init
        yInitial = Me.Location.Y
        xInitial = Me.Location.X
    End Sub

    Function IsVisible() As Boolean Implements IDynForms.IsVisible
        Return Me.Visible
    End Function

    Public Sub SetX(ByVal aX As Integer) Implements IDynForms.SetX
        Me.Location = New System.Drawing.Point(aX, Me.Location.Y)
    End Sub

    Public Sub SetY(ByVal aY As Integer) Implements IDynForms.SetY
        Me.Location = New System.Drawing.Point(Me.Location.X, aY)
    End Sub

    Public Sub SetVisible(ByVal aIsVisible As Boolean) Implements IDynForms.SetVisible
        Me.Visible = aIsVisible
        ' The visibility is passed on to LinkedControl. Two controls linked to each other would
        ' call back and forth until the stack overflows.
        If Me.LinkedControl IsNot Nothing Then
            Me.LinkedControl.SetVisible(aIsVisible)

        End If
    End Sub
#End Region

#Region "method"
    Public Sub SetToolTip(ByVal sToolTip As String) Implements IDynForms.SetToolTip
        ' One ToolTip is created on first use and reused, so a later call replaces the text
        ' instead of adding a second tip.
        If (m_ToolTip Is Nothing) Then
            m_ToolTip = New ToolTip(components)
        End If
        m_ToolTip.SetToolTip(Me, sToolTip)
    End Sub
#End Region

#Region "Linked Control"
    Public Property LinkedControl As IDynForms Implements IAccordingControl.LinkedControl
#End Region
End Class
''' --------------------------------------------------------------------------------
''' <summary>
'''   Common class definition for dynamically generated ComboBox
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class DynComboBox
    Inherits ComboBox
    Implements IDynForms

#Region "declaration"

    Private m_ToolTip As ToolTip
    Private m_ErrorProvider As ErrorProvider
    Public Property xInitial() As Integer Implements IDynForms.xInitial
    Public Property yInitial() As Integer Implements IDynForms.yInitial


#End Region


#Region " Windows Form Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

#Region "method"

    Public Sub Init() Implements IDynForms.Init
        ' Forcing DropDownList means the user can only pick listed items, so free text never
        ' reaches the settings. This happens at Init, not in the constructor.
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        yInitial = Me.Location.Y
        xInitial = Me.Location.X
    End Sub

#End Region

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Function IsVisible() As Boolean Implements IDynForms.IsVisible
        Return Me.Visible
    End Function

    Public Sub SetX(ByVal x As Integer) Implements IDynForms.SetX
        Me.Location = New System.Drawing.Point(x, Me.Location.Y)
    End Sub

    Public Sub SetY(ByVal y As Integer) Implements IDynForms.SetY
        Me.Location = New System.Drawing.Point(Me.Location.X, y)
    End Sub

    ''' <summary>
    ''' There is no linked control here, so only this combo box changes visibility.
    ''' </summary>
    Public Sub SetVisible(ByVal isVisible As Boolean) Implements IDynForms.SetVisible
        Me.Visible = isVisible
    End Sub

    Public Sub SetError(ByVal sErrorMsg As String)
        ' The ErrorProvider is created only on the first SetError. Until then GetError returns an
        ' empty string, which ErrorTest treats as no error.
        If (m_ErrorProvider Is Nothing) Then
            m_ErrorProvider = New ErrorProvider
        End If
        ' NeverBlink keeps the error mark steady; it is set again on each call.
        Me.m_ErrorProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink
        m_ErrorProvider.SetError(Me, sErrorMsg)
    End Sub

    Public Function GetError() As String
        If (m_ErrorProvider Is Nothing) Then
            Return String.Empty
        Else
            Return m_ErrorProvider.GetError(Me)
        End If
    End Function

#Region "method"
    Public Sub SetToolTip(ByVal sToolTip As String) Implements IDynForms.SetToolTip
        If (m_ToolTip Is Nothing) Then
            m_ToolTip = New ToolTip(components)
        End If
        m_ToolTip.SetToolTip(Me, sToolTip)
    End Sub
#End Region

End Class
''' --------------------------------------------------------------------------------
''' <summary>
'''   Common class definition for dynamically generated forms
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class DynForm
    Inherits Control
    Implements IDynForms
    Implements IAccordingControl

#Region "declaration"

    Dim lastVisible As Boolean = True
    Dim mToolTip As ToolTip
    Public Property xInitial() As Integer Implements IDynForms.xInitial
    Public Property yInitial() As Integer Implements IDynForms.yInitial


#End Region


#Region " Windows Form Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

#Region "method"

    Public Sub Init() Implements IDynForms.Init
        yInitial = Me.Location.Y
        xInitial = Me.Location.X
    End Sub

#End Region

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Function IsVisible() As Boolean Implements IDynForms.IsVisible
        Return Me.Visible
    End Function

    Public Sub SetX(ByVal x As Integer) Implements IDynForms.SetX
        Me.Location = New System.Drawing.Point(x, Me.Location.Y)
    End Sub

    Public Sub SetY(ByVal y As Integer) Implements IDynForms.SetY
        Me.Location = New System.Drawing.Point(Me.Location.X, y)
    End Sub

    Public Sub SetVisible(ByVal isVisible As Boolean) Implements IDynForms.SetVisible
        Me.Visible = isVisible
        ' Visibility passes on to LinkedControl, with the same rule against links that point back.
        If Me.LinkedControl IsNot Nothing Then
            Me.LinkedControl.SetVisible(isVisible)
        End If
    End Sub
#Region "Linked Control"
    Public Property LinkedControl As IDynForms Implements IAccordingControl.LinkedControl
#End Region
#Region "method"
    Public Sub SetToolTip(ByVal sToolTip As String) Implements IDynForms.SetToolTip
        If (mToolTip Is Nothing) Then
            mToolTip = New ToolTip(components)
        End If
        mToolTip.SetToolTip(Me, sToolTip)
    End Sub
#End Region

End Class
''' --------------------------------------------------------------------------------
''' <summary>
'''   Common class definition for dynamically generated Label
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class DynLabel
    Inherits Label
    Implements IDynForms
    Implements IAccordingControl

#Region "declaration"

    Private m_ToolTip As ToolTip

    Public Property xInitial() As Integer Implements IDynForms.xInitial
    Public Property yInitial() As Integer Implements IDynForms.yInitial

#End Region

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

#Region "method"

    Public Sub Init() Implements IDynForms.Init
        yInitial = Me.Location.Y
        xInitial = Me.Location.X
    End Sub

    Public Sub SetX(ByVal x As Integer) Implements IDynForms.SetX
        Me.Location = New System.Drawing.Point(x, Me.Location.Y)
    End Sub

    Public Sub SetY(ByVal y As Integer) Implements IDynForms.SetY
        Me.Location = New System.Drawing.Point(Me.Location.X, y)
    End Sub

    Public Function IsVisible() As Boolean Implements IDynForms.IsVisible
        Return Me.Visible
    End Function

    Public Sub SetVisible(ByVal isVisible As Boolean) Implements IDynForms.SetVisible
        Me.Visible = isVisible
        ' Hiding this label also hides its LinkedControl.
        If LinkedControl IsNot Nothing Then
            LinkedControl.SetVisible(isVisible)
        End If
    End Sub

#End Region

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#Region "method"
    Public Sub SetToolTip(ByVal sToolTip As String) Implements IDynForms.SetToolTip
        If (m_ToolTip Is Nothing) Then
            m_ToolTip = New ToolTip(components)
        End If
        m_ToolTip.SetToolTip(Me, sToolTip)
    End Sub
#End Region

#Region "Linked Control"
    Public Property LinkedControl As IDynForms Implements IAccordingControl.LinkedControl
#End Region
End Class
''' --------------------------------------------------------------------------------
''' <summary>
'''   Common class definition for dynamically generated radio button
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class DynRadioButton
    Inherits RadioButton
    Implements IDynForms

#Region "declaration"

    Private mToolTip As ToolTip
    Public Property xInitial() As Integer Implements IDynForms.xInitial
    Public Property yInitial() As Integer Implements IDynForms.yInitial

#End Region

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

#Region "method"

    Public Sub Init() Implements IDynForms.Init
        yInitial = Me.Location.Y
        xInitial = Me.Location.X
    End Sub

#End Region
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public Function IsVisible() As Boolean Implements IDynForms.IsVisible
        Return Me.Visible
    End Function

    Public Sub SetX(ByVal x As Integer) Implements IDynForms.SetX
        Me.Location = New System.Drawing.Point(x, Me.Location.Y)
    End Sub

    Public Sub SetY(ByVal y As Integer) Implements IDynForms.SetY
        Me.Location = New System.Drawing.Point(Me.Location.X, y)
    End Sub

    ''' <summary>
    ''' There is no linked control here, so only this radio button changes visibility.
    ''' </summary>
    Public Sub SetVisible(ByVal isVisible As Boolean) Implements IDynForms.SetVisible
        Me.Visible = isVisible
    End Sub

#Region "method"
    Public Sub SetToolTip(ByVal sToolTip As String) Implements IDynForms.SetToolTip
        If (mToolTip Is Nothing) Then
            mToolTip = New ToolTip(components)
        End If
        mToolTip.SetToolTip(Me, sToolTip)
    End Sub
#End Region

End Class
''' --------------------------------------------------------------------------------
''' <summary>
'''   Common class definition for dynamically generated TextBox
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class DynTextBox
    Inherits TextBox
    Implements IDynForms

#Region "declaration"
    Private m_ToolTip As ToolTip = Nothing
    ''' <summary>
    ''' Created with the control, so SetError can be called at any time without lazy creation.
    ''' </summary>
    Private m_ErrorProvider As ErrorProvider = New ErrorProvider()
    Private m_lastVisible As Boolean = True
    Public Property xInitial() As Integer Implements IDynForms.xInitial
    Public Property yInitial() As Integer Implements IDynForms.yInitial
#End Region


#Region " Windows Form Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

#Region "method"

    Public Sub Init() Implements IDynForms.Init
        yInitial = Me.Location.Y
        xInitial = Me.Location.X
    End Sub

    Public Sub SetX(ByVal x As Integer) Implements IDynForms.SetX
        Me.Location = New System.Drawing.Point(x, Me.Location.Y)
    End Sub

    Public Sub SetY(ByVal y As Integer) Implements IDynForms.SetY
        Me.Location = New System.Drawing.Point(Me.Location.X, y)
    End Sub

    Function IsVisible() As Boolean Implements IDynForms.IsVisible
        Return Me.Visible
    End Function

    Public Sub SetVisible(ByVal isVisible As Boolean) Implements IDynForms.SetVisible
        Me.Visible = isVisible
    End Sub

    ''' <summary>
    ''' Callers get the same provider that SetError uses, so changes to it affect the marks on this
    ''' box.
    ''' </summary>
    Public ReadOnly Property ErrorProvider() As ErrorProvider
        Get
            Return m_ErrorProvider
        End Get
    End Property

#End Region
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#Region "error provider"
    Public Sub SetError(ByVal sErrorMsg As String)
        m_ErrorProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink
        m_ErrorProvider.SetError(Me, sErrorMsg)
    End Sub

    Public Function GetError() As String
        If (m_ErrorProvider Is Nothing) Then
            Return ""
        Else
            Return m_ErrorProvider.GetError(Me)
        End If
    End Function
#End Region

#Region "method"
    Public Sub SetToolTip(ByVal sToolTip As String) Implements IDynForms.SetToolTip
        If (m_ToolTip Is Nothing) Then
            m_ToolTip = New ToolTip(components)
        End If
        m_ToolTip.SetToolTip(Me, sToolTip)
    End Sub
#End Region

End Class
''' --------------------------------------------------------------------------------
''' <summary>
'''   Common class definition for dynamically generated tabpage object
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class DynTabPage
    Inherits TabPage
    ''' <summary>
    ''' Set by Init; holds the settings panel this page belongs to.
    ''' </summary>
    Public m_ComSettingsType As IComSettingsType
    Private m_ErrorString As String = String.Empty
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Enumeration of channel indices
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    Public Enum ChannelIndexTypes
        ''' <summary>
        ''' Members take implicit values in declaration order, so Ch_IndexUndefined is 0, Ch_1 is 1
        ''' and Ch_2 is 2.
        ''' </summary>
        Ch_IndexUndefined
        Ch_1
        Ch_2
    End Enum
#Region " Windows Form Designer generated code "

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DynTabPage))
        Me.SuspendLayout()
        '
        'DynTabPage
        '
        resources.ApplyResources(Me, "$this")
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Stays Ch_IndexUndefined until a caller assigns a channel.
    ''' </summary>
    Public Property ChannelIndexType() As ChannelIndexTypes = ChannelIndexTypes.Ch_IndexUndefined
    Public Sub Init(ByVal vTabIndex As Integer, ByRef rComSettingsType As IComSettingsType)
        m_ComSettingsType = rComSettingsType
        ' Every page gets the same location, size and Name, so Name cannot tell pages apart; only
        ' TabIndex differs.
        Me.Location = New System.Drawing.Point(4, 22)
        Me.Name = "TabPage1"
        Me.Size = New System.Drawing.Size(592, 342)
        Me.TabIndex = vTabIndex
    End Sub

    ''' <summary>
    ''' Walks the whole control tree depth first and appends to m_ErrorString. It never clears it,
    ''' so call ErrorTest() to start from an empty string.
    ''' </summary>
    Public Sub ErrorTest(ByRef rControl As Control.ControlCollection)
#Region "declaration"
        Dim tmpString As String = String.Empty
#End Region
#Region "scanning"
        For Each ctrl As Control In rControl
            tmpString = String.Empty
            ' Only DynTextBox and DynComboBox report errors; other controls are searched only for
            ' their children.
            If TypeOf ctrl Is DynTextBox Then
                tmpString = CType(ctrl, DynTextBox).GetError()
            ElseIf TypeOf ctrl Is DynComboBox Then
                tmpString = CType(ctrl, DynComboBox).GetError()
            End If
#Region "addup error if exist"
            ' Messages are joined one per line, so boxes with errors "A" and "B" give "A" &
            ' NewLine & "B".
            If Not (String.IsNullOrEmpty(tmpString)) Then
                If m_ErrorString = String.Empty Then
                    m_ErrorString = tmpString
                Else
                    m_ErrorString = m_ErrorString & ControlChars.NewLine & tmpString
                End If
            End If

#End Region
#End Region
            If (ctrl.Controls IsNot Nothing) Then
                ErrorTest(ctrl.Controls)
            End If
        Next
    End Sub

    Private Sub ShowError()
        #Region "show error if exist"
        If Not String.IsNullOrEmpty(m_ErrorString) Then
            ' Index 0 picks the first image of the owning TabControl's ImageList as the error
            ' mark; -1 shows no image.
            Me.ImageIndex = 0
            Try
                ' Expects the page to sit in a TabControl whose parent is dlgCommUnitSettings.
                ' With any other layout, or no parent, the cast or lookup throws and is swallowed,
                ' so the dialog is simply not told.
                CType(Me.Parent.Parent, dlgCommUnitSettings).checkError()

            Catch ex As Exception

            End Try
        Else
            Me.ImageIndex = -1
            Try
                ' The dialog is also told when errors clear, so it can re-evaluate after the last
                ' error goes away.
                CType(Me.Parent.Parent, dlgCommUnitSettings).checkError()

            Catch ex As Exception

            End Try
        End If
        #End Region
    End Sub
    Public Sub ErrorTest()
        ' Clearing first matters because the recursive scan only appends.
        Me.m_ErrorString = String.Empty
        ErrorTest(Me.Controls)
        ShowError()
    End Sub

    Private Sub Me_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.m_ErrorString = String.Empty
        ErrorTest(Me.Controls)
        ShowError()
    End Sub
End Class
