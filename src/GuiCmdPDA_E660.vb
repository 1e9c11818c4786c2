' Picks a pulse output feature class from the device model ID and shows it in a WPF window with a
' set size and set minimums. The constructor and InitFeature both read the command header
' parameters. InitDialog sizes the window after the base call has built it.
#Region " Imports "

Imports System.Windows.Forms
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common.Interface


#End Region

Public Class GuiCmdPDA_E660
  Inherits NORLANIA.dMAP110.Client.Forms.GuiCmdWpfFeatureDialogBaseClass

#Region " Constructor "
  Public Sub New(ByRef aMainFrame As NORLANIA.dMAP110.Client.Forms.dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)

    m_CommandParameters = GetParameters(CmdHeader.Parameters)
    m_CommandParameters.Add("CommandType", aCommandType.ToString)

    m_CommandType = aCommandType
    Me.ThrowGUIException = False
    Me.UseScrollView = False
  End Sub
#End Region

  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean

    m_CommandParameters = GetParameters(CmdHeader.Parameters)

    ' The checks run in order, so exact matches come before prefixes. E660A03 and E660A53 get the
    ' E660A03 feature. E660A02 skips the E660 branch and falls through to the generic feature. Any
    ' ID starting with E860 gets the E860 feature.
    If m_DeviceInfo.ModelId.Equals("E660A03") Or m_DeviceInfo.ModelId.Equals("E660A53") Then
      Me.Feature = New NORLANIA.E660A03.Client.WPF.PdaPulseOutputFeature(AFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, MyBase.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
    ElseIf m_DeviceInfo.ModelId.StartsWith("E660") AndAlso Not m_DeviceInfo.ModelId.Equals("E660A02") Then
      Me.Feature = New NORLANIA.E660.Client.WPF.PdaPulseOutputFeature(AFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, MyBase.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
    ElseIf m_DeviceInfo.ModelId.StartsWith("E860") Then
      Me.Feature = New NORLANIA.E860.Client.WPF.PdaPulseOutputFeature(AFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, MyBase.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
    Else
      Me.Feature = New NORLANIA.E.Client.WPF.PdaPulseOutputFeature(AFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, MyBase.GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
    End If

    Return True
  End Function

  ''' <summary>
  ''' Resolves a feature type by class name for the current model ID, after emptying the device's
  ''' specific assembly list.
  ''' </summary>
  Private Function GetFeatureType(ByVal aFeatureClassName As String) As Type

    'clear previous loaded Assembly List (LateBinding addin)
    m_DeviceInfo.SpecificDeviceAssemblyList.Clear()

    Return LookUpFeatureType(DeviceInfos.ModelId, aFeatureClassName)

  End Function

  Protected Overrides Sub InitDialog()
    MyBase.InitDialog()

    ' The window must be set to Manual for WPF to honour the explicit Width and Height. The
    ' minimum size is 450 by 400 and the starting size is 880 by 450.
    m_CmdWindow.SizeToContent = Windows.SizeToContent.Manual
    m_CmdWindow.MinHeight = 400
    m_CmdWindow.Height = 450
    m_CmdWindow.MinWidth = 450
    m_CmdWindow.Width = 880
  End Sub

End Class
