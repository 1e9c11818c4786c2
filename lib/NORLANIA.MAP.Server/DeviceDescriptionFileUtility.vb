Imports System.Globalization
Imports System.IO
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common

Namespace NORLANIA.MAP.Server

    ''' <summary>
    ''' Loads the model of a device (its device description template) from the model files.
    ''' A model file is a device description file named "&lt;model ID&gt;.xml" or
    ''' "&lt;model ID&gt;_&lt;firmware&gt;.xml" in the folder "DeviceModels" beside the program or in
    ''' the user's versioned application data folder.
    ''' </summary>
    Public NotInheritable Class DeviceDescriptionFileUtility

        Public Const MODEL_FOLDER As String = "DeviceModels"

        ''' <summary>How the model filter of a description file is resolved while it is opened.</summary>
        Public Enum ModelFilterResolutions
            None = 0
            keep
            ''' <summary>Objects are kept or dropped attribute by attribute (only the selected ones are written).</summary>
            Attribute
            ''' <summary>Like Attribute (only the selected attributes are written).</summary>
            Full = Attribute
        End Enum

        ''' <summary>Which model file is taken and how it is put into the target.</summary>
        Public Enum TemplatesReloadingModes
            ''' <summary>The file of the firmware; without it the model file without firmware.</summary>
            None = 0
            ''' <summary>The newest firmware version of the model, whatever firmware was given.</summary>
            LoadLastModelVersion
            ''' <summary>Like None, but values already in the target are kept.</summary>
            No_Register_Overwrite
            ''' <summary>The configuration comes from a file, the description from the meter: like None.</summary>
            MCONF_FROM_FILE_DESC_FROM_MUC
            ''' <summary>Like None; templates already loaded are not read again.</summary>
            DoNotReloadTemplates
        End Enum

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Loads the model aModelID (firmware aFirmware) into aTarget (created when Nothing). The
        ''' target's DD row carries the model ID, device ID, firmware and calendar given, also when no
        ''' model file exists; the result is False then, with a trace. aSourceDescription, when
        ''' given, is merged onto the loaded model (its values win over unchanged model values).
        ''' </summary>
        Public Shared Function LoadModel(ByVal aModelID As String, ByVal aDeviceID As String, ByVal aFirmware As String,
                                         ByVal aModelType As DeviceDescriptionDataSet.ModelTypes, ByVal aCalendar As Calendar,
                                         ByVal aModelVersion As Long, ByVal aReloadingMode As TemplatesReloadingModes,
                                         ByRef aTarget As DeviceDescriptionDataSet, ByVal aTracer As TracingClass,
                                         ByVal aSourceDescription As DeviceDescriptionDataSet, ByVal aProgress As Object, ByVal aOwner As Object,
                                         ByVal aAcceptChanges As Boolean,
                                         Optional ByVal aValidate As Boolean = False, Optional ByVal aKeepExisting As Boolean = False) As Boolean
            If aTarget Is Nothing Then aTarget = New DeviceDescriptionDataSet()
            Dim lKeep As Boolean = aKeepExisting OrElse aReloadingMode = TemplatesReloadingModes.No_Register_Overwrite
            Dim lFileName As String = FindModelFile(aModelID, aFirmware, aReloadingMode = TemplatesReloadingModes.LoadLastModelVersion)
            Dim lLoaded As Boolean = False

            If lFileName Is Nothing Then
                Trace(aTracer, String.Format(CultureInfo.InvariantCulture, "No model file for model '{0}', firmware '{1}' ({2}).", aModelID, aFirmware, aModelType))
                If Not lKeep Then aTarget.Clear()
                lLoaded = LoadClassTemplates(aModelType, aSourceDescription, aTarget)
            Else
                lLoaded = DeviceDescriptionDocument.Open(lFileName, aTarget, aTracer, 0, aProgress, ModelFilterResolutions.None, lKeep)
            End If

            ' The DD row names the model that was asked for.
            Dim lDD As DeviceDescriptionDataSet.DDsRow = aTarget.SingletonDD
            If lDD Is Nothing Then
                lDD = aTarget.DDs.AddDDsRow(aModelID, aModelID, aFirmware, aDeviceID, Nothing, aCalendar, Nothing)
            Else
                If aModelID IsNot Nothing Then lDD.DDModelID = aModelID
                If aDeviceID IsNot Nothing Then lDD.DDDeviceID = aDeviceID
                If aFirmware IsNot Nothing AndAlso aReloadingMode <> TemplatesReloadingModes.LoadLastModelVersion Then lDD.DDFirmware = aFirmware
                If aCalendar IsNot Nothing Then lDD.DDCalendarObject = aCalendar
            End If

            If aSourceDescription IsNot Nothing AndAlso aSourceDescription IsNot aTarget Then
                aTarget.MergeUnchangedDataSets(aSourceDescription, DeviceDescriptionDataSet.SourceDataSetTypes.Description, False)
            End If
            If aAcceptChanges Then aTarget.AcceptChanges()
            Return lLoaded
        End Function

        ''' <summary>
        ''' The model file of aModelID: with aLastVersion the one of the highest firmware, else the
        ''' one of aFirmware, else the one without firmware. Nothing when there is none.
        ''' </summary>
        Private Shared Function FindModelFile(ByVal aModelID As String, ByVal aFirmware As String, ByVal aLastVersion As Boolean) As String
            If String.IsNullOrEmpty(aModelID) OrElse aModelID.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return Nothing
            For Each lFolder As String In ModelFolders()
                If Not Directory.Exists(lFolder) Then Continue For
                If aLastVersion Then
                    Dim lFiles As String() = Directory.GetFiles(lFolder, aModelID & "_*.xml")
                    If lFiles.Length > 0 Then
                        Array.Sort(lFiles, StringComparer.OrdinalIgnoreCase)
                        Return lFiles(lFiles.Length - 1)
                    End If
                ElseIf Not String.IsNullOrEmpty(aFirmware) AndAlso aFirmware.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 Then
                    Dim lFile As String = Path.Combine(lFolder, aModelID & "_" & aFirmware & ".xml")
                    If File.Exists(lFile) Then Return lFile
                End If
                Dim lPlain As String = Path.Combine(lFolder, aModelID & ".xml")
                If File.Exists(lPlain) Then Return lPlain
            Next
            Return Nothing
        End Function

        Private Shared Iterator Function ModelFolders() As IEnumerable(Of String)
            Yield Path.Combine(NORLANIA.General.Common.AppDataPath.LocalToProgramFiles, MODEL_FOLDER)
            Dim lUserFolder As String = Nothing
            Try
                lUserFolder = AppDataPath.VersionedLocalUserApplicationData
            Catch ex As Exception
                lUserFolder = Nothing
            End Try
            If Not String.IsNullOrEmpty(lUserFolder) Then Yield Path.Combine(lUserFolder, MODEL_FOLDER)
        End Function

        Private Shared Sub Trace(ByVal aTracer As TracingClass, ByVal aMessage As String)
            If aTracer IsNot Nothing Then aTracer.Trace(aMessage, TracingDataSet.VerboseLevels.Warning)
        End Sub

        ' The class model of a description without model file (added by helper emerg for the
        ' emergency readout's range selector, which loads the client model of a profile object).

        ''' <summary>
        ''' For the client and standard models: the objects of aSource with the attributes of their
        ''' interface class. False when the model type has no class model or no object has one.
        ''' </summary>
        Private Shared Function LoadClassTemplates(ByVal aModelType As DeviceDescriptionDataSet.ModelTypes, ByVal aSource As DeviceDescriptionDataSet, ByVal aTarget As DeviceDescriptionDataSet) As Boolean
            If aSource Is Nothing OrElse aSource Is aTarget Then Return False
            If aModelType <> DeviceDescriptionDataSet.ModelTypes.ClientModel AndAlso aModelType <> DeviceDescriptionDataSet.ModelTypes.Standard Then Return False
            Dim lLoaded As Boolean = False
            For Each lSource As DeviceDescriptionDataSet.ObjectsRow In aSource.Objects
                If lSource.RowState = DataRowState.Deleted Then Continue For
                Dim lObject As DeviceDescriptionDataSet.ObjectsRow = aTarget.Objects.AddObjectsRow(lSource.ClassID, If(lSource.IsObjectLogicalNameNull(), Nothing, lSource.ObjectLogicalName), lSource.ObjectName)
                If lSource.IsObjectLogicalNameNull() Then lObject("ObjectLogicalName") = DBNull.Value
                If lObject.AddClassTemplateAttributes() Then
                    lLoaded = True
                Else
                    lObject.Delete()
                End If
            Next
            Return lLoaded
        End Function

        ''' <summary>How a description file is written.</summary>
        Public Enum WriteModes
            ''' <summary>The description as it is (with its schema, so that Open reads it back).</summary>
            Normal = 0
            ''' <summary>Like Normal (the schema is always written).</summary>
            WriteSchema = Normal
            ''' <summary>Like Normal (file names in the description stay relative).</summary>
            Relativ = Normal
        End Enum

        ''' <summary>
        ''' Writes aDescription to aFileName (folder created when missing). The DD row of the written
        ''' file carries aSubset; with ModelFilterResolutions.Attribute only the selected attributes
        ''' (with their objects and fields) are written. False, with a trace, when writing fails.
        ''' </summary>
        Public Shared Function WriteXmlFile(ByVal aFileName As String, ByVal aDescription As DeviceDescriptionDataSet, ByVal aWriteMode As WriteModes,
                                            ByVal aTracer As TracingClass, ByVal aCompress As Boolean, ByVal aProgress As Object,
                                            ByVal aVerboseLevel As Integer, ByVal aOwner As Object,
                                            ByVal aModelFilter As ModelFilterResolutions, ByVal aSubset As DeviceDescriptionDataSet.Subsets,
                                            ByVal aValidate As Boolean, ByVal aAcceptChanges As Boolean) As Boolean
            If aDescription Is Nothing Then Throw New ArgumentNullException("aDescription")
            Try
                Dim lFolder As String = Path.GetDirectoryName(Path.GetFullPath(aFileName))
                If Not Directory.Exists(lFolder) Then Directory.CreateDirectory(lFolder)

                Dim lCopy As DeviceDescriptionDataSet = CType(aDescription.Copy(), DeviceDescriptionDataSet)
                If aModelFilter = ModelFilterResolutions.Attribute Then
                    For Each lAttribute As DeviceDescriptionDataSet.AttributesRow In lCopy.Attributes.ToArray()
                        If lAttribute.RowState <> DataRowState.Deleted AndAlso Not lAttribute.Selected Then lAttribute.Delete()
                    Next
                    For Each lObject As DeviceDescriptionDataSet.ObjectsRow In lCopy.Objects.ToArray()
                        If lObject.RowState <> DataRowState.Deleted AndAlso lObject.GetChildRows("Objects_Attributes").Length = 0 Then lObject.Delete()
                    Next
                End If
                Dim lDD As DeviceDescriptionDataSet.DDsRow = lCopy.SingletonDD
                If lDD IsNot Nothing Then lDD.DDSubset = CLng(aSubset)
                lCopy.AcceptChanges()
                lCopy.WriteXml(aFileName, XmlWriteMode.WriteSchema)

                If aAcceptChanges Then aDescription.AcceptChanges()
                Return True
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
                Trace(aTracer, String.Format("Device description file '{0}' not written: {1}", aFileName, ex.Message))
                Return False
            End Try
        End Function

    End Class

End Namespace
