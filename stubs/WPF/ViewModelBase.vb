' Stand-in for NORLANIA.General.WPF.ViewModelBase, the base of the WPF view models (WPF is not available under Mono; see README).
Imports System.ComponentModel

Namespace NORLANIA.General.WPF

  ''' <summary>
  ''' Base of the view models: property change notification and disposal.
  ''' </summary>
  Public MustInherit Class ViewModelBase
    Implements INotifyPropertyChanged, IDisposable

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub OnPropertyChanged(ByVal aPropertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(aPropertyName))
    End Sub

    Public ReadOnly Property IsDisposed As Boolean

    Protected Overridable Sub OnDispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      If IsDisposed Then Return
      OnDispose()
      _IsDisposed = True
    End Sub

  End Class

End Namespace
