Option Strict On

#Region "Imports"

Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

#End Region

#Region "GuiCmdActivationDatePassiveAccount"

''' <summary>
''' Command that shows the activation date dialog for the passive account.
''' </summary>
Public Class GuiCmdActivationDatePassiveAccount
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Ctor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        '1st step: call constructor of Base class
        MyBase.New(aMainFrame, aCommandName, aCommandType)

    End Sub

#End Region

#Region "Features"

    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean

        ' The feature class is resolved by name for the device model, so a device-specific
        ' assembly can supply ActivationDateFeature.
        Dim tmpFeature As DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(ActivationDateFeature).Name)

        Feature = tmpFeature

        Return True

    End Function

    ''' <summary>
    ''' Initializes a Feature and gets the concret class type at runtime based on the 
    ''' Feature name passed to the function LookUpFeatureType
    ''' </summary>
    Protected Overrides Function InitFeatureBase(ByVal aFeatureTitle As String, ByVal aFeatureClassName As String) As DeviceDocFeature
        Dim tmpFeature As DeviceDocFeature = Nothing

        ' Cleared first so the list holds entries only from this lookup.
        m_DeviceInfo.SpecificDeviceAssemblyList.Clear()

        'Document contains models specific for a device 
        'e.g. Generic or TLV belonging to  different lib assemblies
        'ModelReference is only valid for a specific library assembly
        'This information will be stored in SpecificDeviceAssemblyList 

        Dim aFeatureType As Type = LookUpFeatureType(DeviceInfos.ModelId, aFeatureClassName)

        ' When no type is found, Nothing is returned and Feature becomes Nothing, while
        ' InitFeature still returns True.
        If Not IsNothing(aFeatureType) Then
            ' The type needs a constructor taking these five arguments in this order, or
            ' CreateInstance throws MissingMethodException.
            tmpFeature = TryCast(Activator.CreateInstance(aFeatureType, aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetParameters(CmdHeader.Parameters)), DeviceDocFeature)
        End If

        Return tmpFeature
    End Function

#End Region

#Region "FeatureDialog"
    ''' <summary>
    ''' Determines screen setting dataof command execution 
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' Manual sizing with equal minimums fixes the dialog at 300 x 260 and stops it shrinking
        ' below that.
        m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.Manual
        m_FeatureDlg.MinHeight = 260
        m_FeatureDlg.Height = 260
        m_FeatureDlg.MinWidth = 300
        m_FeatureDlg.Width = 300

    End Sub

#End Region

    Protected Overrides Sub DoPostExecute_WriteCommand()

        MyBase.DoPostExecute_WriteCommand()    ' no commandmessage overwrite 
        If Not Me.KeepDialog Then
            ' set newly open child Dialog to NULL (Nothing) 
            Me.NewChildDialog = Nothing

            Me.CloseChildren()
        End If

        ' Example message: "<tree text> <TAB><output text>".
        If Not Me.HasGuiLayerError Then
            Dim LocalFeature As ActivationDateFeature

            LocalFeature = TryCast(Me.Feature, ActivationDateFeature)

            If Not IsNothing(LocalFeature) Then
                Dim CmdTextString As String = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
                Me.CommandMessage = String.Format("{0} {1}{2}", CmdTextString, vbTab, LocalFeature.GetOutputText())

            End If
        End If

    End Sub

End Class

#End Region
