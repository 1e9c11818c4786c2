' Wraps IECExtendedTestModeFeature in a value-collection command whose read step does nothing,
' whose output text comes from a template, and whose dialog is fixed to its content size.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports System.Windows
Imports System.Windows.Forms

''' <summary>The GuiCmd for the IECExtendedTestMode feature.</summary>
Public Class GuiCmdExecuteExtendedTestMode
    Inherits GuiCmdIECWpfValueCollectionBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Trace(Me.GetType.Name)
    End Sub

    Protected Overrides Function DoExecuteRead() As Boolean
        ' Reports success without any device read.
        Return True
    End Function

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New IECExtendedTestModeFeature(aFeatureTitle, DeviceInfos, MAP110Client)
        Return True
    End Function

    Protected Overrides Function GetOutputString(ByRef values As System.Collections.Specialized.NameValueCollection) As String
        Dim retVal As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

        Dim extTestModeFeature As IECExtendedTestModeFeature = TryCast(Feature, IECExtendedTestModeFeature)

        ' The %MyExtTestMode placeholder in the output template is replaced by the feature's
        ' OutputString. If the template is empty or Feature is not an IECExtendedTestModeFeature,
        ' the template comes back unchanged.
        If Not extTestModeFeature Is Nothing AndAlso Not String.IsNullOrEmpty(retVal) Then
            retVal = retVal.Replace("%MyExtTestMode", extTestModeFeature.OutputString)
        End If

        Return retVal
    End Function

    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()

        ' The window fits its content in both directions and the user cannot resize it.
        CType(MyBase.m_FeatureDlg, Window).SizeToContent = SizeToContent.WidthAndHeight
        CType(MyBase.m_FeatureDlg, Window).ResizeMode = ResizeMode.NoResize
    End Sub
End Class
