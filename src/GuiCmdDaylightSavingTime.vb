Imports NORLANIA.General.Common
Imports System.Windows.Forms
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Common.AttributeValue
Imports NORLANIA.MAP.Common.CosemDateTimeConversionBase
Imports NORLANIA.dMAP110.Common

''' <summary>
''' Read/write command for daylight saving time. It covers begin and end (month-day, weekday and
''' time), the deviation and the enabled flag. Each value is held in the device description
''' attribute "DD." plus the ModelID mapped to a logical ID in the header.
''' </summary>
Public Class GuiCmdDaylightSavingTime
    Inherits GuiCmdBaseReadWriteClass

    'Data Objects for conversion to and from CosemDataSet
    Private m_CosemDateTimeConverterDSTStart As NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion = Nothing
    Private m_CosemDateTimeConverterDSTEnd As NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion = Nothing

    ''' <summary>
    ''' The current dialog. It is disposed and replaced each time CreateDlg runs, so only one
    ''' instance stays alive.
    ''' </summary>
    Private m_Dlg As dlgDaylightSavingTime = Nothing

    Public Sub New(ByRef aMainFrame As dMAP110, _
              ByVal aCommandName As String, _
              ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Name = Me.GetType.Name

    End Sub

    ''' <summary>
    ''' Prefix for attribute names. For example, ModelID "17" gives the lookup name "DD.17".
    ''' </summary>
    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property

    Private Property CosemDateTimeConverterDSTStart() As NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion
        Get
            Return m_CosemDateTimeConverterDSTStart
        End Get
        Set(ByVal value As NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion)
            m_CosemDateTimeConverterDSTStart = value
        End Set
    End Property

    Private Property CosemDateTimeConverterDSTEnd() As NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion
        Get
            Return m_CosemDateTimeConverterDSTEnd
        End Get
        Set(ByVal value As NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion)
            m_CosemDateTimeConverterDSTEnd = value
        End Set
    End Property

    Public Overrides ReadOnly Property DlgTitle() As String
        Get
            Return My.Resources.MAPMessages.IDS_DAYLIGHT_SAVING_TIME_SETTINGS
        End Get
    End Property

    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As Form

        ' ------------------
        ' Dlg created 
        If Not IsNothing(m_Dlg) Then
            m_Dlg.Dispose()
        End If

        m_Dlg = New dlgDaylightSavingTime(Me, Me.DlgTitle)

        Return m_Dlg

    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean
        Tracer.Trace("SetDlgData")

        ' The order matters. The converters must exist before InitData reads their subfields,
        ' and the members must be filled before the dialog takes them. Errors are traced,
        ' and the method then returns False, so the dialog does not open with partial data.
        ' Finally drops the converters on both paths.
        Try
            InitCosemDateTimeConverter()
            InitData()
            m_Dlg.SetDlgData()
        Catch ex As Exception
            Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString)
            Return False
        Finally
            DisposeCosemDateTimeConverter()
        End Try

        Return True

    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean


        Dim Result As Boolean = True
        Try
            ' The converters are rebuilt from the current CmdData so the writes below land in
            ' the attributes' first child fields.
            InitCosemDateTimeConverter()

            m_Dlg.GetDlgData()

            ' The converter writes take the DST members as they stand after the dialog's
            ' GetDlgData call.
            m_CosemDateTimeConverterDSTStart.SetDateSubfieldMonthDayValue(m_DateDSTStart, m_WeekdayDSTStart)
            m_CosemDateTimeConverterDSTStart.SetTimeSubfieldLongValue(m_TimeDSTStart, False)

            m_CosemDateTimeConverterDSTEnd.SetDateSubfieldMonthDayValue(m_DateDSTEnd, m_WeekdayDSTEnd)
            m_CosemDateTimeConverterDSTEnd.SetTimeSubfieldLongValue(m_TimeDSTEnd, False)

            Try  ' CosemDateTime

                Dim Index As Integer
                Dim aModelName As String
                Dim aLogicalName As String

                Dim lAttribute As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow

                ' Only the deviation and the enabled flag are written per attribute in this
                ' loop. Begin and end were already written through the converters.
                For Index = 0 To CmdHeader.ModelMapping.Count - 1
                    aLogicalName = CmdHeader.ModelMapping(Index).LogicalID
                    aModelName = DDName & "." & CmdHeader.ModelMapping(Index).ModelID

                    ' prepare the current attribute
                    lAttribute = CType(CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(aModelName)

                    ' StartsWith also matches any logical ID that only begins with this name.
                    If aLogicalName.StartsWith("DaylightSavingsDeviation") Then
                        lAttribute.ChildFields(0).FieldValue = m_DSTDeviation.ToString()
                    ElseIf aLogicalName.StartsWith("DaylightSavingsEnabled") Then
                        lAttribute.ChildFields(0).FieldValue = m_DSTEnabled.ToString()
                    End If
                Next

            Catch ex As Exception
                Throw
            End Try

        Catch ex As Exception
            ' Any failure, including one rethrown from the inner loop, is traced and reported
            ' as False. Attributes written before the failure keep their new values.
            Tracer.Trace("GetDlgData: " & ex.Message)
            Result = False
        Finally
            DisposeCosemDateTimeConverter()
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Precondition: InitCosemDateTimeConverter must have run first. Begin and end values come
    ''' from the converters, not from lAttribute. Deviation and enabled are read from the
    ''' attribute's first child field.
    ''' </summary>
    Private Sub InitData()

        Dim Index As Integer
        Dim aModelName As String
        Dim aLogicalName As String

        ' Read Data 
        Dim lAttribute As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow

        Dim NumProfiles As Integer = CmdHeader.ModelMapping.Count

        Try
            ' .ModelMapping contains a mapping Table between model ID and Logical ID
            For Index = 0 To NumProfiles - 1

                aLogicalName = CmdHeader.ModelMapping(Index).LogicalID
                aModelName = DDName & "." & CmdHeader.ModelMapping(Index).ModelID
                ' For reading everything from the meter
                ' it is sufficient to just read the DeviceDescription
                ' collection


                lAttribute = CType(CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(aModelName)
                If aLogicalName.StartsWith("DaylightSavingsBegin") Then
                    m_DateDSTStart = CosemDateTimeUtility.GetMonthDay(m_CosemDateTimeConverterDSTStart.DateSubfieldValue, DeviceInfos.Calendar)
                    m_TimeDSTStart = CosemDateTimeUtility.GetLongTime(m_CosemDateTimeConverterDSTStart.TimeSubfieldValue, DeviceInfos.Calendar, DateTimePicker.MinimumDateTime)
                    m_WeekdayDSTStart = m_CosemDateTimeConverterDSTStart.DayOfWeekSubfieldValue
                ElseIf aLogicalName.StartsWith("DaylightSavingsEnd") Then
                    m_DateDSTEnd = CosemDateTimeUtility.GetMonthDay(m_CosemDateTimeConverterDSTEnd.DateSubfieldValue, DeviceInfos.Calendar)
                    m_TimeDSTEnd = CosemDateTimeUtility.GetLongTime(m_CosemDateTimeConverterDSTEnd.TimeSubfieldValue, DeviceInfos.Calendar, DateTimePicker.MinimumDateTime)
                    m_WeekdayDSTEnd = m_CosemDateTimeConverterDSTEnd.DayOfWeekSubfieldValue
                ElseIf aLogicalName.StartsWith("DaylightSavingsDeviation") Then
                    ' SByte limits the deviation to -128..127. A field value such as "200"
                    ' throws OverflowException, and the remaining mappings are not read.
                    m_DSTDeviation = CType(lAttribute.ChildFields(0).FieldValue, SByte)
                ElseIf aLogicalName.StartsWith("DaylightSavingsEnabled") Then
                    ' String-to-Boolean conversion accepts "True"/"False" and numeric text.
                    ' For example, "0" gives False and "1" gives True.
                    m_DSTEnabled = CType(lAttribute.ChildFields(0).FieldValue, Boolean)
                End If
            Next
            '
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Drops any converters left from an earlier pass so old values are never reused, then
    ''' builds fresh ones from the device data.
    ''' </summary>
    Private Sub InitCosemDateTimeConverter()

        Try

            ' Make sure the CosemDateTimeConverters are not populated
            ' with current values before initializing them with device data
            DisposeCosemDateTimeConverter()

            ' CodeBlock performing Reading or Writing
            m_CosemDateTimeConverterDSTStart = Me.GetCosemDateTimeConverter("DaylightSavingsBegin")
            m_CosemDateTimeConverterDSTEnd = Me.GetCosemDateTimeConverter("DaylightSavingsEnd")

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing in two cases: no mapping row has this logical ID, or the first child
    ''' field is neither a DateTime variant nor TimeDate. Both DateTime variants use
    ''' CosemDateTimeConversion, and TimeDate uses the statusless one.
    ''' </summary>
    Private Function GetCosemDateTimeConverter(ByVal logicalID As String) As NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion

        ' Lookup variables
        Dim TheModelName As String

        Dim theAttribute As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow
        Dim theMappingRow As NORLANIA.dMAP110.Common.CmdDataSet.ModelMappingRow
        Dim Result As NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion = Nothing

        Try

            theMappingRow = CmdHeader.ModelMapping.FindByLogicalID(logicalID)
            If Not theMappingRow Is Nothing Then
                TheModelName = DDName & "." & theMappingRow.ModelID

                ' Check to see if you can find a value in device rundata

                ' prepare the current attribute
                theAttribute = CType(CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet).Attributes.FindByAttributeName(TheModelName)

                Select Case theAttribute.ChildFields(0).FieldTypeValue

                    Case NORLANIA.MAP.Common.CosemTypes.CosemDataTypes.DateTime, _
                      NORLANIA.MAP.Common.CosemTypes.CosemDataTypes.DateTime_YWd_MD_HM

                        Result = New NORLANIA.MAP.Common.CosemDateTimeConversion( _
                        theAttribute.ChildFields(0), Nothing, False, Nothing)

                    Case NORLANIA.MAP.Common.CosemTypes.CosemDataTypes.TimeDate

                        Result = New NORLANIA.MAP.Common.CosemStatuslessDateTimeConversion( _
                        theAttribute.ChildFields(0), Nothing, False, Nothing)

                    Case Else
                        ' Leave the CosemDatetimeConverters unpopulated


                End Select

            End If

        Catch ex As Exception
            Throw
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Can be called repeatedly. Each converter is disposed only when set and is then cleared
    ''' to Nothing.
    ''' </summary>
    Public Sub DisposeCosemDateTimeConverter()
        If Not IsNothing(m_CosemDateTimeConverterDSTStart) Then
            m_CosemDateTimeConverterDSTStart.Dispose()
            m_CosemDateTimeConverterDSTStart = Nothing
        End If

        If Not IsNothing(m_CosemDateTimeConverterDSTEnd) Then
            m_CosemDateTimeConverterDSTEnd.Dispose()
            m_CosemDateTimeConverterDSTEnd = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The date component of the Start of Daylight Saving Time member variable member/property.
    ''' </summary>
    Private m_DateDSTStart As DateTime = Nothing

    ''' <summary>
    ''' The Start of Daylight Saving Time member variable member/property.
    ''' </summary>
    Public Property TheDateDSTStart() As DateTime
        Get
            Return m_DateDSTStart
        End Get
        Set(ByVal value As DateTime)
            m_DateDSTStart = value
        End Set
    End Property

    ''' <summary>
    ''' The weekday component of the Start of Daylight Saving Time member variable member/property.
    ''' </summary>
    Private m_WeekdayDSTStart As String = Nothing

    ''' <summary>
    ''' The Weekday component of Start of Daylight Saving Time member variable member/property.
    ''' </summary>
    Public Property TheWeekdayDSTStart() As String
        Get
            Return m_WeekdayDSTStart
        End Get
        Set(ByVal Value As String)
            m_WeekdayDSTStart = Value
        End Set
    End Property

    ''' <summary>
    ''' The time component of the Start of Daylight Saving Time member variable member/property.
    ''' </summary>
    Private m_TimeDSTStart As DateTime = Nothing

    ''' <summary>
    ''' The Start of Daylight Saving Time member variable member/property.
    ''' </summary>
    Public Property TheTimeDSTStart() As DateTime
        Get
            Return m_TimeDSTStart
        End Get
        Set(ByVal value As DateTime)
            m_TimeDSTStart = value
        End Set
    End Property

    ''' <summary>
    ''' The date component of the End of Daylight Saving Time member variable member/property.
    ''' </summary>
    Private m_DateDSTEnd As DateTime = Nothing

    ''' <summary>
    ''' The End of Daylight Saving Time member variable member/property.
    ''' </summary>
    Public Property TheDateDSTEnd() As DateTime
        Get
            Return m_DateDSTEnd
        End Get
        Set(ByVal value As DateTime)
            m_DateDSTEnd = value
        End Set
    End Property

    ''' <summary>
    ''' The weekday component of the End of Daylight Saving Time member variable member/property.
    ''' </summary>
    Private m_WeekdayDSTEnd As String = Nothing

    ''' <summary>
    ''' The Weekday component of End of Daylight Saving Time member variable member/property.
    ''' </summary>
    Public Property TheWeekdayDSTEnd() As String
        Get
            Return m_WeekdayDSTEnd
        End Get
        Set(ByVal Value As String)
            m_WeekdayDSTEnd = Value
        End Set
    End Property

    ''' <summary>
    ''' The time component of the End of Daylight Saving Time member variable member/property.
    ''' </summary>
    Private m_TimeDSTEnd As DateTime = Nothing

    ''' <summary>
    ''' The End of Daylight Saving Time member variable member/property.
    ''' </summary>
    Public Property TheTimeDSTEnd() As DateTime
        Get
            Return m_TimeDSTEnd
        End Get
        Set(ByVal value As DateTime)
            m_TimeDSTEnd = value
        End Set
    End Property

    ''' <summary>
    ''' The maximum deviation from standard time of local time the setting.
    ''' </summary>
    Private m_DSTDeviation As SByte = Nothing

    ''' <summary>
    ''' Set/get the maximum deviation from standard time of local time the setting.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Property DSTDeviation() As SByte
        Get
            Return m_DSTDeviation
        End Get
        Set(ByVal value As SByte)
            m_DSTDeviation = value
        End Set
    End Property

    ''' <summary>
    ''' Set/get wether the enabled setting for local time.
    ''' </summary>
    Private m_DSTEnabled As Boolean = Nothing

    ''' <summary>
    ''' Set/get wether the enabled setting for local time.
    ''' </summary>
    Public Property DSTEnabled() As Boolean
        Get
            Return m_DSTEnabled
        End Get
        Set(ByVal value As Boolean)
            m_DSTEnabled = value
        End Set
    End Property

End Class
