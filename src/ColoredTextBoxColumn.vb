' Paints a DataGrid text cell with a background and text colour chosen from the cell's value. The
' override reads the value the column shows for the row and picks a fixed pair of brushes for a
' known code. It then hands drawing to the base text-box column with those brushes. Null, DBNull
' and unknown values keep the brushes the grid passed in.
Imports System.Drawing.Drawing2D

Public Class ColoredTextBoxColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn

#Region " Constructors "

    ''' <summary>
    ''' Initializes a new instance of ColoredTextBoxColumn.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal graph As Graphics, _
        ByVal rectbounds As Rectangle, ByVal curmngrSrc As CurrencyManager, _
        ByVal RowNumber As Integer, ByVal BackColorBrush As Brush, _
        ByVal ForeColorBrush As Brush, ByVal AlignmentRight As Boolean)

        ' The value is read through the currency manager for the row being painted, so the colour
        ' follows the bound data rather than the text typed in the cell.
        Dim oVal As Object = GetColumnValueAtRow(curmngrSrc, RowNumber)

        'Wenn Wert Null, dann nix machen
        If Not (IsNothing(oVal) Or IsDBNull(oVal)) Then
            'Als String interpretieren
            Dim sVal As String = CStr(oVal)

            ' If the conversion gives Nothing, the cell is forced to white with black text instead
            ' of keeping the grid's brushes.
            If (IsNothing(sVal) = False) Then
                ' Codes "1" to "16" each map to one background and a text colour that stays
                ' readable on it. Any other string leaves the incoming brushes unchanged. The
                ' brush parameters are ByVal, so these assignments only affect this call.
                If sVal = "1" Then
                    BackColorBrush = Brushes.Magenta : ForeColorBrush = Brushes.Black
                ElseIf sVal = "2" Then
                    BackColorBrush = Brushes.Blue : ForeColorBrush = Brushes.White
                ElseIf sVal = "3" Then
                    BackColorBrush = Brushes.Cyan : ForeColorBrush = Brushes.Black
                ElseIf sVal = "4" Then
                    BackColorBrush = Brushes.LawnGreen : ForeColorBrush = Brushes.Black
                ElseIf sVal = "5" Then
                    BackColorBrush = Brushes.Yellow : ForeColorBrush = Brushes.Black
                ElseIf sVal = "6" Then
                    BackColorBrush = Brushes.Red : ForeColorBrush = Brushes.White
                ElseIf sVal = "7" Then
                    BackColorBrush = Brushes.DarkBlue : ForeColorBrush = Brushes.White
                ElseIf sVal = "8" Then
                    BackColorBrush = Brushes.Brown : ForeColorBrush = Brushes.White
                ElseIf sVal = "9" Then
                    BackColorBrush = Brushes.Beige : ForeColorBrush = Brushes.Black
                ElseIf sVal = "10" Then
                    BackColorBrush = Brushes.DarkGreen : ForeColorBrush = Brushes.White
                ElseIf sVal = "11" Then
                    BackColorBrush = Brushes.Gold : ForeColorBrush = Brushes.Black
                ElseIf sVal = "12" Then
                    BackColorBrush = Brushes.Gray : ForeColorBrush = Brushes.White
                ElseIf sVal = "13" Then
                    BackColorBrush = Brushes.LightBlue : ForeColorBrush = Brushes.Black
                ElseIf sVal = "14" Then
                    BackColorBrush = Brushes.Chartreuse : ForeColorBrush = Brushes.Black
                ElseIf sVal = "15" Then
                    BackColorBrush = Brushes.BlueViolet : ForeColorBrush = Brushes.White
                ElseIf sVal = "16" Then
                    BackColorBrush = Brushes.Chocolate : ForeColorBrush = Brushes.White
                ElseIf sVal = "equal" Then
                    BackColorBrush = Brushes.LawnGreen : ForeColorBrush = Brushes.Black
                ElseIf sVal = "not equal" Then
                    BackColorBrush = Brushes.Red : ForeColorBrush = Brushes.White
                End If
            Else
                BackColorBrush = Brushes.White : ForeColorBrush = Brushes.Black
            End If
        End If

        'Übergabe an Basis
        MyBase.Paint(graph, _
            rectbounds, _
            curmngrSrc, _
            RowNumber, _
            BackColorBrush, _
            ForeColorBrush, _
            AlignmentRight)
    End Sub
#End Region

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    End Sub

End Class
