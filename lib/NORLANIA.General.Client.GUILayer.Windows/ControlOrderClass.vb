Namespace NORLANIA.General.Client.GUILayer.Windows.Utility

    ''' <summary>
    ''' Keeps the tab order of registered controls in reading order: within each parent, controls
    ''' are numbered from top to bottom and, on one line, from left to right. The order is renewed
    ''' when a registered control moves or becomes visible.
    ''' </summary>
    Public Class ControlOrderClass

        ''' <summary>Controls on one line may differ this much in Top.</summary>
        Private Const LINE_TOLERANCE As Integer = 4

        Private ReadOnly m_Controls As New List(Of Control)

        Public ReadOnly Property RegisteredControls As IList(Of Control)
            Get
                Return m_Controls.AsReadOnly()
            End Get
        End Property

        ''' <summary>Registers a control (and with aRecursive all controls inside it) and renews the order.</summary>
        Public Sub registerControl(ByVal aControl As Control, Optional ByVal aRecursive As Boolean = False)
            If IsNothing(aControl) Then
                Return
            End If
            If Not m_Controls.Contains(aControl) Then
                m_Controls.Add(aControl)
                AddHandler aControl.LocationChanged, AddressOf Control_LayoutChanged
                AddHandler aControl.VisibleChanged, AddressOf Control_LayoutChanged
                AddHandler aControl.ParentChanged, AddressOf Control_LayoutChanged
            End If
            If aRecursive Then
                For Each lChild As Control In aControl.Controls
                    registerControl(lChild, True)
                Next
            End If
            UpdateOrder()
        End Sub

        Public Sub unregisterControl(ByVal aControl As Control)
            If m_Controls.Remove(aControl) Then
                RemoveHandler aControl.LocationChanged, AddressOf Control_LayoutChanged
                RemoveHandler aControl.VisibleChanged, AddressOf Control_LayoutChanged
                RemoveHandler aControl.ParentChanged, AddressOf Control_LayoutChanged
            End If
        End Sub

        ''' <summary>Numbers the registered controls of every parent in reading order.</summary>
        Public Sub UpdateOrder()
            For Each lGroup In m_Controls.Where(Function(c) Not IsNothing(c.Parent)).GroupBy(Function(c) c.Parent)
                Dim lOrdered As List(Of Control) = lGroup.OrderBy(Function(c) c.Top \ LINE_TOLERANCE).ThenBy(Function(c) c.Left).ToList()
                For lIndex As Integer = 0 To lOrdered.Count - 1
                    lOrdered(lIndex).TabIndex = lIndex
                Next
            Next
        End Sub

        Private Sub Control_LayoutChanged(ByVal sender As Object, ByVal e As EventArgs)
            UpdateOrder()
        End Sub

    End Class

End Namespace
