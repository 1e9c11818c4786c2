' Reads and writes a device clock through a WinForms time/date dialog. Each step walks
' CmdHeader.ModelMapping, resolves every entry to a DD.<ModelID> attribute and dispatches on the
' logical ID prefix TimeDate, Deviation or ClockStatus. SetDlgData builds a date-time converter
' from the TimeDate field, loads date, time, deviation and clock status into fields, and fills the
' dialog. GetDlgData reverses this by writing the dialog's values back through a fresh converter
' and into the Deviation field. The converter lives only between its init and dispose calls. The
' final command message combines the date, an optional deviation and the decoded clock status
' bits.
Imports NORLANIA.MAP.Common

Public Class GuiCmdTimeDate
    Inherits GuiCmdBaseReadWriteClass

#Region "Member variables"
    ''' <summary>
    ''' Holds the converter over the TimeDate field. It is set only between
    ''' InitCosemDateTimeConverter and the Finally block of SetDlgData or GetDlgData. It is typed as
    ''' the statusless base so either converter variant fits.
    ''' </summary>
    Private m_CosemDateTimeConverter As CosemStatuslessDateTimeConversion = Nothing
    ''' <summary>
    ''' Created by CreateDlg. ExecuteCommand reads its DialogResult, so it must exist by then.
    ''' </summary>
    Private m_Dlg As dlgTimeDate = Nothing
    ''' <summary>
    ''' Date and time are kept apart. GetOutputString combines only the date part of m_Date with the
    ''' time part of m_Time.
    ''' </summary>
    Private m_Time As Date = Date.MinValue
    Private m_Date As Date = Date.MinValue
    ''' <summary>
    ''' Holds the text of the Deviation attribute's first child field. Empty means no deviation was
    ''' read, which is what HasDeviation tests.
    ''' </summary>
    Private m_Deviation As String = String.Empty
    Private m_DoWriteDeviation As Boolean = False
    ''' <summary>
    ''' Holds two-digit upper-case hex text as produced by GetClockStatus. Its setter also rebuilds
    ''' m_ClockStatusInfo.
    ''' </summary>
    Private m_ClockStatus As String = String.Empty
    Private m_ClockStatusInfo As String = String.Empty
    ''' <summary>
    ''' Maps each clock status bit to its display text. It is filled in the constructor and used by
    ''' the ClockStatus setter to name each set bit.
    ''' </summary>
    Private m_ClockStatusList As Dictionary(Of DlmsTypes.ClockStatusBits, String) = New Dictionary(Of DlmsTypes.ClockStatusBits, String)
