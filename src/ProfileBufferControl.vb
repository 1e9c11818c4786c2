' A model and a view work together to show special event buffer profile rows in a grid. The model
' adds three string attributes per column (color, special format, show unit) and fills them for
' each data column from the header dataset, using a key built from the column's logical name and
' how often that name has occurred. It also replaces captions, appends units, and produces
' duration text or cleaned timestamps as cell values. The view creates that model, paints each
' grid column from the stored color name, and during cell formatting turns numbers into culture
' text or first/last labels. The model's Init must run before CreateDataColumnAt, which reads the
' header.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Model class for business logic of SpecialEventBuffer array field.
''' </summary>
Public Class dMAP110SpecialEventBufferModel
    Inherits dMAP110ProfileBufferModel

    ''' <summary>
    ''' Key into the header configuration: logical name plus occurrence number, so the second column
    ''' with logical name "A" is looked up as "LNA_2".
    ''' </summary>
    Private Const LOGICAL_NAME_FORMAT = "LN{0}_{1}"
    ''' <summary>
    ''' Suffix added to a caption when the unit is shown, e.g. unit "V" gives " [V]".
    ''' </summary>
    Private Const APPEND_UNIT_FORMAT = " [{0}]"
    ''' <summary>
    ''' Prefixed to the substitution id from the header before the MessageCenter lookup.
    ''' </summary>
    Private Const STRING_ID_PREFIX = "IDS_"

    ''' <summary>
    ''' Stays Nothing until Init runs, so every lookup through GuiCmdHeader depends on Init having
    ''' been called.
    ''' </summary>
    Private m_GuiCmdHeader As CmdHeaderReadSpecialEventHeaderDataSet = Nothing

    ''' <summary>
    ''' Parsed by name (or numeric text) from the special format string; Number = 1, NumberAllPhases
    ''' = 2, Duration = 3.
    ''' </summary>
    Friend Enum BufferFormats
        Undefined = 0
        Number = 1
        NumberAllPhases
        Duration
    End Enum

    Protected ReadOnly Property GuiCmdHeader As CmdHeaderReadSpecialEventHeaderDataSet
        Get
            Return Me.m_GuiCmdHeader
        End Get
    End Property


    ''' <summary>
    ''' Member names become DataColumn names in ColumnInfos, and the accessors below index by
    ''' ToString, so renaming a member renames the stored column.
    ''' </summary>
    Private Enum GridColumnInfoNames
        SpecialColor
        SpecialFormat
        SpecialShowUnit
    End Enum

    Public Overrides Property ArrayFieldDataSetName As String
    ''' <summary>
    ''' Default indexer on the model: returns the color name stored for the given column; the
    ''' attribute column exists only after InitArrayColumnInfoTable has run.
    ''' </summary>
    Default Public Property GridColumnSpecialColor(ByVal aColumnIndex As Integer) As String
        Get
            Return Me.GridData.ColumnInfos(aColumnIndex)(GridColumnInfoNames.SpecialColor.ToString).ToString
        End Get
        Protected Set(ByVal value As String)
            Me.GridData.ColumnInfos(aColumnIndex)(GridColumnInfoNames.SpecialColor.ToString) = value
        End Set
    End Property

    Public Property GridColumnSpecialShowUnit(ByVal aColumnIndex As Integer) As String
        Get
            Return Me.GridData.ColumnInfos(aColumnIndex)(GridColumnInfoNames.SpecialShowUnit.ToString).ToString
        End Get
        Protected Set(ByVal value As String)
            Me.GridData.ColumnInfos(aColumnIndex)(GridColumnInfoNames.SpecialShowUnit.ToString) = value
        End Set
    End Property

    Public Property GridColumnSpecialFormat(ByVal aColumnIndex As Integer) As String
        Get
            Return Me.GridData.ColumnInfos(aColumnIndex)(GridColumnInfoNames.SpecialFormat.ToString).ToString
        End Get
        Protected Set(ByVal value As String)
            Me.GridData.ColumnInfos(aColumnIndex)(GridColumnInfoNames.SpecialFormat.ToString) = value
        End Set
    End Property

    Public Sub New(ByVal aOwnerWindow As System.Windows.Forms.IWin32Window)
        MyBase.New(aOwnerWindow)

        'default name
        ArrayFieldDataSetName = "SpecialEventBuffer"
    End Sub

    ''' <summary>
    ''' Runs the base Init first, then keeps the header typed for the special event lookups used
    ''' when columns are created.
    ''' </summary>
    Overloads Overrides Sub Init(ByVal aCommandManager As Commands, _
                                 ByVal aTranslator As Translation, _
                                 ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
                                 ByVal aGuiCmdHeader As CmdDataSet)

        MyBase.Init(aCommandManager, aTranslator, aCommandAndTreeTextManager, aGuiCmdHeader)

        ' CType throws if the header passed in is not a special event header dataset.
        Me.m_GuiCmdHeader = CType(aGuiCmdHeader, CmdHeaderReadSpecialEventHeaderDataSet)
    End Sub

    ''' <summary>
    ''' Appends one string column per GridColumnInfoNames member after the base columns and returns
    ''' the new total, i.e. the base count plus three.
    ''' </summary>
    Public Overrides Function InitArrayColumnInfoTable() As Integer
        MyBase.InitArrayColumnInfoTable()

        Dim dcColumnInfo As DataColumn = Nothing
        Me.GridData.ColumnInfos.BeginInit()
        Try
            For Each Value As Integer In [Enum].GetValues(GetType(GridColumnInfoNames))
                dcColumnInfo = New DataColumn(CType(Value, GridColumnInfoNames).ToString)
                dcColumnInfo.ColumnMapping = MappingType.Attribute
                dcColumnInfo.DataType = GetType(String)
                ' Non-null with an empty default, so the getters' ToString returns "" for a column
                ' that never got a value.
                dcColumnInfo.AllowDBNull = False
                dcColumnInfo.Unique = False
                dcColumnInfo.ReadOnly = False
                dcColumnInfo.DefaultValue = String.Empty
                Me.GridData.ColumnInfos.Columns.Add(dcColumnInfo)
            Next
        Catch ex As Exception
            Throw
        Finally
            ' Finally ends the BeginInit even when adding a column fails; the exception is
            ' rethrown unchanged.
            Me.GridData.ColumnInfos.EndInit()
        End Try

        Return Me.GridData.ColumnInfos.Columns.Count
    End Function

    Public Overrides Function CreateDataColumnAt(ByVal aDataColumnIndex As Integer, _
                                                 ByVal aColumnField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow, _
                                                 ByVal aIsReadOnly As Boolean) As DataColumn
        Dim dcOutput As DataColumn

        ' The base builds the column; the rest only adjusts its caption and column info.
        dcOutput = MyBase.CreateDataColumnAt(aDataColumnIndex, aColumnField, aIsReadOnly)

        '--- try to get name and format of this column.
        Dim myLogicalName = Me.GridColumnObjectLogicalName(aDataColumnIndex)
        Dim index As Integer = 1
        Dim myReplacement As String = String.Empty

        'fetch logical name and display format from GUI configuration
        Static LogicalNames As New Dictionary(Of String, Integer)
        ' Remove and re-add stores the new count; first "A" gets 1, the next "A" gets 2.
        If LogicalNames.ContainsKey(myLogicalName) Then
            index = LogicalNames.Item(myLogicalName)
            index += 1
            LogicalNames.Remove(myLogicalName)
        End If
        LogicalNames.Add(myLogicalName, index)

        myReplacement = Me.GetLogicalNameReplacement(myLogicalName, index)
        Dim myFormat = Me.GuiCmdHeader.GetLogicalNameFormat(String.Format(LOGICAL_NAME_FORMAT, myLogicalName, index))
        Dim myColor = Me.GuiCmdHeader.GetLogicalNameColor(String.Format(LOGICAL_NAME_FORMAT, myLogicalName, index))

        'now set the GUI configuration
        Me.GridColumnSpecialColor(aDataColumnIndex) = myColor
        Me.GridColumnSpecialFormat(aDataColumnIndex) = myFormat

        ' Caption is replaced only when a resource text was found; otherwise the base caption
        ' stays.
        If Not String.IsNullOrEmpty(myReplacement) Then
            dcOutput.Caption = myReplacement
        End If

        Dim myShowUnit = Me.GuiCmdHeader.GetLogicalNameShowUnit(String.Format(LOGICAL_NAME_FORMAT, myLogicalName, index))
        Dim bShowUnit As Boolean = False
        ' The unit is shown only when the setting parses as a Boolean (e.g. "True") and the column
        ' has a unit; any other text leaves the caption as is.
        If Boolean.TryParse(myShowUnit, bShowUnit) Then
            Dim gridColumnUnit = Me.GridColumnFieldUnit(aDataColumnIndex)
            If bShowUnit AndAlso Not String.IsNullOrEmpty(gridColumnUnit) Then
                dcOutput.Caption &= String.Format(APPEND_UNIT_FORMAT, gridColumnUnit)
            End If
        End If

        ' With a special format the column becomes string-typed and the base number format is
        ' cleared, so the view's HandleCellFormatting skips its Double.Parse step and applies the
        ' special labels to the raw text instead.
        If Not String.IsNullOrEmpty(myFormat) Then
            Me.GridColumnDataType(aDataColumnIndex) = GetType(String)
            Me.GridColumnFormat(aDataColumnIndex) = String.Empty
        End If

        Return dcOutput
    End Function

    Public Overrides Function GetDataColumnValueAt(ByVal aDataColumnIndex As Integer, _
                                                   ByVal aColumnField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow, _
                                                   ByRef aSkipEntry As Boolean, _
                                                   Optional ByVal aColumnFieldOfPreviousRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing, _
                                                   Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing, _
                                                   Optional ByRef aIsValueFormated As Boolean = False) As Object

        '===============================================================================================
        'get value and format of this column.
        Dim myValue As Object
        Dim fmt As BufferFormats = BufferFormats.Undefined
        ' On a failed parse fmt is Undefined, which sends the value through the normal path below.
        [Enum].TryParse(Of BufferFormats)(Me.GridColumnSpecialFormat(aDataColumnIndex), fmt)

        'check special case TariffInfoObject
        If fmt = BufferFormats.Duration Then
            ' Duration bypasses the base value entirely and returns text from the raw field value.
            myValue = Common.Util.GetDurationText(aColumnField.FieldValue)
        Else
            'check special cases date & time for replacing invalid timestamps
            Select Case CType(Me.GridColumnFieldType(aDataColumnIndex), NORLANIA.MAP.Common.CosemDataType)
                ' Date and time values are taken from the base as strings and passed through
                ' ReplaceInvalidTimeStamp before display.
                Case NORLANIA.MAP.Common.CosemDataType.DateAndTime, NORLANIA.MAP.Common.CosemDataType.Date, NORLANIA.MAP.Common.CosemDataType.Time
                    myValue = Common.Util.ReplaceInvalidTimeStamp(CStr(MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow)))
                Case Else
                    myValue = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow)
            End Select
        End If

        Return myValue
    End Function

    ''' <summary>
    ''' Looks up the bare logical name, not the numbered "LN" key, and reports whether any
    ''' substitution exists.
    ''' </summary>
    Private Function HasLogicalNameReplacement(ByVal aLogicalName As String) As Boolean
        If Me.GuiCmdHeader.GetLogicalNameSubstitution(aLogicalName) Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns an empty string when the name is empty, no substitution is configured, or the
    ''' message is empty; a substitution "X" is resolved as message "IDS_X".
    ''' </summary>
    Private Function GetLogicalNameReplacement(ByVal myLogicalName As String, ByVal index As Integer) As String
        Dim myReplacement As String = String.Empty
        If Not String.IsNullOrEmpty(myLogicalName) Then
            Dim myResourceId As String = Me.GuiCmdHeader.GetLogicalNameSubstitution(String.Format(LOGICAL_NAME_FORMAT, myLogicalName, index))
            If Not String.IsNullOrEmpty(myResourceId) Then
                Dim myResourceIdMessage = MessageCenter.GetMessage(STRING_ID_PREFIX & myResourceId)
                If Not String.IsNullOrEmpty(myResourceIdMessage) Then
                    myReplacement = myResourceIdMessage
                End If
            End If
        End If

        Return myReplacement
    End Function

End Class

''' <summary>
'''  View class for presentation of SpecialEventBuffer DLMS profile list.
''' </summary>
Public Class dMAP110SpecialEventBufferControl
    Inherits dMAP110ProfileBufferControl

    ''' <summary>
    ''' Both fields are set only by Init.
    ''' </summary>
    Private m_GuiCmdHeader As CmdHeaderReadSpecialEventHeaderDataSet = Nothing
    Private m_DeviceInformation As NORLANIA.MAP.Common.IDeviceInformation = Nothing

    Private ReadOnly Property GuiCmdHeader As CmdHeaderReadSpecialEventHeaderDataSet
        Get
            Return Me.m_GuiCmdHeader
        End Get
    End Property

    Private ReadOnly Property DeviceInformation As NORLANIA.MAP.Common.IDeviceInformation
        Get
            Return Me.m_DeviceInformation
        End Get
    End Property

    ''' <summary>
    ''' Scales the context menu strip images for the current display.
    ''' </summary>
    Public Sub New()
        'scale strip
        NORLANIA.General.Client.GUILayer.Windows.ImageScaler.Instance(Me).ScaleContextMenuStrip(Me.cmsArray)
    End Sub

    Overloads Sub Init(ByVal aCommandManager As Commands, _
                       ByVal aTranslator As Translation, _
                       ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
                       ByVal aGuiCmdHeader As CmdHeaderReadSpecialEventHeaderDataSet, _
                       ByVal aDeviceInformation As NORLANIA.MAP.Common.IDeviceInformation)

        MyBase.Init(aCommandManager, aTranslator, aCommandAndTreeTextManager, aGuiCmdHeader)

        Me.m_DeviceInformation = aDeviceInformation
        Me.m_GuiCmdHeader = CType(aGuiCmdHeader, CmdHeaderReadSpecialEventHeaderDataSet)
    End Sub

    ''' <summary>
    ''' Hides the base Model; the cast holds because CreateModel always creates this model type.
    ''' </summary>
    Shadows ReadOnly Property Model() As dMAP110SpecialEventBufferModel
        Get
            Return DirectCast(Me.m_Model, dMAP110SpecialEventBufferModel)
        End Get
    End Property

    Protected Overrides Sub CreateModel()
        ' The parent form is passed on as the model's owner window.
        Me.m_Model = New dMAP110SpecialEventBufferModel(Me.ParentForm)
    End Sub

    Protected Overrides Sub InitializeGridColumnAt(ByVal aGridColumnIndex As Integer)
        MyBase.InitializeGridColumnAt(aGridColumnIndex)

        'Initialize special event color
        Static myLastColor As Color = Color.White
        Dim gvColumn As DataGridViewColumn = Me.gvArray.Columns(aGridColumnIndex)
        Dim myColor As Color = myLastColor
        myColor = Color.FromName(CStr(Me.Model.GridColumnSpecialColor(aGridColumnIndex)))
        ' Color.FromName gives a color with no known color (0) for an unrecognized name.
        If myColor.ToKnownColor = 0 Then
            myColor = myLastColor
        Else
            myLastColor = myColor
        End If
        gvColumn.DefaultCellStyle.BackColor = myColor
    End Sub

    Protected Overrides Sub HandleCellFormatting(ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        '--- clamp out-of-range column indexs
        If e.ColumnIndex < 0 Then
            Exit Sub
        End If
        If Me.gvArray.ColumnCount - 1 < e.ColumnIndex Then
            Exit Sub
        End If

        Dim viewColumn As DataGridViewColumn = Me.gvArray.Columns(e.ColumnIndex)
        If IsNothing(e.Value) Then
            Exit Sub
        End If
        If IsDBNull(e.Value) Then
            Exit Sub
        End If

        ' Only string-typed columns are handled, which includes the ones the model switched to
        ' string for a special format.
        If viewColumn.ValueType IsNot GetType(String) Then
            Exit Sub
        End If

        Dim myValue = CStr(e.Value)

        If Not String.IsNullOrEmpty(Me.Model.GridColumnFormat(e.ColumnIndex)) Then
            ' Stored text is parsed as invariant culture and reformatted in the application
            ' culture, e.g. "1234.5" with "N1" under a German culture gives "1.234,5". The result
            ' is what the special format checks below see.
            myValue = Double.Parse(myValue, System.Globalization.CultureInfo.InvariantCulture).ToString(Me.Model.GridColumnFormat(e.ColumnIndex), My.Application.Culture)
            e.Value = myValue
            e.FormattingApplied = True
        End If

        'check of special format
        Dim myFormat = Me.Model.GridColumnSpecialFormat(e.ColumnIndex)
        If Not String.IsNullOrEmpty(myFormat) Then
            Dim fmt As dMAP110SpecialEventBufferModel.BufferFormats = dMAP110SpecialEventBufferModel.BufferFormats.Undefined
            If [Enum].TryParse(Of dMAP110SpecialEventBufferModel.BufferFormats)(myFormat, fmt) Then
                Select Case fmt
                    Case dMAP110SpecialEventBufferModel.BufferFormats.Number, _
                         dMAP110SpecialEventBufferModel.BufferFormats.NumberAllPhases
                        ' Non-numeric text is left as it is.
                        If Not IsNumeric(myValue) Then
                            Exit Sub
                        End If

                        Select Case fmt
                            Case dMAP110SpecialEventBufferModel.BufferFormats.Number
                                ' CInt rounds; 0 becomes the first label and 120 the last, and any
                                ' other number keeps its text while still being marked formatted.
                                Dim myNumber As Integer = CInt(myValue)
                                Select Case myNumber
                                    Case 0
                                        e.Value = My.Resources.MAPMessages.IDS_DEL_FIRST
                                    Case 120
                                        e.Value = My.Resources.MAPMessages.IDS_DEL_LAST
                                End Select
                                e.FormattingApplied = True

                            Case dMAP110SpecialEventBufferModel.BufferFormats.NumberAllPhases
                                Dim myNumber As Integer = CInt(myValue)
                                ' -3 to -1 label the first value per phase and 121 to 123 the last
                                ' per phase; other numbers keep their text.
                                Select Case myNumber
                                    Case -3
                                        e.Value = My.Resources.MAPMessages.IDS_DEL_FIRST_PH1
                                    Case -2
                                        e.Value = My.Resources.MAPMessages.IDS_DEL_FIRST_PH2
                                    Case -1
                                        e.Value = My.Resources.MAPMessages.IDS_DEL_FIRST_PH3
                                    Case 121
                                        e.Value = My.Resources.MAPMessages.IDS_DEL_LAST_PH1
                                    Case 122
                                        e.Value = My.Resources.MAPMessages.IDS_DEL_LAST_PH2
                                    Case 123
                                        e.Value = My.Resources.MAPMessages.IDS_DEL_LAST_PH3
                                End Select
                                e.FormattingApplied = True

                        End Select
                    ' The model already returned duration text, so nothing is changed here.
                    Case dMAP110SpecialEventBufferModel.BufferFormats.Duration
                        'formatted by the model
                    Case Else
                        'do nothing
                End Select
            End If
        End If
    End Sub
End Class
