Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Small progress window shown over its owner while a long job (spreadsheet export, sheet
    ''' reading) runs: a bar from a minimum to a maximum, the percentage and the text of the current
    ''' step. It shows itself on construction and closes on Dispose; progress can be reported from
    ''' any thread (Increment, IProgress.Report, or rows added to a DataTable).
    ''' </summary>
    Public Class PercentageProgressSplash
        Inherits Form
        Implements IProgress(Of Tuple(Of Integer, String))

        Private ReadOnly m_Bar As ProgressBar
        Private ReadOnly m_StepLabel As Label
        Private ReadOnly m_PercentLabel As Label
        Private ReadOnly m_ShowPercentage As Boolean
        Private ReadOnly m_StepSize As Integer
        Private m_Current As Integer

        ''' <param name="aOwner">Window the splash is centred on; may be Nothing.</param>
        ''' <param name="aTitle">Caption of the splash.</param>
        ''' <param name="aMinimum">Start of the progress range.</param>
        ''' <param name="aMaximum">End of the progress range.</param>
        ''' <param name="aShowPercentage">Show the percentage next to the step text.</param>
        ''' <param name="aTopMost">Keep the splash above all windows.</param>
        ''' <param name="aStepSize">Amount DataTable_RowAdded advances per row.</param>
        Public Sub New(ByVal aOwner As IWin32Window, ByVal aTitle As String, ByVal aMinimum As Integer, ByVal aMaximum As Integer, ByVal aShowPercentage As Boolean, ByVal aTopMost As Boolean, ByVal aStepSize As Integer)
            MyBase.New()
            m_ShowPercentage = aShowPercentage
            m_StepSize = Math.Max(1, aStepSize)

            Me.Text = aTitle
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ShowInTaskbar = False
            Me.TopMost = aTopMost
            Me.ClientSize = New Size(380, 78)

            m_StepLabel = New Label()
            m_StepLabel.AutoEllipsis = True
            m_StepLabel.SetBounds(10, 8, 300, 18)
            m_PercentLabel = New Label()
            m_PercentLabel.TextAlign = ContentAlignment.TopRight
            m_PercentLabel.SetBounds(310, 8, 60, 18)
            m_PercentLabel.Visible = aShowPercentage
            m_Bar = New ProgressBar()
            m_Bar.SetBounds(10, 32, 360, 22)
            m_Bar.Minimum = Math.Min(aMinimum, aMaximum)
            m_Bar.Maximum = Math.Max(aMinimum, aMaximum)
            m_Bar.Value = m_Bar.Minimum
            m_Current = m_Bar.Minimum
            Me.Controls.AddRange(New Control() {m_StepLabel, m_PercentLabel, m_Bar})

            Dim lOwnerForm As Form = TryCast(aOwner, Form)
            If Not IsNothing(lOwnerForm) AndAlso lOwnerForm.Visible Then
                Me.StartPosition = FormStartPosition.Manual
                Dim lBounds As Rectangle = lOwnerForm.Bounds
                Me.Location = New Point(lBounds.Left + (lBounds.Width - Me.Width) \ 2, lBounds.Top + (lBounds.Height - Me.Height) \ 2)
                Me.Show(lOwnerForm)
            Else
                Me.StartPosition = FormStartPosition.CenterScreen
                Me.Show()
            End If
            UpdateDisplay(String.Empty)
        End Sub

        Public ReadOnly Property Minimum As Integer
            Get
                Return m_Bar.Minimum
            End Get
        End Property

        Public ReadOnly Property Maximum As Integer
            Get
                Return m_Bar.Maximum
            End Get
        End Property

        Public ReadOnly Property Current As Integer
            Get
                Return m_Current
            End Get
        End Property

        ''' <summary>Advances by aValue (kept within the range) and shows aStepText when given.</summary>
        Public Sub Increment(ByVal aValue As Integer, ByVal aStepText As String)
            If Me.IsDisposed Then
                Return
            End If
            If Me.InvokeRequired Then
                Me.BeginInvoke(New Action(Of Integer, String)(AddressOf Increment), aValue, aStepText)
                Return
            End If
            m_Current = Math.Max(m_Bar.Minimum, Math.Min(m_Bar.Maximum, m_Current + aValue))
            UpdateDisplay(aStepText)
        End Sub

        Public Sub Report(ByVal aValue As Tuple(Of Integer, String)) Implements IProgress(Of Tuple(Of Integer, String)).Report
            If IsNothing(aValue) Then
                Return
            End If
            Increment(aValue.Item1, aValue.Item2)
        End Sub

        ''' <summary>Handler for DataTable.RowChanged: every added row advances one step.</summary>
        Public Sub DataTable_RowAdded(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
            If e.Action = DataRowAction.Add Then
                Increment(m_StepSize, Nothing)
            End If
        End Sub

        Private Sub UpdateDisplay(ByVal aStepText As String)
            m_Bar.Value = m_Current
            If Not IsNothing(aStepText) Then
                m_StepLabel.Text = aStepText
            End If
            Dim lRange As Integer = m_Bar.Maximum - m_Bar.Minimum
            Dim lPercent As Integer = If(lRange <= 0, 100, CInt(100L * (m_Current - m_Bar.Minimum) \ lRange))
            m_PercentLabel.Text = lPercent.ToString() & " %"
            Me.Refresh()
            Application.DoEvents()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso Not Me.IsDisposed AndAlso Me.Visible Then
                Me.Hide()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
