' Opens the SMS configuration as a WPF feature dialog and picks the feature class by device model.
' InitFeature checks the device's model id against "T23+" and stores the outcome in IsAdvantis.
' InitFeatureDialog later reads that flag, so it depends on InitFeature having run first;
' otherwise the flag keeps its default of False. For a matching model the scroll view is turned
' off, and the dialog sizes itself to its content and cannot be resized. Every other model keeps
' the scroll view set in the constructor.
Imports NORLANIA.General.Client.GUILayer.Windows.MessageDialog
Imports NORLANIA.General.Common
Imports NORLANIA.General.Server.LateBindingComponents
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common

Public Class GuiCmdSMSConfiguration
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Is given device an advantis?
    ''' </summary>
    ''' <remarks>Feature is of different types depending on vendor</remarks>
    Private _IsAdvantis As Boolean = False

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Me.m_CommandType = aCommandType

        ' This is the default for a non-matching model; InitFeature switches it off when the model
        ' id matches.
        Me.UseScrollView = True

    End Sub


#Region "Advantis"

    Private Property IsAdvantis As Boolean
        Get
            Return Me._IsAdvantis
        End Get
        Set(value As Boolean)
            Me._IsAdvantis = value
        End Set
    End Property
#End Region


#Region "Features"

    ''' <summary>
    ''' Creates a new instance of the SMSConfigurationFeature according to the selected WPF-dialog
    ''' (single or table view)
    ''' </summary>
    ''' <param name="aFeatureTitle">dialog title</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        ' When there is no device information, the device counts as non-matching and the generic
        ' SMSConfigurationFeature is built.
        Me.IsAdvantis = Me.DeviceInfos IsNot Nothing AndAlso Me.DeviceInfos.checkModelId("T23+")
        If Me.IsAdvantis Then
            Me.UseScrollView = False
            Me.Feature = New SMSConfigurationFeature_T2x(aFeatureTitle, CType(Me.WpfDeviceInformation, NORLANIA.dMAP.Common.DeviceInfo), Me.DeviceInfos,
                                                     Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping),
                                                     Me.GetCommandParameters())
        Else
            Me.Feature = New SMSConfigurationFeature(aFeatureTitle, CType(Me.WpfDeviceInformation, NORLANIA.dMAP.Common.DeviceInfo), Me.DeviceInfos,
                                                     Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping),
                                                     Me.GetCommandParameters())
        End If
        Return True
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        If Me.IsAdvantis Then
            ' This only applies when InitFeature found a matching model; other devices keep the
            ' sizing that the base dialog set up.
            Me.m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
            Me.m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
        End If
    End Sub
#End Region

End Class
