Option Strict On

Imports System.IO
Imports NORLANIA.General.Common

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' The interface versions of the devices met so far, cached in the user's application data
    ''' of this program version. The client deletes the cache at start so that it is built anew.
    ''' </summary>
    <System.ComponentModel.DesignerCategory("code")>
    Public Class DeviceInterfaceVersionsDataSet
        Inherits DataSet

        Public Const FILE_NAME As String = "DeviceInterfaceVersions.xml"

        Public Sub New()
            MyBase.New("DeviceInterfaceVersionsDataSet")
        End Sub

        ''' <summary>Full name of the cache file in the versioned local application data.</summary>
        Public Shared ReadOnly Property AppDataFileName As String
            Get
                Return Path.Combine(AppDataPath.VersionedLocalUserApplicationData, FILE_NAME)
            End Get
        End Property

        ''' <summary>Deletes the cache file; no file is no error.</summary>
        Public Shared Sub DeleteDeviceInterfaceVersionsFileFromAppData()
            Dim lFile As String = AppDataFileName
            If File.Exists(lFile) Then
                File.Delete(lFile)
            End If
        End Sub

    End Class

End Namespace
