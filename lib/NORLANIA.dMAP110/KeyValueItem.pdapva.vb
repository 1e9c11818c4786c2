Namespace NORLANIA.dMAP110

  ' Members used by the register resolution controls of the primary values adaption.
  Partial Public Class KeyValueItem

    Private m_Specialized As String

    ''' <summary>An item that also carries a qualifier (e.g. the k/M scaler letter of a resolution).</summary>
    Public Sub New(ByVal aKey As String, ByVal aValue As String, ByVal aSpecialized As String)
      Me.New(aKey, aValue)
      m_Specialized = aSpecialized
    End Sub

    ''' <summary>The item's qualifier; Nothing when it was created without one.</summary>
    Public Property Specialized() As String
      Get
        Return m_Specialized
      End Get
      Set(ByVal value As String)
        m_Specialized = value
      End Set
    End Property

  End Class

End Namespace
