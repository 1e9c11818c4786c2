' Contract for a dynamic form control. It can be initialized, shown or hidden, given a tooltip and
' positioned by X and Y.
Option Strict On
Option Explicit On
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common


Public Interface IDynForms


#Region "Properties"


      ''' <summary>
      ''' xInitial and yInitial are read-write properties that exist apart from the SetX and SetY
      ''' methods.
      ''' </summary>
      Property xInitial() As Integer


      Property yInitial() As Integer


#End Region

#Region "Methods"

      Sub Init()


      Sub SetVisible(ByVal isVisible As Boolean)


      Sub SetToolTip(ByVal sToolTip As String)


      Sub SetX(ByVal x As Integer)


      Sub SetY(ByVal y As Integer)


      Function IsVisible() As Boolean

#End Region

  End Interface
