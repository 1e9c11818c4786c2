' Builds the export-limiter dialog by creating its feature through reflection rather than the base
' helper. InitFeature first fixes the feature class name. InitExportLimiterPicasso then looks up
' that type for the device model and constructs it with the parameters from GetCommandParameters,
' which include the command type. The constructor turns scrolling off.
Option Strict On
Option Explicit On
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common
Imports System.Diagnostics
Imports NORLANIA.dMAP.Common

Public Class GuiCmdExportLimiter
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Private m_ExportLimiterFeatureName As String = String.Empty
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType

        UseScrollView = False
    End Sub
    Protected Overrides Function GetCommandParameters() As System.Collections.Generic.Dictionary(Of String, String)
        Dim ParameterDictionary As Generic.Dictionary(Of String, String) = MyBase.GetCommandParameters
        ' A "CommandType" value already present in the header parameters is kept. Only a missing
        ' one is filled from m_CommandType, so Add cannot hit a duplicate key.
        If Not ParameterDictionary.ContainsKey("CommandType") Then
            ParameterDictionary.Add("CommandType", m_CommandType.ToString)
        End If
        Return ParameterDictionary
    End Function

    Private Sub InitFeatureNames()
        Dim deviceModelIdPrefix As String = Me.DeviceModelID
        ' The name is the LoadManagementFeatureV3 type name for every device model; the model ID
        ' read above does not change it.
        m_ExportLimiterFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV3).Name
    End Sub

    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        InitFeatureNames()
        Feature = InitExportLimiterPicasso(AFeatureTitle, m_ExportLimiterFeatureName)
        Return True
    End Function
    Private Function InitExportLimiterPicasso(ByVal aFeatureTitle As String, ByVal aFeatureClassName As String) As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
        Dim LoadControlFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = Nothing

        ' The device's specific assembly list is emptied before LookUpFeatureType resolves the
        ' class for this model ID.
        Me.m_DeviceInfo.SpecificDeviceAssemblyList.Clear()

        Dim featureType As Type = Me.LookUpFeatureType(Me.DeviceInfos.ModelId, aFeatureClassName)
        If Not IsNothing(featureType) Then
            Try
                ' The constructor is matched by argument list. Any exception is traced with the
                ' type and model, and the method then returns Nothing. TryCast also gives Nothing
                ' if the created object is not a DeviceDocFeature. InitFeature returns True either
                ' way.
                LoadControlFeature = TryCast(Activator.CreateInstance(featureType, aFeatureTitle, WpfDeviceInformation, Me.MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters()), NORLANIA.dMAP.Client.WPF.DeviceDocFeature)
            Catch ex As Exception
                Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})",
                                  featureType.ToString, DeviceInfos.ModelId))
                Trace.WriteLine("ExceptionInfo: " & ex.Message)
            End Try
        End If

        Return LoadControlFeature
    End Function

End Class
