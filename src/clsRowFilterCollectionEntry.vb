''' <summary>
''' Pairs a control with a filter string, both held in public fields.
''' </summary>
Public Class clsRowFilterCollectionEntry
    Public m_Ctrl As Control
    Public m_Filter As String

    Public Sub New(ByRef aCtrl As Control, ByVal aFilter As String)
        m_Ctrl = aCtrl
        m_Filter = aFilter
    End Sub
End Class
