' The settings tabs' Designer files name the dynamic controls of dynControl.vb under two more
' namespaces. They are the same controls: the names below derive from the ones in dynControl.vb,
' so that DynTabPage.ErrorTest, ComSettingsTypeControl.CheckIntError and the IDynForms links
' treat them alike. DynDateTimePicker has no counterpart in dynControl.vb and is written here.

Namespace Global.NORLANIA.General.Client.GUILayer.Windows

    Public Class DynLabel
        Inherits Global.NORLANIA.dMAP110.Client.Forms.DynLabel

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class DynTextBox
        Inherits Global.NORLANIA.dMAP110.Client.Forms.DynTextBox

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class DynComboBox
        Inherits Global.NORLANIA.dMAP110.Client.Forms.DynComboBox

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    ''' <summary>
    ''' Date/time picker that a settings tab can position, hide and link like the other dynamic
    ''' controls.
    ''' </summary>
    Public Class DynDateTimePicker
        Inherits System.Windows.Forms.DateTimePicker
        Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms

        Private m_ToolTip As System.Windows.Forms.ToolTip

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            Me.New()
            Container.Add(Me)
        End Sub

        Public Property xInitial() As Integer Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms.xInitial
        Public Property yInitial() As Integer Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms.yInitial

        ''' <summary>
        ''' With a custom format the text is the value in that format ("HH:mm" gives "06:30"), and a
        ''' text in that format sets the value, on every platform.
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                If Me.Format = System.Windows.Forms.DateTimePickerFormat.Custom AndAlso Not String.IsNullOrEmpty(Me.CustomFormat) Then
                    Return Me.Value.ToString(Me.CustomFormat, System.Globalization.CultureInfo.CurrentCulture)
                End If
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                Dim lParsed As DateTime
                If Me.Format = System.Windows.Forms.DateTimePickerFormat.Custom AndAlso Not String.IsNullOrEmpty(Me.CustomFormat) AndAlso
                   DateTime.TryParseExact(value, Me.CustomFormat, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.NoCurrentDateDefault, lParsed) Then
                    Me.Value = If(lParsed.Year = 1, Me.Value.Date.Add(lParsed.TimeOfDay), lParsed)
                Else
                    MyBase.Text = value
                End If
            End Set
        End Property

        Public Sub Init() Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms.Init
            yInitial = Me.Location.Y
            xInitial = Me.Location.X
        End Sub

        Public Function IsVisible() As Boolean Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms.IsVisible
            Return Me.Visible
        End Function

        Public Sub SetVisible(ByVal isVisible As Boolean) Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms.SetVisible
            Me.Visible = isVisible
        End Sub

        Public Sub SetX(ByVal x As Integer) Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms.SetX
            Me.Location = New System.Drawing.Point(x, Me.Location.Y)
        End Sub

        Public Sub SetY(ByVal y As Integer) Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms.SetY
            Me.Location = New System.Drawing.Point(Me.Location.X, y)
        End Sub

        Public Sub SetToolTip(ByVal sToolTip As String) Implements Global.NORLANIA.dMAP110.Client.Forms.IDynForms.SetToolTip
            If m_ToolTip Is Nothing Then
                m_ToolTip = New System.Windows.Forms.ToolTip()
            End If
            m_ToolTip.SetToolTip(Me, sToolTip)
        End Sub
    End Class

End Namespace

Namespace Global.NORLANIA.dMAP110.Common.UserControls

    Public Class DynLabel
        Inherits Global.NORLANIA.dMAP110.Client.Forms.DynLabel

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class DynTextBox
        Inherits Global.NORLANIA.dMAP110.Client.Forms.DynTextBox

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyBase.New(Container)
        End Sub
    End Class

End Namespace
