Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the clock synchronisation command. The three settings travel as ModelMapping rows
  ''' (LogicalID SynchronisationLimit, SynchronisationWindow, SynchronisationLockout) whose Value
  ''' the business layer fills on a read and takes on a write: the limit in seconds (0..255), the
  ''' window in minutes (0..65535) and the lockout flag ("True"/"False").
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderClockSynchronisationDataSet
    Inherits CmdDataSet

    Public Const LOGICAL_ID_SYNCHRONISATION_LIMIT As String = "SynchronisationLimit"
    Public Const LOGICAL_ID_SYNCHRONISATION_WINDOW As String = "SynchronisationWindow"
    Public Const LOGICAL_ID_SYNCHRONISATION_LOCKOUT As String = "SynchronisationLockout"

    Public Sub New()
      MyBase.New()
    End Sub

    Public ReadOnly Property SynchronisationLimit() As ModelMappingRow
      Get
        Return Me.GetSetting(LOGICAL_ID_SYNCHRONISATION_LIMIT)
      End Get
    End Property

    Public ReadOnly Property SynchronisationWindow() As ModelMappingRow
      Get
        Return Me.GetSetting(LOGICAL_ID_SYNCHRONISATION_WINDOW)
      End Get
    End Property

    Public ReadOnly Property SynchronisationLockout() As ModelMappingRow
      Get
        Return Me.GetSetting(LOGICAL_ID_SYNCHRONISATION_LOCKOUT)
      End Get
    End Property

    ''' <summary>The ModelMapping row of a setting; added (without a value) when the header has none yet.</summary>
    Private Function GetSetting(ByVal aLogicalID As String) As ModelMappingRow
      Dim lRow As ModelMappingRow = Me.ModelMapping.FindByLogicalID(aLogicalID)
      If lRow Is Nothing Then
        lRow = Me.ModelMapping.AddModelMappingRow(aLogicalID, aLogicalID, "RW", Nothing)
      End If
      Return lRow
    End Function

  End Class

End Namespace
