' Shows the options of a dMAP110OptionsManagement in a WPF dialog owned by a Windows Forms window.
' ShowOptionsDialog builds a view model over a new options model, loads values into it, and saves
' them back only when the dialog is accepted. It then turns the WPF result into a Forms
' DialogResult.
Option Explicit On
Option Strict On

Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports System.Windows.Interop
Imports NORLANIA.dMAP.WPF

Public Class dMAP110OptionsManagementViewModel
    Inherits dMAPOptionsManagementViewModel

    Sub New(aOptionsManagement As dMAP110OptionsManagement)
        MyBase.New(aOptionsManagement)
    End Sub

    ''' <summary>
    ''' Returns the base Model cast to dMAP110OptionsManagement, the only type the constructor
    ''' accepts.
    ''' </summary>
    Protected Shadows ReadOnly Property Model As dMAP110OptionsManagement
        Get
            Return CType(MyBase.Model, dMAP110OptionsManagement)
        End Get
    End Property

    Public Overrides Function ShowOptionsDialog(owner As System.Windows.Forms.IWin32Window, Optional HideExpertOptions As Boolean = False) As System.Windows.Forms.DialogResult
        Using VM As New dMAP110OptionsViewModel(New dMAP110OptionsModel(Model))
            Dim OptionsDlg As New dMAPOptionsDlg
            Dim helper As New WindowInteropHelper(OptionsDlg)
            ' Setting the interop owner to the Forms handle lets CenterOwner place the WPF dialog
            ' over that window.
            helper.Owner = owner.Handle ' Owner parent hwnd
            OptionsDlg.WindowStartupLocation = System.Windows.WindowStartupLocation.CenterOwner
            OptionsDlg.DataContext = VM
            VM.SetOwner(OptionsDlg)
            VM.UpdateModelValues()
            VM.ShowExpertOptions = Not HideExpertOptions 'True to show all options 
            ' ShowDialog returns a nullable Boolean, and GetValueOrDefault treats Nothing as
            ' False, so values are saved only on an explicit True.
            If OptionsDlg.ShowDialog().GetValueOrDefault Then
                VM.SaveModelValues()
                Return System.Windows.Forms.DialogResult.OK
            Else
                Return System.Windows.Forms.DialogResult.Cancel
            End If
        End Using
    End Function
End Class
