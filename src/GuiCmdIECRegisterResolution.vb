Imports System.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Common

''' <summary>Contains the MAP GuiCmd for the IECRegisterResolution feature.</summary>
Public Class GuiCmdIECRegisterResolution
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Constructors "

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdIECRegisterResolution"/> class.
    ''' </summary>
    ''' <param name="aMainFrame">The <see cref="NORLANIA.dMAP110.Client.Forms.dMAP110">dMAP110</see> object.</param>
    ''' <param name="aCommandName">Name of the command.</param>
    ''' <param name="aCommandType">Type of the command.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

#End Region

#Region " Implementation "

    ''' <summary>
    ''' Initializes the feature.
    ''' </summary>
    ''' <param name="aFeatureTitle">The feature title.</param>
    ''' <returns>True if the initialization was successful; otherwise, false.</returns>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

        ' If the feature is not available, False is returned and Feature is left unchanged.
        Dim tRetVal As Boolean = False

        Dim myFeature As IECRegisterResolutionFeature
        ' Besides model references and parameters, the feature receives the value masks keyed by
        ' logical ID.
        myFeature = New IECRegisterResolutionFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetParameters(CmdHeader.Parameters), GetModelMappingMasks(CmdHeader.ModelMapping))

        If myFeature.IsAvailable Then

            Feature = myFeature
            tRetVal = True

        End If

        Return tRetVal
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


    ''' <summary>Gets the Dictionary with the masks for values for a given model mapping table.</summary>
    ''' <param name="aModelTable">The dataset with command data.</param>
    Protected Overridable Function GetModelMappingMasks(ByVal aModelTable As CmdDataSet.ModelMappingDataTable) As Dictionary(Of String, String)

        ' Each LogicalID must be unique and not Nothing, or Dictionary.Add throws. An empty model
        ' table gives an empty dictionary.
        Dim masks As New Dictionary(Of String, String)
        Dim row As CmdDataSet.ModelMappingRow = Nothing

        For Each row In aModelTable
            masks.Add(row.LogicalID, row.Mask)
        Next

        Return masks
    End Function

#End Region

End Class
