' Reads the meter's time and date and builds the translated output text. When the reply carries a
' hexadecimal clock status, it also appends the names of the set status bits. The constructor
' fills a bit-to-text map once, and ExecuteCommand decodes the status against that map after the
' threaded command part has returned its values.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common.StringNumberConversionUtility
Imports NORLANIA.MAP.Common
Imports System.Text

Public Class GuiCmdReadTimeDate
    Inherits GuiCmdBase

    Private m_ClockStatusList As New Generic.Dictionary(Of MAP.Common.DlmsTypes.ClockStatusBits, String)
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, _
        ByVal aCommandType As CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)
        InitClockStatusList()

    End Sub

    Private Sub InitClockStatusList()
        ' The map is cleared first because Dictionary.Add throws on a key that is already present.
        ' The three reserved bits share one text.
        m_ClockStatusList.Clear()
        m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.ClockInvalid, MessageCenter.GetMessage("IDS_INVALID_VALUE"))
        m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.ClockIsDoubtful, MessageCenter.GetMessage("IDS_DOUBTFUL_VALUE"))
        m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.DifferentClockBase, MessageCenter.GetMessage("IDS_DIFFERENT_CLOCK_BASE"))
        m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.InvalidClockStatus, MessageCenter.GetMessage("IDS_INVALID_CLOCK_STATUS"))
        m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.Reserved1, MessageCenter.GetMessage("IDS_RESERVED"))
        m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.Reserved2, MessageCenter.GetMessage("IDS_RESERVED"))
        m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.Reserved3, MessageCenter.GetMessage("IDS_RESERVED"))
        m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.DaylightSaving, MessageCenter.GetMessage("IDS_DAYLIGHT_SAVING_ACTIVE"))
    End Sub

    Protected Overrides Sub ExecuteCommand()
        'initialize command
        SetXmlCommand(CommandName, CBlCommandTypes(CommandType))

        'execute command
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)

        CommandMessage = TranslationManager.GetCommandText(CommandName, CommandType, "OutputText", Nothing, BlValues)

        'Analyzing Clock Status
        Try
            Dim params As Specialized.NameValueCollection = Util.CastCollection(BlValues)
            ' If the reply has no MyStatus entry, the collection returns Nothing, which VB
            ' compares as equal to String.Empty, so decoding is skipped.
            Dim paramvalue As String = params("MyStatus")
            If String.Empty <> paramvalue Then
                Dim strStatus As New StringBuilder
                Dim clockStatus As UInt32 = StringNumberConversionUtility.Hex2UInt(paramvalue)

                MAP110Client.objTranslation.GetKeyValuesCollection("ClockStatus")

                'Implementation As 4.1 doc page 18 : fix SID 156349
                For i As Integer = 0 To 7
                    ' 2 ^ i yields a Double, which CShort turns into the masks 1, 2, 4 up to 128
                    ' for bits 0 to 7. Status bits above these eight are ignored.
                    Dim clockStatusBits As MAP.Common.DlmsTypes.ClockStatusBits = CShort(2 ^ i) '1==2^0, 2==2^1, 4==2^2, 8==2^3, 16=2^4, 32=2^5, 64=2^6, 128=2^7

                    ' A non-zero And result counts as True. For status hex 81 (129), the masks 1
                    ' and 128 match, and their texts are joined as "first, second".
                    If (clockStatus And clockStatusBits) Then
                        If 0 < strStatus.Length Then
                            strStatus.Append(", ")
                        End If
                        strStatus.Append(m_ClockStatusList(clockStatusBits))
                    End If
                Next
                ' A status with none of the low eight bits set adds no line, so CommandMessage
                ' stays the translated output.
                If 0 < strStatus.Length Then
                    Dim s As New System.Text.StringBuilder
                    s.Append(CommandMessage)
                    s.Append(vbCrLf)
                    s.Append(MessageCenter.GetMessage("IDS_CLOCK_STATUS"))
                    s.Append(": ")
                    s.Append(strStatus.ToString)
                    CommandMessage = s.ToString
                End If
            End If
        Catch ex As Exception
            ' Any failure while parsing the hex or looking up a mask is only traced.
            ' CommandMessage then keeps the translated output set before the Try block.
            Tracer.Trace("Analyzing ClockStatus Failed! " + ex.Message)
        End Try

    End Sub

End Class
