' Turns the key/value results of a device setup read into command log text, and shows no dialog.
' The base class fills the key/value data. SetDlgData then calls SetOutString, which picks a
' localized header for each known key, pads every header to the widest one present and appends one
' line for each key that has a value. Device type and wireless device type codes appear as the raw
' code in parentheses followed by a text. The manufacturer value is formatted by
' ManufactuerIDUtility.
Imports System.Text
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources

#Region "GuiCmdReadWirelessMBusSetup"
Public Class GuiCmdReadWirelessMBusSetup
  Inherits GuiCmdKeyValueReadWriteBase

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Tracer.Name = Me.GetType.Name
  End Sub

#End Region ' Constructor

#Region "Overrides GuiCmdKeyValueReadWriteBase"

  ''' <summary>
  ''' No form is created for this command, so there is no dialog for the user to fill in.
  ''' </summary>
  Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As Form
    Return Nothing
  End Function

  Protected Overrides Function SetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    ' The result is the base class's return value, and the log text is rebuilt afterwards whatever
    ' that result is.
    SetDlgData = MyBase.SetDlgData(aDlg, CmdDataSet)
    Me.SetOutString()
  End Function

  Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    ' Nothing is read back because no dialog exists, and returning True lets the command go on.
    Return True
  End Function

#End Region ' Overrides GuiCmdKeyValueReadWriteBase

#Region "Command Log Text"

  ''' <summary>
  ''' Sets CommandMessage to the previous message, a tab, then one header/value line for each key
  ''' found, so the first line shares a row with the message and later lines start at column zero.
  ''' </summary>
  Private Sub SetOutString()
    Dim Headers As New Dictionary(Of String, String)
    Headers.Add("Identification", My.Resources.IDS_IDENTIFICATION_NUMBER)
    Headers.Add("Manufacturer", My.Resources.IDS_MANUFACTURER_ID)
    Headers.Add("Version", My.Resources.IDS_VERSION)
    Headers.Add("DeviceType", My.Resources.IDS_DEVICE_TYPE)
    Headers.Add("WMBUS_DEVICE_TYPE", My.Resources.IDS_WMBUS_DEVICE_TYPE)
    Headers.Add("Status", My.Resources.IDS_STATUS)
    Headers.Add("WMBUS_METER_STATE", My.Resources.IDS_WMBUS_METER_STATE)

    ' Computed once so that every value column lines up; for example, with only Version and Status
    ' present, the width is the length of the longer of those two header texts.
    Dim HeaderWidth As Integer = GetHeaderWidth(Headers)

    Dim Result As New StringBuilder
    Result.Append(CommandMessage)
    Result.Append(Chr(9))
    If ContainsValue("Identification") Then Result.AppendLine(GetLine(Headers("Identification"), HeaderWidth, GetIdentificationNumber))
    If ContainsValue("Manufacturer") Then Result.AppendLine(GetLine(Headers("Manufacturer"), HeaderWidth, GetManufacturerID))
    If ContainsValue("Version") Then Result.AppendLine(GetLine(Headers("Version"), HeaderWidth, GetValue("Version")))
    If ContainsValue("DeviceType") Then Result.AppendLine(GetLine(Headers("DeviceType"), HeaderWidth, GetDeviceTypeValue))
    If ContainsValue("WMBUS_DEVICE_TYPE") Then Result.AppendLine(GetLine(Headers("WMBUS_DEVICE_TYPE"), HeaderWidth, GetWMBusDeviceTypeValue))
    If ContainsValue("Status") Then Result.AppendLine(GetLine(Headers("Status"), HeaderWidth, GetValue("Status")))
    If ContainsValue("WMBUS_METER_STATE") Then Result.AppendLine(GetLine(Headers("WMBUS_METER_STATE"), HeaderWidth, GetValue("WMBUS_METER_STATE")))
    CommandMessage = Result.ToString
  End Sub

  ''' <summary>
  ''' Returns the length of the longest header whose key is in KeyValueList, or -1 when none of the
  ''' keys is there.
  ''' </summary>
  Private Function GetHeaderWidth(aHeaders As Dictionary(Of String, String)) As Integer
    Dim Result As Integer = -1

    For Each Key In aHeaders.Keys
      If KeyValueList.Contains(Key) AndAlso aHeaders(Key).Length > Result Then
        Result = aHeaders(Key).Length
      End If
    Next

    Return Result
  End Function

  Private Function GetLine(aHeader As String, aHeaderWidth As Integer, aValue As String) As String
    ' Pads the header to aHeaderWidth and adds a space and a tab before the value; for example,
    ' header "Status" with width 7 gives "Status" plus one pad space, a space, a tab and the
    ' value.
    Return String.Format("{0} {1}{2}", aHeader.PadRight(aHeaderWidth), Chr(9), aValue)
  End Function

  Private Function GetManufacturerID() As String
    ' The raw manufacturer value is passed through ManufactuerIDUtility and is not shown as
    ' stored.
    Return ManufactuerIDUtility.GetManufacturerIDString(GetValue("Manufacturer"))
  End Function

  Private Function GetIdentificationNumber() As String
    Return GetValue("Identification")
  End Function

  ''' <summary>
  ''' Maps the code string to a localized text; for example, "7" gives "(7) " plus the IDS_IHU_WATER
  ''' text, and codes 16 to 20 and 26 to 31 give the reserved text.
  ''' </summary>
  Private Function GetDeviceTypeValue() As String
    Dim Result As String = "?"
    Dim WrappedResult As String = GetValue("DeviceType")

    Select Case WrappedResult
      Case "0" ' e.g. if it is not set, parameter has its default value.
        Result = MAPMessages.IDS_Other
      Case "1"
        Result = MAPMessages.IDS_Oil
      Case "2"
        Result = MAPMessages.IDS_Electricity
      Case "3"
        Result = MAPMessages.IDS_IHU_GAS
      Case "4"
        Result = MAPMessages.IDS_IHU_HEAT
      Case "5"
        Result = MAPMessages.IDS_Steam
      Case "6"
        Result = MAPMessages.IDS_Warm_water
      Case "7"
        Result = MAPMessages.IDS_IHU_WATER
      Case "8"
        Result = MAPMessages.IDS_Heat_cost_allocator
      Case "9"
        Result = MAPMessages.IDS_Compressed_air
      Case "10"
        Result = MAPMessages.IDS_Cooling_load_meter_outlet
      Case "11"
        Result = MAPMessages.IDS_Cooling_load_meter_inlet
      Case "12"
        Result = MAPMessages.IDS_Heat_inlet
      Case "13"
        Result = MAPMessages.IDS_Heat_Cooling_load_meter
      Case "14"
        Result = MAPMessages.IDS_Bus_System_component
      Case "15"
        Result = MAPMessages.IDS_Unknown_medium
      Case "16", "17", "18", "19", "20"
        Result = MAPMessages.IDS_RESERVED
      Case "21"
        Result = MAPMessages.IDS_Hot_water
      Case "22"
        Result = MAPMessages.IDS_Cold_water
      Case "23"
        Result = MAPMessages.IDS_Dual_register_Water_meter
      Case "24"
        Result = MAPMessages.IDS_Pressure
      Case "25"
        Result = MAPMessages.IDS_AD_Converter
      Case "26", "27", "28", "29", "30", "31"
        Result = MAPMessages.IDS_RESERVED
    End Select
    ' A code that is not listed, such as "32" or an empty value, keeps "?", so the line still
    ' shows the raw code, as in "(32) ?".
    Return String.Format("({0}) {1}", WrappedResult, Result)
  End Function

  ''' <summary>
  ''' Only "1" (collector) and "2" (meter) have texts, and any other value is shown as "(value) ?".
  ''' </summary>
  Private Function GetWMBusDeviceTypeValue() As String
    Dim Result As String = "?"
    Dim WrappedResult As String = GetValue("WMBUS_DEVICE_TYPE")

    Select Case WrappedResult
      Case "1"
        Result = My.Resources.WMBus_DeviceType_Collector
      Case "2"
        Result = My.Resources.WMBus_DeviceType_Meter
    End Select
    Return String.Format("({0}) {1}", WrappedResult, Result)
  End Function

#End Region ' Command Log Text

End Class
#End Region ' GuiCmdReadWirelessMBusSetup
