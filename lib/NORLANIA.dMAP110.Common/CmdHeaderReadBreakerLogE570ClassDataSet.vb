Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Command header of the breaker log read: a profile-buffer read (same steps, selector and
  ''' parameters) whose own type tells the business layer which buffer object to read.
  ''' </summary>
  <Serializable()>
  Public Class CmdHeaderReadBreakerLogE570ClassDataSet
    Inherits CmdHeaderReadProfileBufferDataSet

    Public Sub New()
      MyBase.New()
    End Sub

  End Class

End Namespace
