Imports System.Globalization
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Members of the array-field model that derived models building their own column layout use:
    ''' write access of the shown attribute, the parsing direction of the array items, an own
    ''' column set-up (InitArrayItemTable) and the cell formats of a spreadsheet export.
    ''' </summary>
    Partial Public Class ArrayFieldModel

        ''' <summary>Order in which the items of the array are read: first in first out, or the reverse.</summary>
        Public Enum ItemsParsingDirections
            FIFO
            LIFO
        End Enum

        Private m_IsAttributeWritable As Boolean = True

        ''' <summary>Whether the grid may be saved to a file.</summary>
        Public Property SaveAsEnabled As Boolean = True

        Public Property ArrayFieldParsingDirection As ItemsParsingDirections = ItemsParsingDirections.FIFO

        ''' <summary>Whether the attribute shown may be written; derived models decide in UpdateAttributeWriteAccess.</summary>
        Protected Property IsAttributeWritable As Boolean
            Get
                UpdateAttributeWriteAccess()
                Return m_IsAttributeWritable
            End Get
            Set(value As Boolean)
                m_IsAttributeWritable = value
            End Set
        End Property

        ''' <summary>Sets IsAttributeWritable; here editing decides.</summary>
        Protected Overridable Sub UpdateAttributeWriteAccess()
            m_IsAttributeWritable = EditEnabled
        End Sub

        ''' <summary>
        ''' Creates the grid columns of a derived model's own layout (column 0, the entry number,
        ''' included); returns the number of items of one array element. Here: one column per
        ''' member of the first element.
        ''' </summary>
        Public Overridable Function InitArrayItemTable() As Integer
            If IsNothing(ArrayField) OrElse ArrayField.ChildFields.Length = 0 Then
                Return 0
            End If
            Dim lMembers() As DeviceDescriptionDataSet.FieldsRow = ArrayField.ChildFields(0).ChildFields
            GridData.ColumnInfos.AddColumnInfosRow()
            GridColumnDataType(0) = GetType(Integer)
            GridData.Items.Columns.Add(New DataColumn(ENTRY_COLUMN_NAME, GetType(Integer)))
            For lIndex As Integer = 0 To lMembers.Length - 1
                GridData.ColumnInfos.AddColumnInfosRow()
                Dim lColumn As DataColumn = CreateDataColumnAt(lIndex + 1, lMembers(lIndex), Not EditEnabled OrElse Not IsAttributeWritable)
                If Not GridData.Items.Columns.Contains(lColumn.ColumnName) Then
                    GridData.Items.Columns.Add(lColumn)
                End If
            Next
            Return lMembers.Length
        End Function

        ''' <summary>Progress window of an export of aMaximum steps, over aOwner.</summary>
        Protected Function CreateSplash(ByVal aOwner As IWin32Window, ByVal aMaximum As Integer) As PercentageProgressSplash
            Return New PercentageProgressSplash(aOwner, GridTableTitle, 0, Math.Max(1, aMaximum), True, False, 1)
        End Function

        ''' <summary>Horizontal alignment of a column in the spreadsheet: numbers right, text left.</summary>
        Protected Overridable Function GetExcelHorizontalAlignmentFormat(ByVal aDataColumnIndex As Integer) As IExcelProxy.XlHAlign
            If GridColumnDataType(aDataColumnIndex) Is GetType(String) Then
                Return IExcelProxy.XlHAlign.xlHAlignLeft
            End If
            Return IExcelProxy.XlHAlign.xlHAlignRight
        End Function

        ''' <summary>
        ''' Number format of a column in the spreadsheet: text ("@") for text columns, else the
        ''' decimals of the column format ("0.00" for "F2"), "General" when the values are not all numbers.
        ''' </summary>
        Protected Overridable Function GetExcelNumberFormat(ByVal aDataColumnIndex As Integer, ByVal aValues As Object(,)) As String
            If GridColumnDataType(aDataColumnIndex) Is GetType(String) Then
                Return "@"
            End If
            If Not IsNothing(aValues) Then
                For Each lValue As Object In aValues
                    If Not IsNothing(lValue) AndAlso Not IsDBNull(lValue) AndAlso Not TypeOf lValue Is IConvertible Then
                        Return "General"
                    End If
                Next
            End If
            Dim lFormat As String = GridColumnFormat(aDataColumnIndex)
            Dim lDecimals As Integer = 0
            If lFormat.Length > 1 AndAlso Integer.TryParse(lFormat.Substring(1), NumberStyles.Integer, CultureInfo.InvariantCulture, lDecimals) AndAlso lDecimals > 0 Then
                Return "0." & New String("0"c, lDecimals)
            End If
            Return If(String.IsNullOrEmpty(lFormat), "General", "0")
        End Function

        ''' <summary>A grid cell as the spreadsheet should hold it: empty for no value, the text otherwise.</summary>
        Protected Overridable Function GetExcelFormattedCellValue(ByVal aDataType As CosemDataType, ByVal aValue As Object) As Object
            If IsNothing(aValue) OrElse IsDBNull(aValue) Then
                Return String.Empty
            End If
            Return Convert.ToString(aValue, CultureInfo.CurrentCulture)
        End Function

    End Class

End Namespace
