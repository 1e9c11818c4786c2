Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Server

    ' The class model of a description without model file (added by helper emerg for the
    ' emergency readout's range selector, which loads the client model of a profile object).
    Partial Public Class DeviceDescriptionFileUtility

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

    End Class

End Namespace
