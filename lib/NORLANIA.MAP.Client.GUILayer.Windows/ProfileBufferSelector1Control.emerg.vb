Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ' The range fields of the selection (added by helper emerg, see ProfileBufferSelector1Model.emerg.vb).
    Partial Public Class ProfileBufferSelector1Control

        Public ReadOnly Property FromDateTimeField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return m_Model.FromDateTimeField
            End Get
        End Property

        Public ReadOnly Property ToDateTimeField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return m_Model.ToDateTimeField
            End Get
        End Property

    End Class

End Namespace
