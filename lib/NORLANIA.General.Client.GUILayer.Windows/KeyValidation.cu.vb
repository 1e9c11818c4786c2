Imports NORLANIA.General.Common

Namespace NORLANIA.General.Client.GUILayer.Windows

    ' Constructor used by the communication-unit settings tabs.
    Partial Public Class KeyValidation

        ''' <summary>
        ''' A field of the class aValidationType in either casing, without space, with the editing
        ''' and clipboard keys.
        ''' </summary>
        Public Sub New(ByVal aValidationType As CharValidationTypes)
            Me.New(aValidationType, CharacterCasing.Normal, False, True, True)
        End Sub

    End Class

End Namespace
