' Stand-in for the WPF window side of the feature dialogs (System.Windows.Window and its Dispatcher); WPF is not available under Mono, see README.
Imports System.Threading

Namespace NORLANIA.dMAP.Client.WPF

  ''' <summary>
  ''' Texts and checks shared by the WPF stand-ins.
  ''' </summary>
  Public NotInheritable Class WpfStandIn

    Public Const NotAvailableMessage As String = "WPF is not available under Mono"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The error a stand-in raises where the real code would create a WPF window or control.
    ''' </summary>
    Public Shared Function NotAvailable(ByVal aWhat As String) As NotSupportedException
      Return New NotSupportedException(String.Format("{0}: {1}.", NotAvailableMessage, aWhat))
    End Function

  End Class

  ''' <summary>
  ''' Runs calls on the thread that created its owner, like the WPF dispatcher: through the
  ''' synchronization context of that thread (the Windows Forms one on the GUI thread).
  ''' </summary>
  Public Class StandInDispatcher

    Private ReadOnly m_Thread As Thread
    Private ReadOnly m_Context As SynchronizationContext

    Public Sub New()
      m_Thread = Thread.CurrentThread
      m_Context = SynchronizationContext.Current
    End Sub

    Public Function CheckAccess() As Boolean
      Return Thread.CurrentThread Is m_Thread
    End Function

    ''' <summary>
    ''' Runs aMethod synchronously on the owner thread and returns its result.
    ''' </summary>
    Public Function Invoke(ByVal aMethod As [Delegate], ByVal ParamArray aArgs() As Object) As Object
      If CheckAccess() OrElse m_Context Is Nothing Then
        Return aMethod.DynamicInvoke(aArgs)
      End If

      Dim lResult As Object = Nothing
      Dim lError As Exception = Nothing
      m_Context.Send(Sub(state)
                       Try
                         lResult = aMethod.DynamicInvoke(aArgs)
                       Catch ex As Exception
                         lError = ex
                       End Try
                     End Sub, Nothing)
      If lError IsNot Nothing Then Throw lError
      Return lResult
    End Function

  End Class

  ''' <summary>
  ''' The window members the program sets on feature dialogs and write windows. It keeps their
  ''' values; ShowDialog fails, because a real window needs WPF.
  ''' </summary>
  Public MustInherit Class StandInWindow

    Private ReadOnly m_Dispatcher As New StandInDispatcher()
    Private m_ActualWidth As Double = 0
    Private m_ActualHeight As Double = 0

    Public Property Title As String = String.Empty
    Public Property ShowInTaskbar As Boolean = True
    ' The WPF enum values (alignment, sizing, resizing, start location) are kept as given.
    Public Property HorizontalContentAlignment As Object
    Public Property VerticalContentAlignment As Object
    Public Property SizeToContent As Object
    Public Property ResizeMode As Object
    Public Property WindowStartupLocation As Object
    Public Property DataContext As Object
    Public Property Width As Double = Double.NaN
    Public Property Height As Double = Double.NaN
    Public Property MinWidth As Double = 0
    Public Property MinHeight As Double = 0
    Public Property MaxHeight As Double = Double.PositiveInfinity
    Public Property Left As Double = 0
    Public Property Top As Double = 0

    Public ReadOnly Property Dispatcher As StandInDispatcher
      Get
        Return m_Dispatcher
      End Get
    End Property

    Public Function CheckAccess() As Boolean
      Return m_Dispatcher.CheckAccess()
    End Function

    Public ReadOnly Property ActualWidth As Double
      Get
        Return m_ActualWidth
      End Get
    End Property

    Public ReadOnly Property ActualHeight As Double
      Get
        Return m_ActualHeight
      End Get
    End Property

    Public Sub Close()
    End Sub

    ''' <summary>
    ''' Measures the window: a set size, kept within its minimum and maximum; no size gives the
    ''' minimum.
    ''' </summary>
    Public Sub UpdateLayout()
      m_ActualWidth = Measure(Width, MinWidth, Double.PositiveInfinity)
      m_ActualHeight = Measure(Height, MinHeight, MaxHeight)
    End Sub

    Private Shared Function Measure(ByVal aSize As Double, ByVal aMin As Double, ByVal aMax As Double) As Double
      Dim lSize As Double = If(Double.IsNaN(aSize), aMin, aSize)
      Return Math.Min(Math.Max(lSize, aMin), aMax)
    End Function

    ''' <summary>
    ''' Where the real window opens modally: fails, since there is no WPF.
    ''' </summary>
    Public Overridable Function ShowDialog() As Boolean?
      Throw WpfStandIn.NotAvailable(String.Format("{0} '{1}' cannot be shown", Me.GetType.Name, Title))
    End Function

    ''' <summary>
    ''' Where the program hands the window to a WPF API (owner helper, casts): fails, since there
    ''' is no WPF.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal aWindow As StandInWindow) As System.Windows.Window
      Throw WpfStandIn.NotAvailable(String.Format("{0} '{1}' is no WPF window", If(aWindow Is Nothing, "window", aWindow.GetType.Name), If(aWindow Is Nothing, String.Empty, aWindow.Title)))
    End Operator

  End Class

End Namespace
