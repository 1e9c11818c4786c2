' Builds the daily snapshot profile dialog command and chooses how its feature is created from the
' device model ID. InitFeature sends qualifying model IDs to InitDailySnapshotProfilePicasso,
' which looks up the feature type for the model and creates it by reflection. All other IDs go to
' the shared InitFeatureBase, and read commands get the feature partially selected.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdDailySnapshotProfile
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructors"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        ThrowGUIException = False  'true for commands with description in languagefile
        Me.UseScrollView = False
    End Sub
#End Region

#Region "Methods"

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
        Dim paramList As Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)
        Dim modelID As String = DeviceModelID
        Dim aFeature As DeviceDocFeature

        ' Example: a seven-character ID starting "E36", such as "E36ABCD", takes the reflection
        ' path; "E36" alone is too short and an empty ID fails the first check, so both use
        ' InitFeatureBase.
        If Not String.IsNullOrEmpty(modelID) AndAlso modelID.Length >= 7 AndAlso modelID.StartsWith("E36") Then
            aFeature = InitDailySnapshotProfilePicasso(aFeatureTitle, "DailySnapshotFeature")
        Else
            aFeature = InitFeatureBase(aFeatureTitle, "DailySnapshotFeature")
        End If

        If Not IsNothing(aFeature) AndAlso (CommandTypes.ReadCmd = CommandType) Then
            aFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.PartiallySelected
        End If

        Me.Feature = aFeature

        Return True
    End Function

    Private Function InitDailySnapshotProfilePicasso(aFeatureTitle As String, aFeatureClassName As String) As DeviceDocFeature
        Dim aFeature As DeviceDocFeature = Nothing

        ' force clear of OBIS value conversion, for some feature defined in dMAP110.Common
        Me.m_DeviceInfo.SpecificDeviceAssemblyList.Clear()
        Dim FeatType As Type = Me.LookUpFeatureType(Me.DeviceInfos.ModelId, aFeatureClassName)
        ' Without a matching type, Nothing is returned and InitFeature stores it as the feature.
        If Not IsNothing(FeatType) Then
            Try
                ' The type needs a constructor taking title, WPF device information, client, model
                ' references and command parameters. A constructor that throws is traced and
                ' leaves Nothing, and TryCast turns a type that is not a DeviceDocFeature into
                ' Nothing.
                aFeature = TryCast(Activator.CreateInstance(FeatType, aFeatureTitle, Me.WpfDeviceInformation, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetCommandParameters()), DeviceDocFeature)
            Catch ex As Exception
                Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})", FeatType.ToString(), Me.DeviceInfos.ModelId))
                Trace.WriteLine("ExceptionInfo: " & ex.Message)
            End Try
        End If

        Return aFeature
    End Function

#End Region

#Region "Overrides"


#End Region


End Class
