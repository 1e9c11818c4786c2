' Chooses this command's feature from the firmware flag in DeviceInfos and makes it visible for
' read commands. It also sizes the feature dialog to its content and reports
' ENCRYPTION_READING_CMD as its read command type.
Imports NORLANIA.MAP.CLient.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Encryption key transfer. Meters with isLanterelFirmware get the password feature instead of the
''' key transfer feature.
''' </summary>
Public Class GuiCmdTransferEncryptionKey
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)

    m_CommandType = aCommandType

    ' Scroll view is off for this dialog, which instead sizes itself to its content in
    ' InitFeatureDialog.
    UseScrollView = False
  End Sub

#End Region

#Region "Methods"

#Region "Protected"

  ''' <summary>
  ''' DeviceInfos must be set before this runs, since its firmware flag is read first; only the
  ''' password feature also receives DeviceInfos, while both get the model references and command
  ''' parameters.
  ''' </summary>
  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    If DeviceInfos.isLanterelFirmware Then
      Feature = New NORLANIA.dMAP110.WPF.PasswordFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
    Else
      Feature = New NORLANIA.dMAP110.WPF.TransferEncryptionKeyFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
    End If

    ' Read commands force the feature visible, whatever its own visibility state was.
    If Not IsNothing(Feature) AndAlso GuiCmdBase.CommandTypes.ReadCmd = CommandType Then
      Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
    End If

    Return True
  End Function

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    ' Applied after the base has created the dialog, so the window takes its width and height from
    ' the feature control.
    m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
  End Sub

#End Region 'Protected

#Region "Private"

#End Region 'Private

#End Region 'Methods

#Region "Properties"

  Protected Overrides ReadOnly Property ReadCommandType() As NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes
    Get
      Return CmdDataSet.CmdTypes.ENCRYPTION_READING_CMD
    End Get
  End Property

#End Region
End Class
