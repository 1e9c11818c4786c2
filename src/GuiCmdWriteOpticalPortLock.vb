' Write command for the IEC optical port lock that leaves all device requests to
' IECOpticalPortLockFeature. The base read step becomes a no-op, and the feature is built from the
' device infos and the client alone. The output text gets the lock option chosen in the feature,
' and the dialog sizes to its content and cannot be resized.
Imports System.Windows
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common


Public Class GuiCmdWriteOpticalPortLock
    Inherits GuiCmdIECWpfValueCollectionBaseClass

#Region "Constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        Tracer.Trace(Me.GetType.Name)
    End Sub

#End Region

#Region "Command implementation"


    ''' <summary>
    ''' Returns success without opening a session, so no read happens in this step.
    ''' </summary>
    Protected Overrides Function DoExecuteRead() As Boolean
        ' IECOpticalPortFeature contains own request manager
        Return True
    End Function

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New WPF.IECOpticalPortLockFeature(aFeatureTitle, DeviceInfos, MAP110Client)

        Return True
    End Function

    ''' <summary>
    ''' Shows Option (WriteProtect or ReadWrite) for Output strings
    ''' </summary>
    ''' <param name="values"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetOutputString(ByRef values As System.Collections.Specialized.NameValueCollection) As String
        Dim mCommandString As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        Dim mLockPortFeature As WPF.IECOpticalPortLockFeature = TryCast(Feature, WPF.IECOpticalPortLockFeature)
        If mLockPortFeature IsNot Nothing Then
            If Not String.IsNullOrEmpty(mCommandString) Then
                ' Example: "Port %MyLockOption" becomes "Port " plus the feature's OutputString;
                ' if Feature is another type or the text is empty, the text is returned unchanged.
                mCommandString = mCommandString.Replace("%MyLockOption", mLockPortFeature.OutputString)
            End If
        End If
        Return mCommandString
    End Function
    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        m_FeatureDlg.SizeToContent = SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = ResizeMode.NoResize
    End Sub
#End Region


End Class
