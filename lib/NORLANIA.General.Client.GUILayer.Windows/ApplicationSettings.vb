Imports System.Configuration
Imports System.Reflection

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' The user settings of the running application (the settings classes of the entry
    ''' assembly): saved on request, a failure reported to the dialog owner.
    ''' </summary>
    Public NotInheritable Class ApplicationSettings

        Private Shared s_Owner As IWin32Window = Nothing
        Private Shared ReadOnly s_Settings As New List(Of ApplicationSettingsBase)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Finds the settings of the entry assembly (every settings class with a Shared Default
        ''' instance) and remembers the owner of error reports.
        ''' </summary>
        Public Shared Sub Initialize(ByVal aDialogOwner As IWin32Window)
            s_Owner = aDialogOwner
            s_Settings.Clear()
            Dim asm As Assembly = Assembly.GetEntryAssembly()
            If asm Is Nothing Then Return
            Dim types As Type()
            Try
                types = asm.GetTypes()
            Catch ex As ReflectionTypeLoadException
                types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            End Try
            For Each t As Type In types
                If GetType(ApplicationSettingsBase).IsAssignableFrom(t) AndAlso Not t.IsAbstract Then
                    Dim p As PropertyInfo = t.GetProperty("Default", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
                    If p IsNot Nothing Then
                        Dim instance As ApplicationSettingsBase = TryCast(p.GetValue(Nothing, Nothing), ApplicationSettingsBase)
                        If instance IsNot Nothing Then Register(instance)
                    End If
                End If
            Next
        End Sub

        Public Shared Sub Register(ByVal aSettings As ApplicationSettingsBase)
            If aSettings IsNot Nothing AndAlso Not s_Settings.Contains(aSettings) Then s_Settings.Add(aSettings)
        End Sub

        ''' <summary>
        ''' Saves all settings; False when one could not be saved (reported to the owner).
        ''' </summary>
        Public Shared Function Save() As Boolean
            Dim ok As Boolean = True
            For Each settings As ApplicationSettingsBase In s_Settings
                Try
                    settings.Save()
                Catch ex As Exception
                    ok = False
                    MessageDialog.Show(s_Owner, "Save Application Settings", ex, MessageDialog.ReportSeverityLevels.Warning, FormStartPosition.CenterParent)
                End Try
            Next
            Return ok
        End Function

    End Class

End Namespace
