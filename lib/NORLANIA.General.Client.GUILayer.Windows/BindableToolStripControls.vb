Imports System.ComponentModel

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Tool strip button that takes part in data binding (DataBindings, e.g. Checked bound to a
    ''' setting).
    ''' </summary>
    Public Class BindableToolStripButton
        Inherits ToolStripButton
        Implements IBindableComponent

        ''' <summary>
        ''' The item's own binding context, created on first read by the getter; it is not taken
        ''' from the tool strip or form the item sits on unless a caller assigns one.
        ''' </summary>
        Private m_BindingContext As BindingContext = Nothing
        ''' <summary>
        ''' Created on first read with this item as owner, so an item that is never bound allocates
        ''' no collection.
        ''' </summary>
        Private m_DataBindings As ControlBindingsCollection = Nothing

        Public Sub New()
            MyBase.New()
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property BindingContext As BindingContext Implements IBindableComponent.BindingContext
            Get
                If m_BindingContext Is Nothing Then m_BindingContext = New BindingContext()
                Return m_BindingContext
            End Get
            Set(ByVal value As BindingContext)
                m_BindingContext = value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property DataBindings As ControlBindingsCollection Implements IBindableComponent.DataBindings
            Get
                If m_DataBindings Is Nothing Then m_DataBindings = New ControlBindingsCollection(Me)
                Return m_DataBindings
            End Get
        End Property

        ''' <summary>
        ''' Raised with CheckedChanged, so that a binding of Checked with OnPropertyChanged writes
        ''' the new value at once.
        ''' </summary>
        Public Event CheckedValueChanged As EventHandler

        ''' <summary>
        ''' The base runs first, so Checked already holds its new value when CheckedValueChanged is
        ''' raised and the bindings are written.
        ''' </summary>
        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            MyBase.OnCheckedChanged(e)
            RaiseEvent CheckedValueChanged(Me, e)
            ' Only bindings of Checked (name compared ignoring case) in OnPropertyChanged mode are
            ' pushed to their source here; a binding in any other mode is not written by this
            ' loop.
            For Each b As Binding In DataBindings
                If String.Equals(b.PropertyName, "Checked", StringComparison.OrdinalIgnoreCase) AndAlso b.DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged Then
                    b.WriteValue()
                End If
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Tool strip combo box with data binding of its list (DataSource, DisplayMember,
    ''' ValueMember, SelectedValue) like a ComboBox. OpenDropDownDisplayMember names the member
    ''' shown while the list is open (empty: DisplayMember).
    ''' </summary>
    Public Class BindableToolStripComboBox
        Inherits ToolStripComboBox
        Implements IBindableComponent

        Private m_BindingContext As BindingContext = Nothing
        Private m_DataBindings As ControlBindingsCollection = Nothing
        ''' <summary>
        ''' Empty means the list opens with the current DisplayMember; the setter stores Nothing as
        ''' empty.
        ''' </summary>
        Private m_OpenDropDownDisplayMember As String = String.Empty
        ''' <summary>
        ''' The DisplayMember to put back when the list closes; kept by the DisplayMember setter and
        ''' refreshed by ComboBox_DropDown from the hosted combo box.
        ''' </summary>
        Private m_ClosedDisplayMember As String = String.Empty

        Public Event SelectedValueChanged As EventHandler

        Public Sub New()
            MyBase.New()
            ' The hosted ComboBox's events are routed to these handlers, which raise this item's
            ' own event, write bindings and swap display members.
            AddHandler ComboBox.SelectedValueChanged, AddressOf ComboBox_SelectedValueChanged
            AddHandler ComboBox.DropDown, AddressOf ComboBox_DropDown
            AddHandler ComboBox.DropDownClosed, AddressOf ComboBox_DropDownClosed
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property BindingContext As BindingContext Implements IBindableComponent.BindingContext
            Get
                If m_BindingContext Is Nothing Then m_BindingContext = New BindingContext()
                Return m_BindingContext
            End Get
            Set(ByVal value As BindingContext)
                m_BindingContext = value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property DataBindings As ControlBindingsCollection Implements IBindableComponent.DataBindings
            Get
                If m_DataBindings Is Nothing Then m_DataBindings = New ControlBindingsCollection(Me)
                Return m_DataBindings
            End Get
        End Property

        <DefaultValue(CStr(Nothing)), AttributeProvider(GetType(IListSource))>
        Public Property DataSource As Object
            Get
                Return ComboBox.DataSource
            End Get
            Set(ByVal value As Object)
                ' The DropDown handlers swap display members only while a DataSource is set, since
                ' DisplayMember has no effect without one.
                ComboBox.DataSource = value
            End Set
        End Property

        <DefaultValue("")>
        Public Property DisplayMember As String
            Get
                Return ComboBox.DisplayMember
            End Get
            Set(ByVal value As String)
                ComboBox.DisplayMember = value
                ' Also remembered as the closed member, so a list closed after this set shows the
                ' new member, not the one saved when it opened.
                m_ClosedDisplayMember = value
            End Set
        End Property

        <DefaultValue("")>
        Public Property ValueMember As String
            Get
                Return ComboBox.ValueMember
            End Get
            Set(ByVal value As String)
                ComboBox.ValueMember = value
            End Set
        End Property

        <DefaultValue("")>
        Public Property OpenDropDownDisplayMember As String
            Get
                Return m_OpenDropDownDisplayMember
            End Get
            Set(ByVal value As String)
                m_OpenDropDownDisplayMember = If(value, String.Empty)
            End Set
        End Property

        <Browsable(False), DefaultValue(CStr(Nothing))>
        Public Property SelectedValue As Object
            Get
                Return ComboBox.SelectedValue
            End Get
            Set(ByVal value As Object)
                ' Three cases: Nothing clears the selection only when there is no DataSource, and
                ' a bound list keeps its selection; with no DataSource or no ValueMember the value
                ' is taken as the item itself; otherwise the hosted ComboBox matches it through
                ' ValueMember. Example: string items "A" and "B" without a DataSource,
                ' SelectedValue = "B" selects the item "B".
                If value Is Nothing Then
                    If ComboBox.DataSource Is Nothing Then ComboBox.SelectedIndex = -1
                ElseIf ComboBox.DataSource Is Nothing OrElse String.IsNullOrEmpty(ComboBox.ValueMember) Then
                    ComboBox.SelectedItem = value
                Else
                    ComboBox.SelectedValue = value
                End If
            End Set
        End Property

        Private Sub ComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Raised with this item as sender, not the hosted ComboBox.
            RaiseEvent SelectedValueChanged(Me, e)
            ' Same write-back as the button's Checked, here for bindings of SelectedValue.
            For Each b As Binding In DataBindings
                If String.Equals(b.PropertyName, "SelectedValue", StringComparison.OrdinalIgnoreCase) AndAlso b.DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged Then
                    b.WriteValue()
                End If
            Next
        End Sub

        Private Sub ComboBox_DropDown(ByVal sender As Object, ByVal e As EventArgs)
            ' Example: DisplayMember "Code" with OpenDropDownDisplayMember "Name" lists names
            ' while the list is open and shows codes again after it closes.
            If Not String.IsNullOrEmpty(m_OpenDropDownDisplayMember) AndAlso ComboBox.DataSource IsNot Nothing Then
                m_ClosedDisplayMember = ComboBox.DisplayMember
                ComboBox.DisplayMember = m_OpenDropDownDisplayMember
            End If
        End Sub

        Private Sub ComboBox_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)
            If Not String.IsNullOrEmpty(m_OpenDropDownDisplayMember) AndAlso ComboBox.DataSource IsNot Nothing Then
                ' Same condition as on opening, so this restore pairs with the switch made in
                ' ComboBox_DropDown.
                ComboBox.DisplayMember = m_ClosedDisplayMember
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Status label that shows its full text as tool tip when the text does not fit.
    ''' </summary>
    Public Class ExtendedToolStripStatusLabel
        Inherits ToolStripStatusLabel

        ''' <summary>
        ''' True while the tool tip follows Text; a non-empty ToolTipText clears it and an empty one
        ''' sets it again.
        ''' </summary>
        Private m_ToolTipIsText As Boolean = True

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                ' Example: after ToolTipText = "Port", a new Text leaves the tool tip at "Port"
                ' until ToolTipText is set to empty or Nothing.
                If m_ToolTipIsText Then
                    MyBase.ToolTipText = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A tool tip set on its own replaces the automatic one (the text).
        ''' </summary>
        Public Shadows Property ToolTipText As String
            Get
                Return MyBase.ToolTipText
            End Get
            Set(ByVal value As String)
                ' Empty or Nothing switches back to following the text and copies the current Text
                ' at once. Shadows, not Overrides: a set through a ToolStripItem reference reaches
                ' the base property and leaves m_ToolTipIsText unchanged.
                m_ToolTipIsText = String.IsNullOrEmpty(value)
                MyBase.ToolTipText = If(m_ToolTipIsText, MyBase.Text, value)
            End Set
        End Property

    End Class

End Namespace
