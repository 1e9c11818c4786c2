' Contract for a tool that presents a command result. It is set up by Init with a CmdDataSet
' header and offers open, save, print, Excel and clipboard actions. Each action has a read-only
' Supported flag that callers can check first.
Option Strict On
Option Explicit On


Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common


Public Interface ICommandResultTool


#Region "Interface Events"

  ''' <summary>
  ''' Uses the generic EventHandler with plain EventArgs, so handlers get no extra data.
  ''' </summary>
  Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs)

#End Region

#Region "Interface Methods"

  Sub Init(ByVal aGuiCmdHeader As CmdDataSet)

  Sub Open(Optional ByVal aFileName As String = Nothing)

  ''' <summary>
  ''' The brackets escape the name SaveAs; an omitted file name passes Nothing.
  ''' </summary>
  Sub [SaveAs](Optional ByVal aFileName As String = Nothing)

  Sub Print()

  Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing)

  Sub CopyToClipboard()

#End Region

#Region "Interface Properties"

  ReadOnly Property OpenCommandSupported As Boolean

  ReadOnly Property SaveAsCommandSupported As Boolean

  ReadOnly Property OpenWithExcelCommandSupported As Boolean

  ReadOnly Property PrintCommandSupported As Boolean

  ReadOnly Property CopyToClipboardCommandSupported As Boolean

#End Region

End Interface
