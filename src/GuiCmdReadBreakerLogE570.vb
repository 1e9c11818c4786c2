' Defines a profile buffer read command whose header dataset is the breaker log type, compiled
' with strict, explicit typing and no inferred locals. One constructor reuses a given header
' dataset, and the other builds the command from a name and type.
Option Strict On
Option Explicit On
Option Infer Off

Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Client.GUILayer.Windows

Public Class GuiCmdReadBreakerLogE570
    Inherits GuiCmdReadProfileBuffer

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="aMainForm">reference to main form</param>
    ''' <param name="aCmdHeader">Dataset with command Information</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub

    ''' <summary>
    ''' Each call returns a new header dataset of the breaker log type for the base class to use.
    ''' </summary>
    Protected Overrides Function CreateCmdHeader() As NORLANIA.dMAP110.Common.CmdDataSet
        Return New NORLANIA.dMAP110.Common.CmdHeaderReadBreakerLogE570ClassDataSet
    End Function

End Class
