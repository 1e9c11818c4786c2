' Translates between a channel name plus a protocol and a pair of class id and logical name
' strings. The channel is fixed at construction. SetData maps a pair to a protocol and SetProtocol
' maps a protocol to a pair, each storing its result in fields that the getters read back. Channel
' names are matched after invariant upper-casing, so "optical" and "OPTICAL" behave the same,
' while the class ids and logical names must match exactly. Each pair produced by SetProtocol maps
' back to the same protocol in SetData for the same channel.
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.MAP.Common
Imports System.Globalization

Public Class clsProtocolConverter

	''' <summary>
	''' Upper-cased on every use. It must not be Nothing for SetData, SetProtocol or
	''' ChannelArrayIndex.
	''' </summary>
	Private m_Channel As String
	Private m_ClassId As String
	Private m_LogicalName As String
	Private m_Protocol As ProtocolEnum
	''' <summary>
	''' Consulted only for the second IEC pair on the OPTICAL channel.
	''' </summary>
	Private m_oDeviceInformation As IDeviceInformation = Nothing


	Sub New(ByVal vChannel As String, ByVal aDeviceInforamtion As IDeviceInformation)
		m_Channel = vChannel
		m_oDeviceInformation = aDeviceInforamtion
	End Sub

	''' <summary>
	''' Resets the protocol to None first, so a pair that matches nothing leaves None. For example,
	''' ("23", "0001160000FF") gives Dlms on ELECTRICAL but None on OPTICAL. It returns Nothing; the
	''' result is read through GetProtocol.
	''' </summary>
	Public Function SetData(ByVal vClass As String, ByVal vLogicalName As String) As String
		m_Protocol = ProtocolEnum.None
		m_ClassId = vClass
		m_LogicalName = vLogicalName

		' The autodetect pair is recognised on every channel, even an unknown one.
		If (vClass = "1" AndAlso vLogicalName = "0000F01301FF") Then
			m_Protocol = ProtocolEnum.Autodetect
		Else
			Select Case (m_Channel.ToUpper(CultureInfo.InvariantCulture))
				Case "OPTICAL":
					If (vClass = "23" AndAlso vLogicalName = "0000160000FF") Then
						m_Protocol = ProtocolEnum.Dlms

						'IDIS
					ElseIf (vClass = "19" AndAlso vLogicalName = "0000140000FF") Then
						m_Protocol = ProtocolEnum.Iec
					ElseIf (vClass = "19" AndAlso vLogicalName = "0000140001FF" AndAlso m_oDeviceInformation.checkModelId("B14")) Then
						m_Protocol = ProtocolEnum.Iec

					ElseIf (vClass = "10790" AndAlso vLogicalName = "0001F01BFFFF") Then
						m_Protocol = ProtocolEnum.Dlt645
					End If

				Case "ELECTRICAL":
					If (vClass = "23" AndAlso vLogicalName = "0001160000FF") Then
						m_Protocol = ProtocolEnum.Dlms

						'IDIS
					ElseIf (vClass = "19" AndAlso vLogicalName = "0000140001FF") Then
						m_Protocol = ProtocolEnum.Iec

					ElseIf (vClass = "10790" AndAlso vLogicalName = "0002F01BFFFF") Then
						m_Protocol = ProtocolEnum.Dlt645
					End If

				Case "ELECTRICAL2":
					If (vClass = "23" AndAlso vLogicalName = "0002160000FF") Then
						m_Protocol = ProtocolEnum.Dlms

						'IDIS
					ElseIf (vClass = "19" AndAlso vLogicalName = "0002140001FF") Then
						m_Protocol = ProtocolEnum.Iec
					End If

				Case "CHANNEL1":
					If (vClass = "23" AndAlso vLogicalName = "0001160000FF") Then
						m_Protocol = ProtocolEnum.Dlms

						'IDIS
					ElseIf (vClass = "19" AndAlso vLogicalName = "0001140001FF") Then
						m_Protocol = ProtocolEnum.Iec
					End If

				Case "CHANNEL2":
					If (vClass = "23" AndAlso vLogicalName = "0002160000FF") Then
						m_Protocol = ProtocolEnum.Dlms

						'IDIS
					ElseIf (vClass = "19" AndAlso vLogicalName = "0002140001FF") Then
						m_Protocol = ProtocolEnum.Iec
					End If
			End Select
		End If
		Return Nothing
	End Function

	''' <summary>
	''' CHANNEL1 and CHANNEL2 share indices 0 and 1 with OPTICAL and ELECTRICAL, and unknown
	''' channels also map to 0.
	''' </summary>
	Public Function ChannelArrayIndex() As Integer
		Select Case (m_Channel.ToUpper(CultureInfo.InvariantCulture))
			Case "OPTICAL" : Return 0
			Case "ELECTRICAL" : Return 1
			Case "ELECTRICAL2" : Return 2
			Case "CHANNEL1" : Return 0
			Case "CHANNEL2" : Return 1
		End Select
		Return 0
	End Function

	''' <summary>
	''' Leaves m_Protocol untouched, so GetProtocol still returns what SetData last stored. If no
	''' case matches, for example Dlt645 on CHANNEL1, the defaults "0" and "FFFFFFFFFFFF" remain.
	''' </summary>
	Public Sub SetProtocol(ByVal vProtocol As ProtocolEnum)
		m_ClassId = "0"
		m_LogicalName = "FFFFFFFFFFFF"

		If (vProtocol = ProtocolEnum.Autodetect) Then
			m_ClassId = "1"
			m_LogicalName = "0000F01301FF"
		Else
			Select Case (m_Channel.ToUpper(CultureInfo.InvariantCulture))
				Case "OPTICAL"
					Select Case vProtocol

						Case ProtocolEnum.Dlms
							m_ClassId = "23"
							m_LogicalName = "0000160000FF"

						Case ProtocolEnum.Iec
							m_ClassId = "19"
							m_LogicalName = "0000140000FF"

						Case ProtocolEnum.Dlt645
							m_ClassId = "10790"
							m_LogicalName = "0001F01BFFFF"


					End Select
				Case "ELECTRICAL"
					Select Case vProtocol

						Case ProtocolEnum.Dlms
							m_ClassId = "23"
							m_LogicalName = "0001160000FF"

						Case ProtocolEnum.Iec
							m_ClassId = "19"
							m_LogicalName = "0000140001FF"

						Case ProtocolEnum.Dlt645
							m_ClassId = "10790"
							m_LogicalName = "0002F01BFFFF"

						Case ProtocolEnum.Autodetect
							m_ClassId = "1"
							m_LogicalName = "0000F01301FF"

					End Select
				Case "ELECTRICAL2"
					Select Case vProtocol

						Case ProtocolEnum.Dlms
							m_ClassId = "23"
							m_LogicalName = "0002160000FF"

						Case ProtocolEnum.Iec
							m_ClassId = "19"
							m_LogicalName = "0002140001FF"

						Case ProtocolEnum.Autodetect
							m_ClassId = "1"
							m_LogicalName = "0000F01301FF"

					End Select
				Case "CHANNEL1"
					Select Case vProtocol

						Case ProtocolEnum.Dlms
							m_ClassId = "23"
							m_LogicalName = "0001160000FF"

						Case ProtocolEnum.Iec
							m_ClassId = "19"
							m_LogicalName = "0001140001FF"

						Case ProtocolEnum.Autodetect
							m_ClassId = "1"
							m_LogicalName = "0000F01301FF"

					End Select
				Case "CHANNEL2"
					Select Case vProtocol

						Case ProtocolEnum.Dlms
							m_ClassId = "23"
							m_LogicalName = "0002160000FF"

						Case ProtocolEnum.Iec
							m_ClassId = "19"
							m_LogicalName = "0002140001FF"

						Case ProtocolEnum.Autodetect
							m_ClassId = "1"
							m_LogicalName = "0000F01301FF"

					End Select
			End Select
		End If
	End Sub

	Public Function GetClass() As String
		Return m_ClassId
	End Function

	Public Function GetLogicalName() As String
		Return m_LogicalName
	End Function

	Public Function GetProtocol() As ProtocolEnum
		Return m_Protocol
	End Function

	''' <summary>
	''' Returns "1" only for class id "23", the class both directions use for Dlms. Before any
	''' SetData or SetProtocol call, m_ClassId is Nothing and the result is "0".
	''' </summary>
	Public Function GetDefaultMode() As String
		Dim Result As String = "0"
		If "23" = m_ClassId Then
			Result = "1"
		End If
		Return Result
	End Function

	''' <summary>
	''' None is last, so m_Protocol reads as Dlms (value 0) until SetData has been called.
	''' </summary>
	Public Enum ProtocolEnum
		Dlms
		Iec
		Autodetect
		Dlt645
		None
	End Enum
End Class
