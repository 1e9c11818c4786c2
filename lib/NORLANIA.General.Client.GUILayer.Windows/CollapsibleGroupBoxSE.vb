Imports System.Windows.Forms

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Group box with a check box in its caption: unchecked, the controls inside are disabled.
    ''' Clicking the check box toggles Checked and then raises CollapseBoxClickedEvent; setting
    ''' Checked from code raises no event.
    ''' </summary>
    Public Class CollapsibleGroupBoxSE
        Inherits GroupBox

        Public Event CollapseBoxClickedEvent(ByVal sender As Object)

        Private WithEvents m_CheckBox As New CheckBox
        Private m_Updating As Boolean = False

        Public Sub New()
            m_CheckBox.AutoSize = True
            m_CheckBox.Location = New Drawing.Point(8, 0)
            m_CheckBox.Checked = True
            Controls.Add(m_CheckBox)
        End Sub

        Public Property Checked As Boolean
            Get
                Return m_CheckBox.Checked
            End Get
            Set(ByVal value As Boolean)
                m_Updating = True
                Try
                    m_CheckBox.Checked = value
                Finally
                    m_Updating = False
                End Try
                UpdateChildren()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return If(m_CheckBox Is Nothing, String.Empty, m_CheckBox.Text)
            End Get
            Set(ByVal value As String)
                ' The caption is drawn by the check box, not by the group box.
                If m_CheckBox IsNot Nothing Then m_CheckBox.Text = value
            End Set
        End Property

        Private Sub UpdateChildren()
            For Each lControl As Control In Controls
                If lControl IsNot m_CheckBox Then lControl.Enabled = m_CheckBox.Checked
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If e.Control IsNot m_CheckBox Then e.Control.Enabled = m_CheckBox.Checked
        End Sub

        Private Sub m_CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_CheckBox.CheckedChanged
            If m_Updating Then Return
            UpdateChildren()
            RaiseEvent CollapseBoxClickedEvent(Me)
        End Sub

    End Class

End Namespace
