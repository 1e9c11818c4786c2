' After the base rules run, the maximum IEC baud and the HDLC speed both take the IEC default baud
' value.
Imports NORLANIA.dMAP110.Common

Public Class ChannelModemEthernetBaseControl
	Inherits ChannelBaseControl

	Protected Overrides Sub UpdateModelRules(ByVal aValues As CmdKeyValueDataSet)
		MyBase.UpdateModelRules(aValues)

		' Each key is overwritten only if it is already present.
		If aValues.Contains("IEC_MaxBaud") Then aValues.SetValue("IEC_MaxBaud", aValues.GetValue("IEC_DefaultBaud"), False)
		If aValues.Contains("HDLC_CommSpeed") Then aValues.SetValue("HDLC_CommSpeed", aValues.GetValue("IEC_DefaultBaud"), False)
	End Sub
End Class
