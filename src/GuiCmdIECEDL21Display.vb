Imports System.Windows
Imports System.Windows.Forms
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
''' <summary>
''' GuiCmd class for the IECEDL21Display class.
''' </summary>
Public Class GuiCmdIECEDL21Display
    Inherits GuiCmdIECWpfValueCollectionBaseClass

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdIECEDL21Display" /> class.
    ''' </summary>
    ''' <param name="aMainFrame">The dMAP110 object.</param>
    ''' <param name="aCommandName">Name of a command.</param>
    ''' <param name="aCommandType">Type of a command.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Trace(Me.GetType.Name)
    End Sub

    ''' <summary>
    ''' Initializes the feature.
    ''' </summary>
    ''' <param name="aFeatureTitle">The feature title.</param>
    ''' <returns>True if the initialization was successful; otherwise, false.</returns>
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        ' Feature creation is never reported as failed here.
        Feature = New IECEDL21DisplayFeature(aFeatureTitle, DeviceInfos, MAP110Client)
        Return True
    End Function

    ''' <summary>
    ''' Triggered when the feature object is successfully created.
    ''' </summary>
    Protected Overrides Sub UpdateCommandOutput()
        ' Visibility is set after the base has updated the command output, so the feature stays
        ' shown.
        MyBase.UpdateCommandOutput()

        Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
    End Sub

    ''' <summary>
    ''' Gets the string with values which the command outputs.
    ''' </summary>
    ''' <param name="values">The values from device, provided as NameValueCollection.</param>    
    ''' <returns>The output string.</returns>
    Protected Overrides Function GetOutputString(ByRef values As System.Collections.Specialized.NameValueCollection) As String
        ' The output is the template, a tab, a space and the feature output. For example,
        ' "Display" becomes "Display\t 3". An empty template is returned without the feature
        ' output.
        Dim retVal As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

        Dim extTestModeFeature As IECEDL21DisplayFeature = TryCast(Feature, IECEDL21DisplayFeature)

        If Not extTestModeFeature Is Nothing AndAlso Not String.IsNullOrEmpty(retVal) Then
            retVal = String.Format("{0}{1} {2}", retVal, vbTab, extTestModeFeature.OutputString)
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Initializes the feature dialog.
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()

        ' The dialog takes its size from its content and the user cannot resize it.
        CType(MyBase.m_FeatureDlg, Window).SizeToContent = SizeToContent.WidthAndHeight
        CType(MyBase.m_FeatureDlg, Window).ResizeMode = ResizeMode.NoResize
    End Sub

End Class
