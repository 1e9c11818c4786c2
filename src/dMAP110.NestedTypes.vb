' Adds members to the dMAP110 client form: a tool strip separator field, private delegate types
' for a function taking an owner window and returning a DialogResult and a sub taking text, an
' indent and a colour, and the progress dialog modes.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.ClientBase
Imports NORLANIA.dMAP.CommLayer
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client
Imports NORLANIA.MAP.Client.DlmsConfig
Imports NORLANIA.MAP.Client
Imports NORLANIA.dMAP.GenericDoc
Imports NORLANIA.MAP.OBIS.Cosem
Imports NORLANIA.MAP.OBIS.ObisObjects
Imports NORLANIA.MAP.OBIS.Cosem.Classes
Imports NORLANIA.dMAP.Client
Imports System.Drawing.Printing
Imports NORLANIA.General.Common.Localization


Partial Public Class dMAP110
    Inherits NORLANIA.MAP.Client.GUILayer.Windows.dMAPClient

    ''' <summary>
    ''' WithEvents lets handlers in this class attach through Handles clauses.
    ''' </summary>
    Public WithEvents tspHighlightAvailableCommands As System.Windows.Forms.ToolStripSeparator

#Region "del Declarations"

    Private Delegate Function InvokedShowDialogFunction(ByVal owner As System.Windows.Interop.IWin32Window) As DialogResult
    Private Delegate Sub TraceLineToRichTextBoxInvoke(ByVal aText As String, ByVal aIndentValue As Integer, ByVal aTextColor As Color)

#End Region

#Region "Nested Types"

    ''' <summary>
    ''' Members take implicit values 0 to 4 in declaration order, so inserting or reordering one
    ''' shifts the numbers of those after it.
    ''' </summary>
    Public Enum ProgressDialogModes
        RemoteDialog
        DefaultDialog
        SpecificDialog
        DialogManager
        CockpitDialog
    End Enum

#End Region

End Class
