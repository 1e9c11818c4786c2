Imports System.Collections.Specialized
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common.My.Resources
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.CmdDataSet

''' <summary>
''' Reads one value in a single open-and-close session and writes it into CommandMessage.
''' </summary>
Public Class GuiCmdReadSimple
    Inherits GuiCmdBase

#Region "Constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

#End Region ' Constructor

#Region "ExecuteCommand"

    Protected Overrides Sub ExecuteCommand()
        SetXmlCommand(CommandName, CBlCommandTypes(Me.CommandType), Nothing, Nothing)
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)

        If Not HasErrorInfo Then
            ' Convert to named collection
            Dim params As NameValueCollection = Util.CastCollection(BlValues)

            Select Case CommandName
                Case "FirmwareVersion", "FirmwareVersionCU"
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                    ' Shows the model ID from DeviceInfos rather than the returned values.
                    CommandMessage &= vbTab & DeviceInfos.ModelId
                Case "LogicalDeviceName", "LogicalDeviceNameCU"
                    ' An invalid device ID gives the error text and marks a GUI-layer error
                    ' instead of showing the ID.
                    If DeviceInfos.IsDlmsDeviceIdValid Then
                        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                        CommandMessage &= vbTab & DeviceInfos.DlmsDeviceId
                    Else
                        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                        HasGuiLayerError = True
                    End If
                Case Else
                    Dim dialogInfoList As Collection = CommandManager.GetDialogInfo(CommandName)

                    For Each inputDialogInfo As String In dialogInfoList
                        If "IPAddress" = inputDialogInfo Then
                            Try
                                Dim value As String = params("MyValue")
                                Dim ip As Net.IPAddress = Nothing

                                ' A parsable address is rewritten in canonical form, so
                                ' "0:0:0:0:0:0:0:1" becomes "::1". An unparsable value stays
                                ' as read.
                                If Net.IPAddress.TryParse(value, ip) Then
                                    params("MyValue") = ip.ToString
                                End If
                            Catch ex As Exception
                                ' The error is recorded, but the output text below is still
                                ' built.
                                CommandErrorMessage = ex.Message
                                HasGuiLayerError = True
                            End Try
                        End If
                    Next

                    Dim myValues As Collection = Util.CastNameValueCollection(params)

                    ' the value %MyValue has to be replaced in the gui layer because in the bl layer there is no formatting applied
                    Try
                        ' Built from myValues, which holds any canonical address.
                        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT, myValues)
                    Catch ex As Exception
                        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                        ' the value %MyValue has to be replaced in the gui layer because in the bl layer there is no formatting applied
                        ' but some commands are a special case 
                        ' MultiTagReadB17 / MultiTagListReadB17 / ReadSyncFrame / ScanMbusDevices > %MyValue1 and %MyValue2
                        ' ReadInstantaneousValue > %MyValue1, %MyValue2 and %MyValue3
                        If 2 <= myValues.Count Then CommandMessage = CommandMessage.Replace("%MyValue", CStr(myValues.Item(2)))
                    End Try
            End Select
        Else
            ' Set whenever the read returned error info.
            HasGuiLayerError = True
        End If
    End Sub

#End Region ' ExecuteCommand

End Class
