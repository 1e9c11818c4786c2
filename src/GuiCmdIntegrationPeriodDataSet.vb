Partial Public Class GuiCmdIntegrationPeriodDataSet

    ''' <summary>
    ''' Values of the column EOFPeriodTrigger: the load profile whose capture ends the
    ''' integration period (the device's "1"/"2" is 0/1 here).
    ''' </summary>
    Public Enum LoadProfiles
        LoadProfile_1stOrder = 0
        LoadProfile_2ndOrder = 1
    End Enum

End Class
