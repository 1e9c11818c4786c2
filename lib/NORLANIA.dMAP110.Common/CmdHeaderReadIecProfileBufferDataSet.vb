Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the IEC profile-buffer read: the range (DateFrom, DateTo as the program formats
  ''' profile dates; empty for the whole buffer), the block size and, in the answer, the profile as
  ''' the meter sends it (IecStreamResult, e.g. "P.01(...)(...)..."). All are Parameters rows.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderReadIecProfileBufferDataSet
    Inherits CmdDataSet

    Public Const PARAMETER_DATEFROM As String = "DateFrom"
    Public Const PARAMETER_DATETO As String = "DateTo"
    Public Const PARAMETER_HASBLOCKSIZE As String = "HasBlockSize"
    Public Const PARAMETER_BLOCKSIZE As String = "BlockSize"
    Public Const PARAMETER_IECSTREAMRESULT As String = "IecStreamResult"

    Public Sub New()
      MyBase.New()
    End Sub

    Public Property DateFrom() As String
      Get
        Return Me.GetParameterValue(PARAMETER_DATEFROM, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_DATEFROM, value)
      End Set
    End Property

    Public Property DateTo() As String
      Get
        Return Me.GetParameterValue(PARAMETER_DATETO, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_DATETO, value)
      End Set
    End Property

    Public Property HasBlockSize() As Boolean
      Get
        Return Me.GetBooleanParameter(PARAMETER_HASBLOCKSIZE, False)
      End Get
      Set(ByVal value As Boolean)
        Me.SetParameterValue(PARAMETER_HASBLOCKSIZE, value.ToString())
      End Set
    End Property

    Public Property BlockSize() As String
      Get
        Return Me.GetParameterValue(PARAMETER_BLOCKSIZE, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_BLOCKSIZE, value)
      End Set
    End Property

    Public Property IecStreamResult() As String
      Get
        Return Me.GetParameterValue(PARAMETER_IECSTREAMRESULT, String.Empty)
      End Get
      Set(ByVal value As String)
        Me.SetParameterValue(PARAMETER_IECSTREAMRESULT, value)
      End Set
    End Property

  End Class

End Namespace
