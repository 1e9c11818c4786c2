' Stand-in for the emergency readout feature of NORLANIA.dMAP110.WPF (WPF is not available under Mono; see README).
Namespace NORLANIA.dMAP110.WPF

  ''' <summary>
  ''' Emergency readout: the profiles to read (the command's EmergencyReadoutDataSet), the date
  ''' range and the folder the file goes to; the same choices as the meter data feature.
  ''' </summary>
  Public Class EmergencyReadoutFeature
    Inherits MeterDataFeature

    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aEmergencyReadoutData As DataSet, ByVal aWorkingFolder As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters, aEmergencyReadoutData, aWorkingFolder)
    End Sub

  End Class

End Namespace
