Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Chart

    ''' <summary>
    ''' Phasor diagram of a three-phase network, drawn with GDI+: the three voltages (U1 at 0°) and
    ''' the three currents, each current relative to U1 or, where asked, to its own phase voltage,
    ''' with a legend of values, frequency and neutral current. The field rotation is derived from
    ''' the voltage angles and reported through FieldRotationChanged.
    ''' </summary>
    Public Class VectorControl
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Raised only from UpdateGraphData, and only when the new text differs from the last one.
        ''' The first call always raises it, because m_FieldRotation starts as Nothing and every
        ''' rotation text is non-empty.
        ''' </summary>
        Public Event FieldRotationChanged As EventHandler(Of StringValueEventArgs)

        ''' <summary>
        ''' Indexed by phase minus one. A phase's voltage and current share one color and differ
        ''' only in pen width and dash.
        ''' </summary>
        Private Shared ReadOnly s_PhaseColors() As Color = {Color.SaddleBrown, Color.Black, Color.Gray}

        Private m_FieldRotation As String = Nothing
        ''' <summary>
        ''' Stays False until the first UpdateGraphData. Until then OnPaint draws only the grid and
        ''' an empty legend, and setting the value properties alone never triggers a redraw.
        ''' </summary>
        Private m_HasData As Boolean = False

        Public Sub New()
            MyBase.New()
            ' All painting happens in WM_PAINT with double buffering, which avoids flicker.
            ' ResizeRedraw is needed because OnPaint recomputes the whole layout from ClientSize
            ' on every paint.
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            Me.BackColor = Color.White
            Me.Size = New Size(480, 360)
        End Sub

#Region "Properties"

        <DefaultValue("")>
        Public Property Title As String = String.Empty

        ''' <summary>1: angles counted counter-clockwise; -1: clockwise.</summary>
        <DefaultValue(1)>
        Public Property FieldRotationFactor As Integer = 1

        ''' <summary>
        ''' Voltage angles are in degrees. U1 has no angle property because it is the 0° reference
        ''' that every other angle is measured from.
        ''' </summary>
        Public Property U1_Value As Double
        Public Property U1_Value_Unit As String
        Public Property U2_Value As Double
        Public Property U2_Value_Unit As String
        Public Property U2_Angle As Double
        Public Property U2_Angle_Unit As String
        Public Property U3_Value As Double
        Public Property U3_Value_Unit As String
        Public Property U3_Angle As Double
        Public Property U3_Angle_Unit As String

        Public Property I1_Value As Double
        Public Property I1_Value_Unit As String
        Public Property I1_Angle As Double
        Public Property I1_Angle_Unit As String
        Public Property I2_Value As Double
        Public Property I2_Value_Unit As String
        Public Property I2_Angle As Double
        Public Property I2_Angle_Unit As String
        Public Property I3_Value As Double
        Public Property I3_Value_Unit As String
        Public Property I3_Angle As Double
        Public Property I3_Angle_Unit As String

        ''' <summary>When True, the angle of I2 is measured from U2 instead of U1.</summary>
        Public Property I2_References_U2 As Boolean
        ''' <summary>When True, the angle of I3 is measured from U3 instead of U1.</summary>
        Public Property I3_References_U3 As Boolean

        ''' <summary>
        ''' These two values only appear as legend lines and have no phasor.
        ''' </summary>
        Public Property Frequency_Value As Double
        Public Property Frequency_Value_Unit As String
        Public Property In_Value As Double
        Public Property In_Value_Unit As String

        ''' <summary>Voltage transformer ratio; values above 0 other than 1 add the primary value to the legend.</summary>
        Public Property U_Transformation_Factor As Double
        ''' <summary>Current transformer ratio; values above 0 other than 1 add the primary value to the legend.</summary>
        Public Property I_Transformation_Factor As Double

        ''' <summary>Field rotation found by the last UpdateGraphData.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property FieldRotation As String
            Get
                Return m_FieldRotation
            End Get
        End Property

#End Region