#End Region

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Name = Me.GetType().Name
        Me.InitClockStatusList()
    End Sub

    ''' <summary>
    ''' Clears first, so a repeated call does not hit Dictionary.Add's duplicate-key exception. The
    ''' three reserved bits share one message.
    ''' </summary>
    Private Sub InitClockStatusList()
        Me.m_ClockStatusList.Clear()
        Me.m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.INVALID_VALUE, Common.MessageCenter.GetMessage("IDS_INVALID_VALUE"))
        Me.m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.DOUBTFUL_VALUE, Common.MessageCenter.GetMessage("IDS_DOUBTFUL_VALUE"))
        Me.m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.DIFFERENT_CLOCK_BASE, Common.MessageCenter.GetMessage("IDS_DIFFERENT_CLOCK_BASE"))
        Me.m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.INVALID_CLOCK_STATUS, Common.MessageCenter.GetMessage("IDS_INVALID_CLOCK_STATUS"))
        Me.m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.RESERVED4, Common.MessageCenter.GetMessage("IDS_RESERVED"))
        Me.m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.RESERVED5, Common.MessageCenter.GetMessage("IDS_RESERVED"))
        Me.m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.RESERVED6, Common.MessageCenter.GetMessage("IDS_RESERVED"))
        Me.m_ClockStatusList.Add(DlmsTypes.ClockStatusBits.DAYLIGHT_SAVING_ACTIVE, Common.MessageCenter.GetMessage("IDS_DAYLIGHT_SAVING_ACTIVE"))
    End Sub


    Private Property CosemDateTimeConverter() As CosemStatuslessDateTimeConversion
        Get
            Return Me.m_CosemDateTimeConverter
        End Get
        Set(ByVal Value As CosemStatuslessDateTimeConversion)
            Me.m_CosemDateTimeConverter = Value
        End Set
    End Property

    ''' <summary>
    ''' If the dialog closes with anything but Cancel, the command message is replaced by the
    ''' date/time summary. That summary itself starts with the previous CommandMessage.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        MyBase.ExecuteCommand()
        If (DialogResult.Cancel <> Me.m_Dlg.DialogResult) Then
            Me.CommandMessage = Me.GetOutputString()
        End If
    End Sub

    ''' <summary>
    ''' Builds the current message, a tab and the short date-time in the device calendar with
    ''' milliseconds forced to 0. It may add a new line with the UTC deviation and the clock status
    ''' block. Deviation shows on every read but on a write only when DoWriteDeviation is set. Clock
    ''' status shows only on reads.
    ''' </summary>
    Private Function GetOutputString() As String
        Dim aTimeRegDate As New Date(Me.m_Date.Year, Me.m_Date.Month, Me.m_Date.Day, Me.m_Time.Hour, Me.m_Time.Minute, Me.m_Time.Second, 0)
        Dim aOutputString As New System.Text.StringBuilder
        aOutputString.Append(Me.CommandMessage)
        aOutputString.Append(ControlChars.Tab)
        aOutputString.Append(CosemDateTimeUtility.GetShortDateTimeString(aTimeRegDate, DeviceInfos.Calendar))
        If Me.AppendDeviationInfo Then
            aOutputString.Append(ControlChars.NewLine)
            aOutputString.AppendFormat(Common.MessageCenter.GetMessage("IDS_DEVIATION_TO_UTC"), Me.m_Deviation)
        End If
        If Me.AppendClockStatusValue Then
            aOutputString.Append(Me.ClockStatusInfo)
        End If
        Return aOutputString.ToString
    End Function

    ''' <summary>
    ''' Disposes any dialog left from an earlier execution, so each run works on a fresh
    ''' dlgTimeDate.
    ''' </summary>
    Protected Overrides Function CreateDlg(ByRef CmdDataSet As System.Data.DataSet) As Form
        If Not IsNothing(Me.m_Dlg) Then
            Me.m_Dlg.Dispose()
        End If
        Me.m_Dlg = New dlgTimeDate(CType(Me, GuiCmdBase), Me.DlgTitle)
        Return Me.m_Dlg
    End Function

    ''' <summary>
    ''' Order matters: InitData reads date and time through the converter, so the converter is built
    ''' first, and the dialog is filled only after the fields are loaded. Any exception is traced
    ''' and swallowed, and True is still returned. The converter is disposed in every case.
    ''' </summary>
    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Tracer.Trace("SetDlgData")
        Try
            Me.InitCosemDateTimeConverter()
            Me.InitData()
            Me.m_Dlg.SetDlgData()
        Catch ex As Exception
            Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString())
        Finally
            Me.DisposeCosemDateTimeConverter()
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Returns True only when aIndex lies within ModelMapping, the entry's logical ID is non-empty
    ''' and CmdData holds an attribute named DD.&lt;ModelID&gt;; ModelID Clock, for example, looks
    ''' up DD.Clock. For an out-of-range index both ByRef outputs stay untouched. Otherwise they are
    ''' set even when the result is False, so callers check the return value first.
    ''' </summary>
    Private Function GetModelMappingData(ByVal aIndex As Integer, ByRef aAttributeRow As DeviceDescriptionDataSet.AttributesRow, _
                                         ByRef aLogicID As String) As Boolean
        Dim aRet As Boolean = False

        If (aIndex >= 0 AndAlso aIndex < CmdHeader.ModelMapping.Count) Then
            aLogicID = CmdHeader.ModelMapping(aIndex).LogicalID
            Dim aAttributeName As String = String.Format("{0}.{1}", "DD", CmdHeader.ModelMapping(aIndex).ModelID)
            aAttributeRow = CType(CmdData, DeviceDescriptionDataSet).Attributes.FindByAttributeName(aAttributeName)
            aRet = (Not String.IsNullOrEmpty(aLogicID) AndAlso (Not aAttributeRow Is Nothing))
        End If
        Return aRet
    End Function

    ''' <summary>
    ''' Reverse of SetDlgData. The header's WriteDeviation carries the user's choice into the write.
    ''' The Deviation field is overwritten only when the deviation text is non-empty. Any exception
    ''' is traced and turns the result into False, and the converter is disposed in every case.
    ''' </summary>
    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim aRet As Boolean = True
        Try
            Me.InitCosemDateTimeConverter()
            Me.m_Dlg.GetDlgData()
            Dim aHeader As Common.CmdHeaderTimeDateDataSet = CType(Me.CmdHeader, Common.CmdHeaderTimeDateDataSet)
            If Not IsNothing(aHeader) Then
                aHeader.WriteDeviation = Me.m_DoWriteDeviation
            End If
            ' If no TimeDate mapping produced a converter, m_CosemDateTimeConverter is Nothing
            ' here and the exception ends in the outer Catch with a False result.
            Me.m_CosemDateTimeConverter.SetDateSubfieldShortValue(Me.m_Date, True)
            Me.m_CosemDateTimeConverter.SetTimeSubfieldLongValue(Me.m_Time, True)
            If Me.HasDeviation Then
                Try
                    For i As Integer = 0 To CmdHeader.ModelMapping.Count - 1
                        Dim aLogicId As String = String.Empty
                        Dim aAttributeRow As DeviceDescriptionDataSet.AttributesRow = Nothing
                        If (GetModelMappingData(i, aAttributeRow, aLogicId)) Then
                            ' Every mapping whose logical ID starts with Deviation receives the
                            ' same value in its first child field.
                            If (aLogicId.StartsWith("Deviation")) Then
                                aAttributeRow.ChildFields(0).FieldValue = Me.m_Deviation
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Throw
                End Try

            End If

            ' Only the status-carrying converter exposes a clock status subfield. It is set to 255
            ' formatted as X2, which is "FF".
            If (TypeOf Me.CosemDateTimeConverter Is CosemDateTimeConversion) Then
                CType(Me.CosemDateTimeConverter, CosemDateTimeConversion).ClockStatusSubfieldValue = CInt(255).ToString("X2")
            End If
        Catch ex As Exception
            Tracer.Trace("GetDlgData: " & ex.Message)
            aRet = False
        Finally
            Me.DisposeCosemDateTimeConverter()
        End Try
        Return aRet
    End Function

    ''' <summary>
    ''' Must run after InitCosemDateTimeConverter, because the TimeDate branch reads through
    ''' m_CosemDateTimeConverter. m_Deviation is reset first, so a device without a Deviation
    ''' mapping leaves HasDeviation False. Clock status is not reset here and keeps an earlier value
    ''' when no ClockStatus mapping exists.
    ''' </summary>
    Private Sub InitData()
        Me.m_Deviation = String.Empty
        Try
            For i As Integer = 0 To CmdHeader.ModelMapping.Count - 1
                Dim aLogicId As String = String.Empty
                Dim aAttributeRow As DeviceDescriptionDataSet.AttributesRow = Nothing
                If (GetModelMappingData(i, aAttributeRow, aLogicId)) Then
                    If (aLogicId.StartsWith("TimeDate")) Then
                        Me.m_Date = CosemDateTimeUtility.GetShortDate(Me.m_CosemDateTimeConverter.DateSubfieldValue, DeviceInfos.Calendar)
                        Me.m_Time = CosemDateTimeUtility.GetLongTime(Me.m_CosemDateTimeConverter.TimeSubfieldValue, DeviceInfos.Calendar, System.Windows.Forms.DateTimePicker.MinimumDateTime)
                    ElseIf (aLogicId.StartsWith("Deviation")) Then
                        Me.m_Deviation = aAttributeRow.ChildFields(0).FieldValue
                    ElseIf (aLogicId.StartsWith("ClockStatus")) Then
                        ' The ClockStatus setter also derives ClockStatusInfo from this value.
                        Me.ClockStatus = GetClockStatus(aAttributeRow.ChildFields(0).FieldValue)
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Converts decimal text to two-digit upper-case hex: "8" becomes "08" and "255" becomes "FF".
    ''' Null or non-numeric text yields Nothing. So does numeric text that UInt32.Parse rejects,
    ''' such as "-1" or "2.5", because the exception is swallowed.
    ''' </summary>
    Private Function GetClockStatus(ByVal aStatus As String) As String
        Dim aRetValue As String = Nothing
        If (Not IsNothing(aStatus)) AndAlso IsNumeric(aStatus) Then
            Try
                aRetValue = Convert.ToString(CLng(UInt32.Parse(aStatus)), 16)
                aRetValue = aRetValue.PadLeft(2, "0"c)
                aRetValue = aRetValue.ToUpper(System.Globalization.CultureInfo.InvariantCulture)
            Catch ex As Exception
            End Try
        End If
        Return aRetValue
    End Function

    ''' <summary>
    ''' Builds the converter from the TimeDate attribute's first child field and disposes any
    ''' previous one first. Field type DATETIME or 213 gets the status-carrying
    ''' CosemDateTimeConversion, and 212 gets the statusless one. Any other type leaves the
    ''' converter Nothing.
    ''' </summary>
    Private Sub InitCosemDateTimeConverter()
        Try
            For i As Integer = 0 To CmdHeader.ModelMapping.Count - 1
                Dim aLogicId As String = String.Empty
                Dim aAttributeRow As DeviceDescriptionDataSet.AttributesRow = Nothing
                If (GetModelMappingData(i, aAttributeRow, aLogicId)) Then
                    If (aLogicId.StartsWith("TimeDate")) Then
                        Me.DisposeCosemDateTimeConverter()
                        Dim aFieldRow As DeviceDescriptionDataSet.FieldsRow = aAttributeRow.ChildFields(0)
                        Select Case aFieldRow.FieldTypeValue
                            Case CosemTypes.CosemDataTypes.DATETIME, CType(213, CosemTypes.CosemDataTypes)
                                Me.m_CosemDateTimeConverter = New CosemDateTimeConversion(aFieldRow, Nothing, True, Nothing)
                            Case CType(212, CosemTypes.CosemDataTypes)
                                Me.m_CosemDateTimeConverter = New CosemStatuslessDateTimeConversion(aFieldRow, Nothing, True, Nothing)
                        End Select
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Can be called repeatedly: the field is set to Nothing after disposal, so a second call does
    ''' nothing.
    ''' </summary>
    Public Sub DisposeCosemDateTimeConverter()
        If Not IsNothing(Me.m_CosemDateTimeConverter) Then
            Me.m_CosemDateTimeConverter.Dispose()
            Me.m_CosemDateTimeConverter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The setter parses the hex text and lists every set bit among the low eight. "88" (136), for
    ''' example, gives bits 3 and 7, each on its own tab-indented line with its message and [index].
    ''' Bits with no entry print "?". Null or empty text leaves ClockStatusInfo unchanged.
    ''' </summary>
    Public Property ClockStatus() As String
        Get
            Return Me.m_ClockStatus
        End Get
        Set(ByVal value As String)
            Me.m_ClockStatus = value
            Dim aStrBuilder As System.Text.StringBuilder = New System.Text.StringBuilder

            If (Not String.IsNullOrEmpty(Me.m_ClockStatus)) Then
                ' Text that is not valid hex makes CInt throw here.
                Dim aClockStatusValue As Integer = CInt("&H" & Me.m_ClockStatus)
                aStrBuilder.Append(ControlChars.NewLine)
                aStrBuilder.AppendFormat("{0} = 0x{1}", Common.MessageCenter.GetMessage("IDS_CLOCK_STATUS"), Me.m_ClockStatus)
                Dim aBits As DlmsTypes.ClockStatusBits
                For i As Integer = 0 To 7
                    aBits = CType(Math.Pow(2, i), DlmsTypes.ClockStatusBits)
                    ' And of the Integer and the enum is non-zero for a set bit, and VB converts
                    ' that to True.
                    If (aClockStatusValue And aBits) Then
                        If (i = 0) Then
                            aStrBuilder.Append(":")
                        End If
                        aStrBuilder.Append(ControlChars.NewLine)
                        aStrBuilder.Append(ControlChars.Tab)
                        If (Me.m_ClockStatusList.ContainsKey(aBits)) Then
                            aStrBuilder.Append(Me.m_ClockStatusList(aBits))
                        Else
                            aStrBuilder.Append("?")
                        End If
                        aStrBuilder.AppendFormat("[{0}]", i)
                    End If
                Next
                Me.m_ClockStatusInfo = aStrBuilder.ToString
            End If
        End Set
    End Property

    Public Property Deviation() As String
        Get
            Return Me.m_Deviation
        End Get
        Set(ByVal Value As String)
            Me.m_Deviation = Value
        End Set
    End Property

    Public Property DoWriteDeviation() As Boolean
        Get
            Return Me.m_DoWriteDeviation
        End Get
        Set(ByVal Value As Boolean)
            Me.m_DoWriteDeviation = Value
        End Set
    End Property

    Public ReadOnly Property ClockStatusInfo() As String
        Get
            Return Me.m_ClockStatusInfo
        End Get
    End Property

    Public Property TheDate() As Date
        Get
            Return Me.m_Date
        End Get
        Set(ByVal Value As Date)
            Me.m_Date = Value
        End Set
    End Property

    Public Property TheTime() As Date
        Get
            Return Me.m_Time
        End Get
        Set(ByVal Value As Date)
            Me.m_Time = Value
        End Set
    End Property

    ''' <summary>
    ''' In VB, String.Empty &lt;&gt; Nothing is False, so a null deviation also counts as none.
    ''' </summary>
    Public ReadOnly Property HasDeviation() As Boolean
        Get
            Return String.Empty <> Me.m_Deviation
        End Get
    End Property

    ''' <summary>
    ''' By the same VB rule, Nothing or empty counts as no clock status. A Nothing from
    ''' GetClockStatus therefore hides the status block.
    ''' </summary>
    Public ReadOnly Property HasClockStatus() As Boolean
        Get
            Return String.Empty <> Me.m_ClockStatus
        End Get
    End Property

    Public ReadOnly Property AppendClockStatusValue() As Boolean
        Get
            Dim aRet As Boolean
            If (Me.HasClockStatus()) AndAlso (GuiCmdBase.CommandTypes.ReadCmd = Me.CommandType) Then
                aRet = True
            Else
                aRet = False
            End If
            Return aRet
        End Get
    End Property

    ''' <summary>
    ''' On reads any non-empty deviation is shown. On writes it is shown only if the user chose to
    ''' write it.
    ''' </summary>
    Public ReadOnly Property AppendDeviationInfo() As Boolean
        Get
            Dim aRet As Boolean
            If Me.HasDeviation Then
                If (GuiCmdBase.CommandTypes.ReadCmd = Me.CommandType) Then
                    aRet = True
                Else
                    aRet = Me.m_DoWriteDeviation
                End If
            Else
                aRet = False
            End If
            Return aRet
        End Get
    End Property

    ''' <summary>
    ''' create the header for this GuiCommand
    ''' </summary>
    ''' <returns>the header</returns>
    Protected Overrides Function CreateCmdHeader() As Common.CmdDataSet
        ' GetDlgData casts CmdHeader to CmdHeaderTimeDateDataSet to set WriteDeviation, so the
        ' header must be of this type.
        Return New Common.CmdHeaderTimeDateDataSet
    End Function
End Class
