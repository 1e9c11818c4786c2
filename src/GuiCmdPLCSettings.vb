' Shows the PLC settings feature in a WPF feature dialog without a scroll view, sized to its
' content and not resizable. InitFeature builds the feature from the device information, client,
' model references and command parameters. After the base read or write handling, the message
' becomes CommandLogText unless a GUI-layer error was flagged.
Option Strict Off

Imports System.ComponentModel
Imports System.Windows
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer


Public Class GuiCmdPLCSettings
    Inherits GuiCmdWpfFeatureDialogBaseClass


    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

        M_CommandType = aCommandType

        UseScrollView = False

    End Sub


    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Set after the base setup, so the dialog takes the size of the feature control and the
        ' user cannot resize it.
        m_FeatureDlg.SizeToContent = SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = ResizeMode.NoResize
    End Sub


    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        Feature = New PLCSettingsFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)

        Return True

    End Function

    Protected Overrides Sub DoPostExecute_ReadCommand()

        MyBase.DoPostExecute_ReadCommand()

        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If

    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()

        MyBase.DoPostExecute_WriteCommand()

        ' After a write, the feature is marked Hidden before the log text is taken.
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Hidden
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If

    End Sub

    Protected Overrides ReadOnly Property CommandLogText As String
        Get
            Dim mPLCSettingsFeature As WPF.PLCSettingsFeature
            mPLCSettingsFeature = CType(Feature, WPF.PLCSettingsFeature)

            ' Example: CommandText "PLC" is padded to 20 characters, then a space and a tab come
            ' before the feature's log text; longer text is not cut. The CType throws if Feature
            ' is not a PLCSettingsFeature.
            Return String.Format("{0} {1}{2}", CommandText.PadRight(20), ControlChars.Tab, mPLCSettingsFeature.GetCommandLogText)

        End Get
    End Property
End Class
