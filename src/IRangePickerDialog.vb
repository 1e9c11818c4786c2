''' <summary>
''' remark: known from MAP 110
''' </summary>
Public Interface IRangePickerBaseDialog
    Property Text As String
    Property DialogResult As DialogResult
    Function ShowDialog(owner As IWin32Window) As DialogResult
    Property Calendar As System.Globalization.Calendar
    Property UseFrom As Boolean
    Property UseTo As Boolean
End Interface

''' <summary>
''' known from MAP 110
''' </summary>
Public Interface IRangePickerDialog
    Inherits IRangePickerBaseDialog
    ''' <summary>
    ''' Each end of the range is offered both as a String and as a Date, with the date and the time
    ''' of day read through separate getters.
    ''' </summary>
    Function GetToDate() As String
    Function GetFromDate() As String
    Function GetToTime() As String
    Function GetFromTime() As String
    Function GetToDateAsDate() As Date
    Function GetFromDateAsDate() As Date
    Function GetToTimeAsDate() As Date
    Function GetFromTimeAsDate() As Date

    ''' <summary>
    ''' The block size is returned as text, beside a Boolean query for whether a block size applies.
    ''' </summary>
    Function GetBlockSize() As String
    Function WithBlockSize() As Boolean

    Sub SetDefaultRadioButton(ByVal vButton As String)

End Interface
