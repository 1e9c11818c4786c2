Imports System.Windows.Forms

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Combo box that can show another member of its items while the list is open
    ''' (OpenDropDownDisplayMember) than while it is closed (ClosedDropDownDisplayMember); an
    ''' empty name keeps DisplayMember.
    ''' </summary>
    Public Class ExtendedComboBox
        Inherits ComboBox

        ''' <summary>
        ''' Empty means the list opens with the current DisplayMember; the setter stores Nothing as
        ''' empty.
        ''' </summary>
        Private m_OpenDropDownDisplayMember As String = String.Empty
        Private m_ClosedDropDownDisplayMember As String = String.Empty

        Public Property OpenDropDownDisplayMember As String
            Get
                Return m_OpenDropDownDisplayMember
            End Get
            Set(ByVal value As String)
                m_OpenDropDownDisplayMember = If(value, String.Empty)
            End Set
        End Property

        Public Property ClosedDropDownDisplayMember As String
            Get
                Return m_ClosedDropDownDisplayMember
            End Get
            Set(ByVal value As String)
                m_ClosedDropDownDisplayMember = If(value, String.Empty)
                ' Applied at once only while the list is closed and a DataSource is set; otherwise
                ' it takes effect at the next close.
                If Not DroppedDown AndAlso m_ClosedDropDownDisplayMember.Length > 0 AndAlso DataSource IsNot Nothing Then DisplayMember = m_ClosedDropDownDisplayMember
            End Set
        End Property

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            ' Switched before the base raises DropDown, so DropDown handlers already see the open
            ' member.
            If m_OpenDropDownDisplayMember.Length > 0 AndAlso DataSource IsNot Nothing Then DisplayMember = m_OpenDropDownDisplayMember
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
            ' With an empty closed name nothing is reset here, so a member switched in on opening
            ' stays after the list closes.
            If m_ClosedDropDownDisplayMember.Length > 0 AndAlso DataSource IsNot Nothing Then DisplayMember = m_ClosedDropDownDisplayMember
            MyBase.OnDropDownClosed(e)
        End Sub
    End Class

End Namespace
