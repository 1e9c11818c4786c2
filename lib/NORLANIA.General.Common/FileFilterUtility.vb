Option Strict On

Imports System.Text

Namespace NORLANIA.General.Common

    ''' <summary>Filter strings of the file dialogs ("XML files (*.xml)|*.xml|...").</summary>
    Public NotInheritable Class FileFilterUtility

        ''' <summary>
        ''' The private constructor keeps the class from being instantiated, so callers reach it
        ''' only through its shared members.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>File types; combine several in one call of <see cref="GetFileFilter"/>.</summary>
        <Flags()>
        Public Enum Filter
            ''' <summary>
            ''' Each member is its own power of two, so members can be combined with Or, and
            ''' GetFileFilter tests each bit on its own. A new type needs the next free bit
            ''' (4194304) and an entry in s_Texts; a bit without an entry adds no text.
            ''' </summary>
            FilterAll = 1
            FilterTXT = 2
            FilterXML = 4
            FilterLOG = 8
            FilterData = 16
            FilterCSV = 32
            FilterXLS = 64
            FilterXLSX = 128
            FilterXLT = 256
            FilterIMG = 512
            FilterHEX = 1024
            FilterDD = 2048
            FilterRTF = 4096
            FilterHTML = 8192
            FilterPDF = 16384
            FilterBIN = 32768
            FilterZIP = 65536
            FilterKEY = 131072
            FilterCFG = 262144
            FilterTOU = 524288
            FilterSIG = 1048576
            FilterFWU = 2097152
        End Enum

        ''' <summary>Short names of the same types.</summary>
        Public Enum TypeOfFilter
            ''' <summary>
            ''' These values equal the matching Filter values, so a member of either enum turns into
            ''' the same Integer bits for GetFileFilter. This enum offers only ten of the file
            ''' types.
            ''' </summary>
            All = Filter.FilterAll
            TXT = Filter.FilterTXT
            XML = Filter.FilterXML
            LOG = Filter.FilterLOG
            Data = Filter.FilterData
            CSV = Filter.FilterCSV
            XLS = Filter.FilterXLS
            XLSX = Filter.FilterXLSX
            IMG = Filter.FilterIMG
            BIN = Filter.FilterBIN
        End Enum

        ''' <summary>
        ''' Each text is one "description|pattern" pair, and a pattern may list several extensions
        ''' separated by ";". GetFileFilter joins the pairs with "|", so a text must not have a
        ''' trailing or leading "|".
        ''' </summary>
        Private Shared ReadOnly s_Texts As New Dictionary(Of Filter, String) From {
            {Filter.FilterAll, "All files (*.*)|*.*"},
            {Filter.FilterTXT, "Text files (*.txt)|*.txt"},
            {Filter.FilterXML, "XML files (*.xml)|*.xml"},
            {Filter.FilterLOG, "Log files (*.log)|*.log"},
            {Filter.FilterData, "Data files (*.dat)|*.dat"},
            {Filter.FilterCSV, "CSV files (*.csv)|*.csv"},
            {Filter.FilterXLS, "Excel 97-2003 workbooks (*.xls)|*.xls"},
            {Filter.FilterXLSX, "Excel workbooks (*.xlsx)|*.xlsx"},
            {Filter.FilterXLT, "Excel templates (*.xlt)|*.xlt"},
            {Filter.FilterIMG, "Image files (*.img)|*.img"},
            {Filter.FilterHEX, "Hex files (*.hex)|*.hex"},
            {Filter.FilterDD, "Device description files (*.ddxml)|*.ddxml"},
            {Filter.FilterRTF, "Rich text files (*.rtf)|*.rtf"},
            {Filter.FilterHTML, "HTML files (*.htm;*.html)|*.htm;*.html"},
            {Filter.FilterPDF, "PDF files (*.pdf)|*.pdf"},
            {Filter.FilterBIN, "Binary files (*.bin)|*.bin"},
            {Filter.FilterZIP, "ZIP archives (*.zip)|*.zip"},
            {Filter.FilterKEY, "Key files (*.key)|*.key"},
            {Filter.FilterCFG, "Configuration files (*.cfg)|*.cfg"},
            {Filter.FilterTOU, "Time-of-use files (*.tou)|*.tou"},
            {Filter.FilterSIG, "Signature files (*.sig)|*.sig"},
            {Filter.FilterFWU, "Firmware update files (*.fwu)|*.fwu"}}

        ''' <summary>The filter string of the given types, in the order given (flags combined in one value are split).</summary>
        Public Shared Function GetFileFilter(ByVal ParamArray aFilters As Integer()) As String
            ' The builder gathers the pairs of all arguments into a single string.
            Dim lText As New StringBuilder()
            ' An explicit Nothing array gives an empty string. An empty argument list also gives
            ' an empty string, because the loop appends nothing.
            If aFilters Is Nothing Then Return String.Empty
            ' Arguments are handled in the order given, and each one appends every entry whose bit
            ' it has set. Within one argument, entries come in the dictionary's enumeration order.
            ' For example, GetFileFilter(FilterXML, FilterAll) puts XML first, but the single
            ' value 5 (FilterXML Or FilterAll) gives "All files…|XML files…". A value passed twice
            ' is appended twice. A value of 0 adds nothing, and -1 adds all 22 entries.
            For Each lValue As Integer In aFilters
                For Each lEntry As KeyValuePair(Of Filter, String) In s_Texts
                    If (lValue And CInt(lEntry.Key)) <> 0 Then
                        ' The separator goes only between pairs, which keeps description and
                        ' pattern fields alternating the way dialog filter strings require.
                        If lText.Length > 0 Then lText.Append("|"c)
                        lText.Append(lEntry.Value)
                    End If
                Next
            Next
            Return lText.ToString()
        End Function

        Public Shared ReadOnly Property FileFilterXML As String
            Get
                Return GetFileFilter(Filter.FilterXML)
            End Get
        End Property

        Public Shared ReadOnly Property FileFilterXmlAll As String
            Get
                ' XML comes first, so it is the entry a dialog with the default FilterIndex of 1
                ' preselects.
                Return GetFileFilter(Filter.FilterXML, Filter.FilterAll)
            End Get
        End Property

        Public Shared ReadOnly Property FileFilterImgAll As String
            Get
                ' As with the XML filter, the image type comes first and all files second.
                Return GetFileFilter(Filter.FilterIMG, Filter.FilterAll)
            End Get
        End Property
    End Class

    ''' <summary>Process-wide switches of the program's configuration.</summary>
    Public NotInheritable Class ApplicationConfiguration

        ''' <summary>
        ''' The private constructor keeps this class a holder of process-wide shared state only.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' True while the program itself creates forms with their designer constructors
        ''' (forms refuse default construction at run time otherwise).
        ''' </summary>
        Public Shared Property AllowDefaultConstruction As Boolean = False
    End Class

End Namespace
