Option Strict On

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Helpers that walk the controls of a form.
    ''' </summary>
    Public NotInheritable Class GuiUtil

        ''' <summary>Called once for a control.</summary>
        Public Delegate Sub ControlAction(ByVal aControl As Control)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Calls <paramref name="aAction"/> for every control below <paramref name="aParent"/>,
        ''' depth first (a control before its own controls, each level in z-order), so that it
        ''' also reaches the controls inside user controls. Nothing does nothing.
        ''' </summary>
        Public Shared Sub IterateControls(ByVal aParent As Control, ByVal aAction As ControlAction)
            If aParent Is Nothing OrElse aAction Is Nothing Then Return
            ' A copy, so that the action may add or remove controls.
            Dim lChildren As New List(Of Control)(aParent.Controls.Cast(Of Control)())
            For Each lChild As Control In lChildren
                aAction(lChild)
                IterateControls(lChild, aAction)
            Next
        End Sub

        ''' <summary>
        ''' Finds the control named <paramref name="aName"/> (case-insensitive) anywhere below
        ''' <paramref name="aParent"/>; Nothing when there is none.
        ''' </summary>
        Public Shared Function GetControlByName(ByVal aParent As Control, ByVal aName As String) As Control
            If aParent Is Nothing OrElse String.IsNullOrEmpty(aName) Then Return Nothing
            Dim lFound As Control() = aParent.Controls.Find(aName, True)
            If lFound.Length > 0 Then Return lFound(0)
            Return Nothing
        End Function

    End Class

End Namespace
