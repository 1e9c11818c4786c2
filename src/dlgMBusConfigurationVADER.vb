Imports NORLANIA.dMAP110.Common

''' <summary>
''' M-Bus configuration dialog of the E355 meters: the command adds the tab pages (page 0 the
''' sub-meter configuration, pages 1..4 the registers); OK is disabled while page 0 shows an
''' error.
''' </summary>
Public Class dlgMBusConfigurationVADER
    Inherits Form

    Friend WithEvents TabControl1 As New TabControl
    Friend WithEvents OK_Button As New Button
    Friend WithEvents Cancel_Button As New Button

    Public Sub New()
        Name = "dlgMBusConfigurationVADER"
        Text = My.Resources.IDS_MBUS_CONFIGURATION
        ' Image 0 marks a page with an error (MBusConfigurationControlVADER sets ImageIndex 0).
        Dim lImages As New ImageList
        lImages.Images.Add(SystemIcons.Error.ToBitmap())
        TabControl1.ImageList = lImages
        MBusDialogLayout.Build(Me, TabControl1, OK_Button, Cancel_Button)
    End Sub

    ''' <summary>Fills every page: the configuration, then register n from the keys ending in n.</summary>
    Public Sub SetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        For lIndex As Integer = 0 To TabControl1.TabPages.Count - 1
            For Each lControl As Control In TabControl1.TabPages(lIndex).Controls
                If TypeOf lControl Is MBusConfigurationControlVADER Then
                    CType(lControl, MBusConfigurationControlVADER).SetValues(aKeyValueDataSet)
                ElseIf TypeOf lControl Is MBusRegisterControlVADER Then
                    CType(lControl, MBusRegisterControlVADER).SetValues(aKeyValueDataSet, CStr(lIndex))
                End If
            Next
        Next
    End Sub

    Public Sub GetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        For lIndex As Integer = 0 To TabControl1.TabPages.Count - 1
            For Each lControl As Control In TabControl1.TabPages(lIndex).Controls
                If TypeOf lControl Is MBusConfigurationControlVADER Then
                    CType(lControl, MBusConfigurationControlVADER).GetValues(aKeyValueDataSet)
                ElseIf TypeOf lControl Is MBusRegisterControlVADER Then
                    CType(lControl, MBusRegisterControlVADER).GetValues(aKeyValueDataSet, CStr(lIndex))
                End If
            Next
        Next
    End Sub

End Class
