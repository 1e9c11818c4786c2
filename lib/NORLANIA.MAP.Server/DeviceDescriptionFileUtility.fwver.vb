Imports System.IO
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common

Namespace NORLANIA.MAP.Server

    Partial Public Class DeviceDescriptionFileUtility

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
