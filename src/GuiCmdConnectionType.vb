' Runs a connection-type feature dialog whose write step depends on the device's configuration
' string. GetFunctionMapValue reduces that string to the values of its "3" and "38" entries.
' IsCommandWrite allows the write only when that result is "5.1.". Otherwise the write
' post-processing logs CommandLogText1 and closes the session without calling the base write
' handling.
Imports System.Text
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Common

Public Class GuiCmdConnectionType
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

#Region "Feature Dialog"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New ConnectionTypeFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters())
        Return True
    End Function

#End Region

#Region "PostExecute"

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()

        ' CommandLogText replaces the message only when the GUI layer reported no error, so any
        ' error text set by the base read handling stays visible.
        If Not (HasGuiLayerError) Then
            CommandMessage = CommandLogText
        End If

    End Sub
    Protected Overrides Sub DoPostExecute_WriteCommand()
        ' The base write handling runs only for the single configuration accepted by
        ' IsCommandWrite; every other device skips it entirely.
        If IsCommandWrite Then
            MyBase.DoPostExecute_WriteCommand()
            Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible

            If Not (HasGuiLayerError) Then
                CommandMessage = CommandLogText
            End If
        Else
            ' For an unsupported configuration, this branch logs the fixed "not supported" text
            ' and closes the session that the command left open.
            CommandMessage = CommandLogText1
            MAP110Client.BlCommandManager.ExecuteCloseSession()
        End If
    End Sub
    Public ReadOnly Property IsCommandWrite() As Boolean
        Get
            ' Example: "[3.5]. [38.1]" parses to "5." then "1.", giving "5.1.", which enables
            ' writing. Entries appear in the order the string lists them, so "[38.1]. [3.5]" gives
            ' "1.5." and does not match.
            If GetFunctionMapValue(WpfDeviceInformation.ConfigurationString) = "5.1." Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Shared Function GetFunctionMapValue(ByVal FunctionValue As String) As String
        Dim retval As String = String.Empty
        ' Splitting on "[" only tests whether any bracketed entry exists; a string without one is
        ' returned unchanged.
        Dim FunctionStringVals As String() = FunctionValue.Split("["c)
        If FunctionStringVals.Length < 2 Then
            retval = FunctionValue
        Else
            Try
                ' Normalising "]. [" to "],[" lets a comma split produce one "[key.value]" item
                ' per entry, for example "[3.5]" and "[38.1]".
                Dim outputAsList As String() = Split(FunctionValue.Replace("]. [", "],["), ",")
                For i As Integer = 0 To outputAsList.Count - 1 Step +1
                    Dim vals As String() = Split(outputAsList(i), ".")
                    If FunctionStringVals.Length >= 2 Then
                        vals(0) = vals(0).Replace("[", "").Trim
                        vals(1) = vals(1).Replace("[", "").Trim
                        vals(1) = vals(1).Replace("]", "").Trim

                        ' Only keys "3" and "38" contribute, each as its value plus a trailing
                        ' dot. Duplicate keys add their values again.
                        If vals(0) = "3" OrElse vals(0) = "38" Then
                            retval += String.Format("{0}.", vals(1))
                        End If
                    End If
                Next

                Return retval
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Builds a tab-separated line: the command-type label, the command name, then fixed text
    ''' explaining why the command was refused.
    ''' </summary>
    Protected ReadOnly Property CommandLogText1() As String
        Get
            Dim retVal As New StringBuilder
            retVal.Append(GuiCmdBase.GetCommandTypeLabel(CommandType))
            retVal.Append(ControlChars.Tab)
            retVal.Append(CommandName)
            retVal.Append(ControlChars.Tab)
            retVal.Append("Command not supported due to Hardware id 38= 0 ")
            Return retVal.ToString
        End Get
    End Property

#End Region

End Class
