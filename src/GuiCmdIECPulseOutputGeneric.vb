Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports System.Windows
Imports System.Windows.Forms
''' <summary>
''' GuiCmd class for the PULSE_OUTPUT_GENERIC feature.
''' </summary>
Public Class GuiCmdIECPulseOutputGeneric
    Inherits GuiCmdIECWpfValueCollectionBaseClass
    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdIECPulseOutputGeneric" /> class.
    ''' </summary>
    ''' <param name="aMainFrame">The dMAP110 object.</param>
    ''' <param name="aCommandName">Name of a command.</param>
    ''' <param name="aCommandType">Type of a command.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        ' The constructor only adds tracing and the scroll view setting to the base setup.
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Trace(Me.GetType.Name)
        'start the command dialog in the upper left region of the screen
        MyBase.UseScrollView = False
    End Sub
    ''' <summary>
    ''' Initializes the feature.
    ''' </summary>
    ''' <param name="aFeatureTitle">The feature title.</param>
    ''' <returns>
    ''' True if the initialization was successful; otherwise, False.
    ''' </returns>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        ' Feature creation is never reported as failed here.
        Feature = New IECPulseOutputGenericFeature(aFeatureTitle, DeviceInfos, MAP110Client)
        Return True
    End Function

    ''' <summary>
    ''' Gets the string with values which the command outputs.
    ''' </summary>
    ''' <param name="values">The values from device, provided as NameValueCollection.</param>    
    ''' <returns>The output string.</returns>
    Protected Overrides Function GetOutputString(ByRef values As System.Collections.Specialized.NameValueCollection) As String
        ' The "%MyValue" placeholder in the OUTPUT_TEXT template is replaced by the feature
        ' output. A template without that placeholder is returned unchanged, and the feature
        ' output is then not shown.
        Dim retVal As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

        Dim extTestModeFeature As IECPulseOutputGenericFeature = TryCast(Feature, IECPulseOutputGenericFeature)

        If Not extTestModeFeature Is Nothing AndAlso Not String.IsNullOrEmpty(retVal) Then
            retVal = retVal.Replace("%MyValue", extTestModeFeature.OutputString)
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
