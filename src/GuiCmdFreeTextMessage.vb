' Builds the free-text-message dialog. InitFeature creates the FreeTextMessageFeature through the
' base helper and hides it for read commands. InitFeatureDialog then fits the dialog window to its
' content.
Option Strict On
Option Explicit On

Imports System.Windows.Forms.Integration
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdFreeTextMessage
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Dim featureType As Type = GetType(FreeTextMessageFeature)
        Dim freeTextFeature As DeviceDocFeature = InitFeatureBase(aFeatureTitle, featureType.Name)

        ' Only read commands hide the feature. For write commands it keeps whatever visibility the
        ' base helper gave it.
        If Not IsNothing(freeTextFeature) AndAlso CommandTypes.ReadCmd = CommandType Then
            freeTextFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.NotVisibleExpanded
        End If

        Feature = freeTextFeature
        Return True
    End Function
    ' Initialize the Feature Dialog
    Protected Overrides Sub InitFeatureDialog()
        ' The base setup runs first, so the content sizing and no-resize settings below replace
        ' whatever it set.
        MyBase.InitFeatureDialog()
        Me.m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
        Me.m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
    End Sub
End Class