#Region "Data"

        ''' <summary>Redraws from the values set and reports the field rotation when it changed.</summary>
        Public Sub UpdateGraphData()
            ' Set before anything else so that the next paint draws phasors and legend values even
            ' when the rotation text has not changed.
            m_HasData = True
            ' The text is recomputed from the current U values. The event and the cached value
            ' change only on a difference, so repeated updates with the same angles stay silent.
            Dim lRotation As String = GetFieldRotationText()
            If lRotation <> m_FieldRotation Then
                m_FieldRotation = lRotation
                RaiseEvent FieldRotationChanged(Me, New StringValueEventArgs(lRotation))
            End If
            ' Only schedules a repaint; the actual drawing happens later in OnPaint.
            Me.Invalidate()
        End Sub

        ''' <summary>Absolute angle (degrees, from U1) of a voltage phase 1..3.</summary>
        Public Function GetVoltageAngle(ByVal aPhase As Integer) As Double
            ' Phase 1 and any number outside 2..3 give 0. For example, U2_Angle = -120 normalizes
            ' to 240.
            Select Case aPhase
                Case 2 : Return NormalizeAngle(U2_Angle)
                Case 3 : Return NormalizeAngle(U3_Angle)
                Case Else : Return 0.0
            End Select
        End Function

        ''' <summary>Absolute angle (degrees, from U1) of a current phase 1..3.</summary>
        Public Function GetCurrentAngle(ByVal aPhase As Integer) As Double
            Select Case aPhase
                ' When the flag is set, the stored current angle is taken relative to the phase's
                ' own voltage and the voltage angle is added. For example, I2_Angle 30 with
                ' U2_Angle 240 gives 270. Without the flag it stays 30.
                Case 2 : Return NormalizeAngle(I2_Angle + If(I2_References_U2, U2_Angle, 0.0))
                Case 3 : Return NormalizeAngle(I3_Angle + If(I3_References_U3, U3_Angle, 0.0))
                Case Else : Return NormalizeAngle(I1_Angle)
            End Select
        End Function

        Private Shared Function NormalizeAngle(ByVal aAngle As Double) As Double
            ' VB Mod keeps the sign of the dividend, so -30 Mod 360 is -30 and needs the
            ' correction below to become 330. 725 becomes 5. The result always lies in [0, 360).
            Dim lAngle As Double = aAngle Mod 360.0
            If lAngle < 0 Then
                lAngle += 360.0
            End If
            Return lAngle
        End Function

        ''' <summary>
        ''' "L1-L2-L3" when U2 lags U1 by about 120° (U2 near 240°), "L1-L3-L2" when it leads
        ''' (U2 near 120°), otherwise undefined (also when a voltage is missing).
        ''' </summary>
        Private Function GetFieldRotationText() As String
            ' A zero or negative magnitude on any phase is treated as a missing voltage, so no
            ' rotation is claimed from the angles alone.
            If U1_Value <= 0 OrElse U2_Value <= 0 OrElse U3_Value <= 0 Then
                Return "Field rotation: undefined"
            End If
            Dim lU2 As Double = GetVoltageAngle(2)
            Dim lU3 As Double = GetVoltageAngle(3)
            ' Each voltage may deviate up to 30° from its ideal angle. For example, U2 = 250 and
            ' U3 = 115 still give right rotation, while U2 = 180 gives undefined.
            If IsNear(lU2, 240.0) AndAlso IsNear(lU3, 120.0) Then
                Return "Field rotation: right (L1-L2-L3)"
            ElseIf IsNear(lU2, 120.0) AndAlso IsNear(lU3, 240.0) Then
                Return "Field rotation: left (L1-L3-L2)"
            End If
            Return "Field rotation: undefined"
        End Function

        Private Shared Function IsNear(ByVal aAngle As Double, ByVal aTarget As Double) As Boolean
            Dim lDifference As Double = Math.Abs(aAngle - aTarget)
            ' Takes the shorter way around the circle: 355 against 0 gives a difference of 355,
            ' then 360 - 355 = 5, so it is near.
            Return Math.Min(lDifference, 360.0 - lDifference) <= 30.0
        End Function

#End Region

#Region "Drawing"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(Me.BackColor)

            Dim lTitleHeight As Integer = 0
            If Not String.IsNullOrEmpty(Title) Then
                ' The bold title font is 2 pt larger. Its measured height plus 6 px pushes the
                ' diagram down so the two do not overlap.
                Using lTitleFont As New Font(Me.Font.FontFamily, Me.Font.Size + 2.0F, FontStyle.Bold)
                    g.DrawString(Title, lTitleFont, Brushes.Black, 4.0F, 4.0F)
                    lTitleHeight = CInt(g.MeasureString(Title, lTitleFont).Height) + 6
                End Using
            End If

            ' The legend takes 40% of the width but at most 220 px. For example, a 480×360 control
            ' gives a 192 px legend, a 276×348 diagram area, size 276 and radius 122.
            Dim lLegendWidth As Integer = Math.Min(220, CInt(Me.ClientSize.Width * 0.4))
            Dim lDiagram As New Rectangle(4, 4 + lTitleHeight, Me.ClientSize.Width - lLegendWidth - 12, Me.ClientSize.Height - lTitleHeight - 12)
            Dim lSize As Integer = Math.Min(lDiagram.Width, lDiagram.Height)
            ' When the diagram would be under 20 px, nothing else is drawn, not even the legend.
            If lSize < 20 Then
                Return
            End If
            Dim lCenter As New PointF(lDiagram.Left + lDiagram.Width / 2.0F, lDiagram.Top + lDiagram.Height / 2.0F)
            ' The 16 px margin leaves room for the degree labels, which sit 9 px outside the
            ' circle.
            Dim lRadius As Single = lSize / 2.0F - 16.0F

            DrawGrid(g, lCenter, lRadius)

            If m_HasData Then
                ' Voltages and currents are each scaled to their own maximum. The largest voltage
                ' reaches the outer circle and the largest current reaches the inner 0.7 ring. For
                ' example, U = 230/231/229 draws U2 at the full radius.
                Dim lMaxU As Double = Math.Max(U1_Value, Math.Max(U2_Value, U3_Value))
                Dim lMaxI As Double = Math.Max(I1_Value, Math.Max(I2_Value, I3_Value))
                Dim lVoltages() As Double = {U1_Value, U2_Value, U3_Value}
                Dim lCurrents() As Double = {I1_Value, I2_Value, I3_Value}
                For lPhase As Integer = 1 To 3
                    ' Phases with zero or negative magnitude get no arrow, which also keeps the
                    ' division by the maximum away from zero.
                    If lMaxU > 0 AndAlso lVoltages(lPhase - 1) > 0 Then
                        DrawPhasor(g, lCenter, CSng(lRadius * lVoltages(lPhase - 1) / lMaxU), GetVoltageAngle(lPhase), s_PhaseColors(lPhase - 1), 3.0F, False, "U" & lPhase)
                    End If
                    If lMaxI > 0 AndAlso lCurrents(lPhase - 1) > 0 Then
                        DrawPhasor(g, lCenter, CSng(lRadius * 0.7 * lCurrents(lPhase - 1) / lMaxI), GetCurrentAngle(lPhase), s_PhaseColors(lPhase - 1), 1.5F, True, "I" & lPhase)
                    End If
                Next
            End If

            DrawLegend(g, New Rectangle(lDiagram.Right + 8, lDiagram.Top, lLegendWidth, lDiagram.Height))
        End Sub

        Private Sub DrawGrid(ByVal g As Graphics, ByVal aCenter As PointF, ByVal aRadius As Single)
            Using lPen As New Pen(Color.LightGray, 1.0F)
                g.DrawEllipse(lPen, aCenter.X - aRadius, aCenter.Y - aRadius, 2 * aRadius, 2 * aRadius)
                ' This inner ring at 0.7 of the radius matches the length of the largest current
                ' phasor.
                g.DrawEllipse(lPen, aCenter.X - aRadius * 0.7F, aCenter.Y - aRadius * 0.7F, 1.4F * aRadius, 1.4F * aRadius)
                lPen.DashStyle = DashStyle.Dot
                ' Twelve dotted spokes, one every 30°, so the 120° phase spacing falls on a spoke.
                For lAngle As Integer = 0 To 330 Step 30
                    Dim lEnd As PointF = PointAt(aCenter, aRadius, lAngle)
                    g.DrawLine(lPen, aCenter, lEnd)
                Next
            End Using
            ' The label font is one point smaller than the control font, but never below 6 pt.
            Using lFont As New Font(Me.Font.FontFamily, Math.Max(6.0F, Me.Font.Size - 1.0F))
                For lAngle As Integer = 0 To 270 Step 90
                    Dim lText As String = lAngle.ToString(CultureInfo.InvariantCulture) & "°"
                    Dim lTextSize As SizeF = g.MeasureString(lText, lFont)
                    ' Labels are placed through PointAt, so with FieldRotationFactor -1 the 90°
                    ' label moves below the center along with the phasors.
                    Dim lPoint As PointF = PointAt(aCenter, aRadius + 9.0F, lAngle)
                    g.DrawString(lText, lFont, Brushes.DimGray, lPoint.X - lTextSize.Width / 2.0F, lPoint.Y - lTextSize.Height / 2.0F)
                Next
            End Using
        End Sub

        Private Function PointAt(ByVal aCenter As PointF, ByVal aLength As Single, ByVal aAngle As Double) As PointF
            ' A negative factor flips the angle sign, which mirrors the diagram about the
            ' horizontal axis and turns counting clockwise. Any negative value acts like -1, and
            ' zero acts like 1.
            Dim lRadians As Double = aAngle * Math.PI / 180.0 * If(FieldRotationFactor < 0, -1, 1)
            ' Y is subtracted because screen Y grows downward. With factor 1, 0° therefore points
            ' right and 90° points up.
            Return New PointF(CSng(aCenter.X + aLength * Math.Cos(lRadians)), CSng(aCenter.Y - aLength * Math.Sin(lRadians)))
        End Function

        Private Sub DrawPhasor(ByVal g As Graphics, ByVal aCenter As PointF, ByVal aLength As Single, ByVal aAngle As Double, ByVal aColor As Color, ByVal aWidth As Single, ByVal aDashed As Boolean, ByVal aLabel As String)
            Dim lEnd As PointF = PointAt(aCenter, aLength, aAngle)
            Using lPen As New Pen(aColor, aWidth)
                If aDashed Then
                    lPen.DashStyle = DashStyle.Dash
                End If
                ' The filled arrow cap scales with the pen width, so voltage arrows come out
                ' larger than current arrows.
                lPen.CustomEndCap = New AdjustableArrowCap(4.0F, 5.0F, True)
                g.DrawLine(lPen, aCenter, lEnd)
            End Using
            ' The label sits 10 px beyond the tip along the same angle, centered on that point by
            ' its measured size.
            Dim lLabelPoint As PointF = PointAt(aCenter, aLength + 10.0F, aAngle)
            Using lBrush As New SolidBrush(aColor)
                Dim lTextSize As SizeF = g.MeasureString(aLabel, Me.Font)
                g.DrawString(aLabel, Me.Font, lBrush, lLabelPoint.X - lTextSize.Width / 2.0F, lLabelPoint.Y - lTextSize.Height / 2.0F)
            End Using
        End Sub

        Private Sub DrawLegend(ByVal g As Graphics, ByVal aBounds As Rectangle)
            ' A legend area 10 px wide or less is skipped.
            If aBounds.Width <= 10 Then
                Return
            End If
            Dim lLines As New List(Of KeyValuePair(Of String, Color))
            If m_HasData Then
                Dim lVoltages() As Double = {U1_Value, U2_Value, U3_Value}
                Dim lVoltageUnits() As String = {U1_Value_Unit, U2_Value_Unit, U3_Value_Unit}
                Dim lCurrents() As Double = {I1_Value, I2_Value, I3_Value}
                Dim lCurrentUnits() As String = {I1_Value_Unit, I2_Value_Unit, I3_Value_Unit}
                For lPhase As Integer = 1 To 3
                    ' Magnitudes use the current culture and the angle one decimal place. The
                    ' angle is the absolute one from U1, even when I2 or I3 reference their own
                    ' voltage.
                    lLines.Add(New KeyValuePair(Of String, Color)(String.Format(CultureInfo.CurrentCulture, "U{0} = {1}{2}  ∠{3:0.0}°", lPhase, FormatValue(lVoltages(lPhase - 1)), UnitText(lVoltageUnits(lPhase - 1)), GetVoltageAngle(lPhase)), s_PhaseColors(lPhase - 1)))
                    ' The primary value is the secondary value times the ratio. For example, 100 V
                    ' with factor 200 gives "primary 20000 V".
                    If U_Transformation_Factor > 0 AndAlso U_Transformation_Factor <> 1 Then
                        lLines.Add(New KeyValuePair(Of String, Color)(String.Format(CultureInfo.CurrentCulture, "   primary {0}{1}", FormatValue(lVoltages(lPhase - 1) * U_Transformation_Factor), UnitText(lVoltageUnits(lPhase - 1))), s_PhaseColors(lPhase - 1)))
                    End If
                Next
                For lPhase As Integer = 1 To 3
                    lLines.Add(New KeyValuePair(Of String, Color)(String.Format(CultureInfo.CurrentCulture, "I{0} = {1}{2}  ∠{3:0.0}°", lPhase, FormatValue(lCurrents(lPhase - 1)), UnitText(lCurrentUnits(lPhase - 1)), GetCurrentAngle(lPhase)), s_PhaseColors(lPhase - 1)))
                    If I_Transformation_Factor > 0 AndAlso I_Transformation_Factor <> 1 Then
                        lLines.Add(New KeyValuePair(Of String, Color)(String.Format(CultureInfo.CurrentCulture, "   primary {0}{1}", FormatValue(lCurrents(lPhase - 1) * I_Transformation_Factor), UnitText(lCurrentUnits(lPhase - 1))), s_PhaseColors(lPhase - 1)))
                    End If
                Next
                lLines.Add(New KeyValuePair(Of String, Color)(String.Format(CultureInfo.CurrentCulture, "IN = {0}{1}", FormatValue(In_Value), UnitText(In_Value_Unit)), Color.Black))
                lLines.Add(New KeyValuePair(Of String, Color)(String.Format(CultureInfo.CurrentCulture, "f = {0}{1}", FormatValue(Frequency_Value), UnitText(Frequency_Value_Unit)), Color.Black))
                If Not String.IsNullOrEmpty(m_FieldRotation) Then
                    lLines.Add(New KeyValuePair(Of String, Color)(m_FieldRotation, Color.Black))
                End If
            End If

            Dim lY As Single = aBounds.Top
            ' Each line is the font height plus 2 px of spacing.
            Dim lLineHeight As Single = Me.Font.GetHeight(g) + 2.0F
            For Each lLine As KeyValuePair(Of String, Color) In lLines
                ' Lines that do not fit are dropped, not scrolled. The loop stops at the first
                ' line that would cross the bottom, so the last entries (f, field rotation) are
                ' lost first.
                If lY + lLineHeight > aBounds.Bottom Then
                    Exit For
                End If
                Using lBrush As New SolidBrush(lLine.Value)
                    ' Drawing into a rectangle one line high cuts off any overflow of a long text
                    ' instead of letting it spill into the next line.
                    g.DrawString(lLine.Key, Me.Font, lBrush, New RectangleF(aBounds.Left, lY, aBounds.Width, lLineHeight))
                End Using
                lY += lLineHeight
            Next
        End Sub

        Private Shared Function FormatValue(ByVal aValue As Double) As String
            ' Up to three decimals with trailing zeros dropped: 230.5 gives "230.5" and 12.34567
            ' gives "12.346".
            Return aValue.ToString("0.###", CultureInfo.CurrentCulture)
        End Function

        Private Shared Function UnitText(ByVal aUnit As String) As String
            ' An empty or missing unit adds nothing, so no stray space follows the number.
            If String.IsNullOrEmpty(aUnit) Then
                Return String.Empty
            End If
            Return " " & aUnit
        End Function

#End Region

    End Class

End Namespace
