Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Dialog command for fuse supervision. The feature class is chosen by device model ID.
''' </summary>
Public Class GuiCmdFuseSupervision
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>
    ''' Holds a feature class name, not an instance. It is set by InitFeatureNames.
    ''' </summary>
    Private m_FuseSupervisionFeature As String

#Region " Constructors "


    Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        UseScrollView = False
    End Sub
#End Region

#Region "methods"

    ''' <summary>
    ''' FSCW-5700: Implementation of Fuse Supervision Command for Picasso
    ''' Init the new fuse supervision feature name depending on the device type
    ''' </summary>
    Private Sub InitFeatureNames()
        ' Model IDs that are empty or shorter than 7 characters keep the base feature name. An
        ' E36 ID ending in L01, K01, M01, N01 or P01 maps to FuseSupervisionFeatureV3, and any
        ' other E36 ID keeps the base name. IDs starting V92, V94, A92 or A94 map to
        ' FuseSupervisionFeatureV2.
        Dim lDeviceModelID As String = DeviceModelID
        m_FuseSupervisionFeature = GetType(FuseSupervisionFeature).Name
        If Not String.IsNullOrEmpty(lDeviceModelID) AndAlso 7 <= lDeviceModelID.Length Then
            If lDeviceModelID.StartsWith("E36") Then
                If (lDeviceModelID.EndsWith("L01") Or lDeviceModelID.EndsWith("K01") Or lDeviceModelID.EndsWith("M01") Or lDeviceModelID.EndsWith("N01") Or lDeviceModelID.EndsWith("P01")) Then
                    m_FuseSupervisionFeature = "FuseSupervisionFeatureV3"
                End If
            Else
                Select Case lDeviceModelID.Substring(0, 3)
                    Case "V92", "V94",
                     "A92", "A94"
                        m_FuseSupervisionFeature = "FuseSupervisionFeatureV2"
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Init the feature class for Fuse Supervision
    ''' </summary>
    ''' <remarks>
    ''' FSCW-5700: Implementation of Fuse Supervision Command for Picasso
    ''' Keep the existing logic in InitFeatureDialogbase for init fuse supervision feature depending on Device ModelId
    ''' </remarks>
    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        ' This must run first because both branches below use m_FuseSupervisionFeature.
        InitFeatureNames()

        Dim lDeviceModelID As String = DeviceModelID
        Dim lFeature As DeviceDocFeature
        ' Keep this length and E36 test in step with InitFeatureNames. Only E36 devices are
        ' built through InitFuseSupervisionPicasso.
        If Not String.IsNullOrEmpty(lDeviceModelID) AndAlso 7 <= lDeviceModelID.Length Then
            If lDeviceModelID.StartsWith("E36") Then
                lFeature = InitFuseSupervisionPicasso(aFeatureTitle, m_FuseSupervisionFeature)

            Else
                lFeature = InitFeatureBase(aFeatureTitle, m_FuseSupervisionFeature)
            End If
        Else
            lFeature = InitFeatureBase(aFeatureTitle, m_FuseSupervisionFeature)
        End If

        'FSCW-17086 Readonly Fuse Supervision command is not accessible from tree
        'Set the feature's visibility state to let the tree able to send the run the command, otherwise the request is ignored.
        If Not IsNothing(lFeature) AndAlso GuiCmdBase.CommandTypes.ReadCmd = CommandType Then
            lFeature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
        End If
        ' True is returned even when no feature could be created.
        Feature = lFeature
        Return True
    End Function

    ''' <summary>
    ''' FSCW-5700: Implementation of Fuse Supervision Command for Picasso
    ''' Get the associated SDC based on Device ModelID
    ''' </summary>
    Private Function InitFuseSupervisionPicasso(aFeatureTitle As String, aFeatureClassName As String) As DeviceDocFeature
        ' Returns Nothing when the type lookup fails or the constructor throws. The error is
        ' only traced.
        Dim lFeature As DeviceDocFeature = Nothing

        m_DeviceInfo.SpecificDeviceAssemblyList.Clear()

        ' The lookup uses DeviceInfos.ModelId, not the DeviceModelID that chose the class
        ' name.
        Dim lFeatureType As Type = LookUpFeatureType(DeviceInfos.ModelId, aFeatureClassName)
        If Not IsNothing(lFeatureType) Then
            ' The arguments are passed by position. The feature type needs a constructor
            ' taking title, device information, client, model references and command
            ' parameters, or CreateInstance throws.
            Try
                'Init fuse supervision feature based on the FeatureType which is fetched from above
                lFeature = TryCast(System.Activator.CreateInstance(lFeatureType,
                                                                   aFeatureTitle,
                                                                   WpfDeviceInformation,
                                                                   MAP110Client,
                                                                   GetModelReferences(CmdHeader.ModelMapping),
                                                                   GetCommandParameters()),
                                   DeviceDocFeature)
            Catch lex As Exception
                Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})", lFeatureType.ToString, DeviceInfos.ModelId))
                Trace.WriteLine("ExceptionInfo: " & lex.Message)
            End Try
        End If

        Return lFeature
    End Function

    ''' <summary>
    ''' FSCW-5700: Implementation of Fuse Supervision Command for Picasso
    ''' Based on the FeatureName get the associated SDC type to init the feature
    ''' </summary>
    Private Function GetFeatureType(aFeatureClassName As String) As Type
        m_DeviceInfo.SpecificDeviceAssemblyList.Clear()
        Dim lFeatureType As Type = LookUpFeatureType(DeviceInfos.ModelId, aFeatureClassName)
        Return lFeatureType
    End Function


    ''' <summary>
    ''' initializes dialog
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()
        ' The dialog fits its content and cannot be resized.
        m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
    End Sub

#End Region

End Class
