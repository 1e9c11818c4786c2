' Stand-in for the WPF device info of NORLANIA.dMAP110.Common: the model variant checks that the access role command reads (WPF is not available under Mono; see README).
Namespace NORLANIA.dMAP110.Common

  Partial Public Class WpfDeviceInfo

    ''' <summary>
    ''' A Lanterel meter: the model IDs the main window counts as Lanterel (E360K01, E360L01,
    ''' E360K02, E360L02) or a model of the Lanterel variant prefix of DeviceInformation.
    ''' </summary>
    Public ReadOnly Property IsLanterel As Boolean
      Get
        If ModelId Is Nothing Then Return False
        For Each lModel As String In {"E360K01", "E360L01", "E360K02", "E360L02"}
          If ModelId.IndexOf(lModel, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
        Next
        Return HasVariantPrefix("Lanterel")
      End Get
    End Property

    ''' <summary>An OBTENEX meter: a model of the OBTENEX variant prefix of DeviceInformation.</summary>
    Public ReadOnly Property IsOBTENEX As Boolean
      Get
        Return HasVariantPrefix("OBTENEX")
      End Get
    End Property

    Private Function HasVariantPrefix(ByVal aVariant As String) As Boolean
      Dim lPrefix As String = Nothing
      Return ModelId IsNot Nothing AndAlso
             NORLANIA.MAP.Common.DeviceInformation.PicassoVariantPrefixes.TryGetValue(aVariant, lPrefix) AndAlso
             ModelId.StartsWith(lPrefix, StringComparison.OrdinalIgnoreCase)
    End Function

  End Class

End Namespace
