' Runs the summation mode feature in a WPF dialog and checks, for writes, whether the device
' configuration allows it. IsCommandWrite reads the device's configuration string through
' GetFunctionMapValue and accepts it only when the entry for function id 40 has the value 1. An
' allowed write runs the base write post-processing, hides the feature and logs the result.
' Otherwise a "not supported" line is logged and the session is closed.
Imports System.Text
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Client.Forms.My.Resources

#Region " GuiCmdSummationMode "
Public Class GuiCmdSummationMode
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Constructor "

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    Me.UseScrollView = False
  End Sub

#End Region ' Constructor

#Region " Overrides GuiCmdWpfFeatureDialogBase "

  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    Me.Feature = New SummationModeFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping), Me.GetCommandParameters)
    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    If Not Me.HasGuiLayerError Then
      Me.CommandMessage = Me.CommandLogText
    End If
  End Sub
  Protected Overrides Sub DoPostExecute_WriteCommand()
    If IsCommandWrite = True Then
      MyBase.DoPostExecute_WriteCommand()
      ' The feature is hidden only after the base write step has run.
      Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
      If Not Me.HasGuiLayerError Then
        Me.CommandMessage = Me.CommandLogText
      End If
    Else
      ' Nothing is written in this branch, and the session is closed right after the message is
      ' set.
      Me.CommandMessage = CommandLogTextMessage
      Me.MAP110Client.BlCommandManager.ExecuteCloseSession()
    End If

  End Sub
  ''' <summary>
  ''' FunctionId is the configuration key that is looked up, and FunctionIdValue is the value it
  ''' must have for a write to go ahead.
  ''' </summary>
  Enum HardwareFunctionID
    FunctionId = 40
    FunctionIdValue = 1
  End Enum
  Public ReadOnly Property IsCommandWrite As Boolean
    Get
      Dim _FunctionValue As Integer
      ' TryParse fails on Nothing and on an empty string, so a parse error and a missing entry
      ' both give False.
      If Integer.TryParse(GetFunctionMapValue(Me.WpfDeviceInformation.ConfigurationString), _FunctionValue) AndAlso _FunctionValue = HardwareFunctionID.FunctionIdValue Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property
  ''' <summary>
  ''' Returns the value for function id 40 from a string such as "[40.1]. [41.0]", which becomes
  ''' "[40.1],[41.0]", then the items "[40.1]" and "[41.0]", then "40" and "1", giving "1". If no
  ''' item matches, the result is an empty string, and a later match overwrites an earlier one.
  ''' </summary>
  Shared Function GetFunctionMapValue(ByVal FunctionValue As String) As String
    Dim _Value As String = String.Empty
    Dim IsSupported() As String = FunctionValue.Split(New Char() {"["c})
    Dim _Hardware_Configuration() As String
    ' A string with no "[" is returned unchanged.
    If (IsSupported.Length < 2) Then
      Return FunctionValue
    End If

    Try
      _Hardware_Configuration = Split(FunctionValue.Replace("]. [", "],["), ",")

      For index As Integer = 0 To _Hardware_Configuration.Count - 1 Step 1

        Dim arryParam() As String = Split(_Hardware_Configuration(index), ".")
        If (IsSupported.Length >= 2) Then

          arryParam(0) = arryParam(0).Replace("[", "").Trim
          arryParam(1) = arryParam(1).Replace("[", "").Trim
          arryParam(1) = arryParam(1).Replace("]", "").Trim
          If (CInt(arryParam(0)) = CInt(HardwareFunctionID.FunctionId)) Then

            _Value = String.Format("{0}", arryParam(1))

          End If

        End If

      Next
      Return _Value

    Catch ex As Exception
      ' Any parse error, such as a non-numeric id or an item without a ".", gives Nothing.
      Return Nothing
    End Try
  End Function
  ''' <summary>
  ''' Log line for an unsupported write: the command type label, a tab, the feature's
  ''' "SummationMode" resource text, a tab and a fixed English message.
  ''' </summary>
  Protected ReadOnly Property CommandLogTextMessage As String
    Get
      Dim CmdMsg As New StringBuilder
      CmdMsg.Append(GetCommandTypeLabel(CommandType))
      CmdMsg.Append(Chr(9))
      CmdMsg.Append(Feature.GetResourceString("SummationMode"))
      CmdMsg.Append(Chr(9))
      CmdMsg.Append("Command not supported for this device or configuration")
      Return CmdMsg.ToString
    End Get
  End Property
#End Region ' Overrides GuiCmdWpfFeatureDialogBase

End Class

#End Region ' GuiCmdSummationMode
