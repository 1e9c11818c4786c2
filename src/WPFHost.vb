' Hosts a WPF element in a Windows Forms window. The constructor sets the sizing mode, Load
' applies dialog styling when ActAsDialog is set, Shown either sizes the host to the WPF control
' or fills the form, and FormClosing disposes the hosted control's FeatureBase.
Imports System.Windows.Forms

Public Class WPFHost

    Dim m_UseScrollView As Boolean = False

    Public Sub New(Optional aUseScrollView As Boolean = False)
        m_UseScrollView = aUseScrollView
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Read only in Load, so it must be set before the form is shown.
    ''' </summary>
    Public Property ActAsDialog As Boolean = False

    Private Sub WPFHost_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim ctrl = TryCast(WPFElementHost.Child, dMAP.Client.WPF.FeatureControl)
        If ctrl IsNot Nothing Then
            If ctrl.FeatureBase IsNot Nothing Then
                ctrl.FeatureBase.Dispose()
                ' Clearing the reference stops a later close from disposing it twice.
                ctrl.FeatureBase = Nothing
            End If
        End If

    End Sub

    Private Sub WPFHost_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim ctrl = TryCast(WPFElementHost.Child, dMAP.Client.WPF.FeatureControl)
        If m_UseScrollView Then
            If Not ctrl Is Nothing Then
                ' CInt rounds half to even, so an actual height of 120.5 gives 120.
                WPFElementHost.Height = CInt(ctrl.ActualHeight)
                WPFElementHost.Width = CInt(ctrl.ActualWidth)
            End If
        Else
            WPFElementHost.Dock = DockStyle.Fill
        End If
        AeroRedrawWorkaround()
    End Sub

    ' For WinForms-WPF interop, the suggestion is to redraw in the
    ' resize event to avoid leaving artefacts. In the case of resizing
    ' (maximizing even), the redraw has to be simualted.
    Private Sub AeroRedrawWorkaround()
        ' Each size is shrunk and then restored, so it ends unchanged but still raises resize
        ' events.
        Me.Width -= 1
        Me.Width += 1
        Me.Height -= 1
        Me.Height += 1
    End Sub

    Private Sub WPFHost_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If ActAsDialog Then
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MinimizeBox = False
            Me.MaximizeBox = False
        End If
    End Sub
End Class
