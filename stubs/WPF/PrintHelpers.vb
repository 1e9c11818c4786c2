' Stand-in for the WPF print helpers of the feature controls (FlowDocument tables and page wrapping); WPF is not available under Mono, see README.
Namespace NORLANIA.dMAP.WPF

    ''' <summary>
    ''' Builds the printed table of a feature (a WPF FlowDocument section). Printing goes through
    ''' WPF, which Mono lacks: creating a helper fails with NotSupportedException.
    ''' </summary>
    Public Class FeatureControl_PrintHelper

        Public Enum RowCellStyles
            [Default]
            Alternating
        End Enum

        Public Enum TableStyles
            [Default]
        End Enum

        Private Sub New()
        End Sub

        Private Shared Function NotAvailable() As NotSupportedException
            Return New NotSupportedException("Printing needs WPF, which is not available here.")
        End Function

        Public Shared Function CreatePrintHelper() As FeatureControl_PrintHelper
            Throw NotAvailable()
        End Function

        ''' <summary>The text printed for an enabled (True) or disabled (False) feature.</summary>
        Public Shared Function s_BoolToEnableDisableString(ByVal aEnabled As Boolean) As String
            Return If(aEnabled, "Enabled", "Disabled")
        End Function

        Public Property AutoMaxColumnSpan As Boolean

        Public ReadOnly Property Table As System.Windows.Documents.Table
            Get
                Throw NotAvailable()
            End Get
        End Property

        Public ReadOnly Property Section As System.Windows.Documents.Section
            Get
                Throw NotAvailable()
            End Get
        End Property

        Public Sub CreateNewTable(ByVal aColumnCount As Integer, ByVal aColumnWidths As Double())
            Throw NotAvailable()
        End Sub

        Public Sub AddPrintLine(ByVal aCells As Object())
            Throw NotAvailable()
        End Sub

        Public Sub SetRowStyle(ByVal aStyle As RowCellStyles, ByVal aRow As Object)
            Throw NotAvailable()
        End Sub

        Public Sub SetGrid(ByVal aBorderBrush As Object, ByVal aBackground As Object, ByVal aLineWidth As Double, ByVal aCellPadding As Integer)
            Throw NotAvailable()
        End Sub

        Public Sub AddSectionBlock(ByVal aBlock As System.Windows.Documents.Block)
            Throw NotAvailable()
        End Sub

        Public Sub SetTableStyle(ByVal aStyle As TableStyles, ByVal aTable As Object)
            Throw NotAvailable()
        End Sub

    End Class

    ''' <summary>
    ''' Wraps a document paginator to print page ranges with a header (title, document names).
    ''' Printing goes through WPF, which Mono lacks: creating one fails with NotSupportedException.
    ''' </summary>
    Public Class DocumentPaginatorWrapper

        Public Sub New(ByVal aPaginator As System.Windows.Documents.DocumentPaginator, ByVal aPageSize As System.Windows.Size,
                       ByVal aMargin As System.Windows.Thickness, ByVal aPageRange As System.Windows.Controls.PageRange,
                       ByVal aPageRangeSelected As Boolean, ByVal aDocNames As String(), ByVal aTitle As String,
                       ByVal aTypeface As System.Windows.Media.Typeface, ByVal aFontSize As Double)
            Throw New NotSupportedException("Printing needs WPF, which is not available here.")
        End Sub

        Public Shared Widening Operator CType(ByVal aWrapper As DocumentPaginatorWrapper) As System.Windows.Documents.DocumentPaginator
            Throw New NotSupportedException("Printing needs WPF, which is not available here.")
        End Operator

    End Class

End Namespace
