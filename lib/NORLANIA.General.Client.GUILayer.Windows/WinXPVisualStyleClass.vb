Imports System.Runtime.InteropServices

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Switches the visual style (theme) of single windows off, so that colours set by the
    ''' program (ForeColor of a progress bar) are drawn as set.
    ''' </summary>
    Public NotInheritable Class WinXPVisualStyleClass

        Private Sub New()
        End Sub

        <DllImport("uxtheme.dll", CharSet:=CharSet.Unicode)>
        Private Shared Function SetWindowTheme(ByVal hWnd As IntPtr, ByVal pszSubAppName As String, ByVal pszSubIdList As String) As Integer
        End Function

        ''' <summary>
        ''' Removes the theme of the window aHandle. Only Windows draws themed windows; elsewhere
        ''' (Mono's own drawing) there is no theme to switch off and nothing is done.
        ''' </summary>
        Public Shared Sub DeactivateWindowTheme(ByVal aHandle As IntPtr)
            If aHandle = IntPtr.Zero Then Exit Sub
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Exit Sub
            SetWindowTheme(aHandle, String.Empty, String.Empty)
        End Sub

    End Class

End Namespace
