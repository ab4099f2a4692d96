' Stand-in for the chart control, written for MotorAutoSetup: a Control that keeps its chart
' areas, series, titles, legends and annotations and draws plainly: a white background, the
' titles' text and each series of each chart area as a line.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly DefaultColors As Color() = {
            Color.RoyalBlue, Color.OrangeRed, Color.SeaGreen, Color.DarkViolet, Color.Goldenrod, Color.Teal}

        Public ReadOnly Property ChartAreas As New ChartNamedElementCollection(Of ChartArea)
        Public ReadOnly Property Series As New ChartNamedElementCollection(Of Series)
        Public ReadOnly Property Titles As New ChartNamedElementCollection(Of Title)
        Public ReadOnly Property Legends As New ChartNamedElementCollection(Of Legend)
        Public ReadOnly Property Annotations As New ChartNamedElementCollection(Of Annotation)
        Public ReadOnly Property BorderSkin As New BorderSkin
        Public Property AntiAliasing As AntiAliasingStyles = AntiAliasingStyles.Graphics
        Public Property BorderlineColor As Color
        Public Property Palette As ChartColorPalette

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            Dim changed As Action = AddressOf OnContentChanged
            ChartAreas.Changed = changed
            Series.Changed = changed
            Titles.Changed = changed
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Private Sub OnContentChanged()
            For Each s As Series In Series
                s.Points.Changed = AddressOf Invalidate
            Next
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(Color.White)
            If AntiAliasing <> 0 Then g.SmoothingMode = SmoothingMode.AntiAlias
            DrawTitles(g)
            If ChartAreas.Count = 0 Then Return
            ' Areas share the space between the top and bottom title bands, one above another.
            Dim top As Single = Height * 0.1!, bottom As Single = Height * 0.9!
            Dim areaH As Single = (bottom - top) / ChartAreas.Count
            For a As Integer = 0 To ChartAreas.Count - 1
                Dim area As ChartArea = ChartAreas(a)
                Dim mine As New List(Of Series)
                For Each s As Series In Series
                    If s.ChartArea = area.Name OrElse (a = 0 AndAlso s.ChartArea = "") Then mine.Add(s)
                Next
                Dim hasY2 As Boolean = mine.Exists(Function(s) s.YAxisType = AxisType.Secondary AndAlso s.Points.Count > 0)
                Dim plot As New RectangleF(Width * 0.12!, top + areaH * a, Width * If(hasY2, 0.76!, 0.83!), areaH)
                DrawArea(g, area, mine, plot, hasY2)
            Next
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawTitles(g As Graphics)
            Dim autoY As Single = 2
            Using br As New SolidBrush(ForeColor)
                For Each t As Title In Titles
                    If String.IsNullOrEmpty(t.Text) Then Continue For
                    Dim p As ElementPosition = t.Position
                    Dim r As RectangleF
                    If p.Auto Then
                        r = New RectangleF(0, autoY, Width, Font.Height + 2)
                        autoY += Font.Height + 2
                    Else
                        r = New RectangleF(p.X * Width / 100, p.Y * Height / 100, p.Width * Width / 100, p.Height * Height / 100)
                    End If
                    Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    Dim state As GraphicsState = g.Save()
                    Dim angle As Integer = If(t.TextOrientation = TextOrientation.Rotated90, 90, If(t.TextOrientation = TextOrientation.Rotated270, 270, 0))
                    If angle <> 0 Then
                        ' Turn around the rectangle's centre and draw into the rectangle turned too.
                        g.TranslateTransform(r.X + r.Width / 2, r.Y + r.Height / 2)
                        g.RotateTransform(angle)
                        r = New RectangleF(-r.Height / 2, -r.Width / 2, r.Height, r.Width)
                    End If
                    g.DrawString(t.Text, Font, br, r, sf)
                    g.Restore(state)
                Next
            End Using
        End Sub

        Private Sub DrawArea(g As Graphics, area As ChartArea, mine As List(Of Series), plot As RectangleF, hasY2 As Boolean)
            g.DrawRectangle(Pens.Gray, plot.X, plot.Y, plot.Width, plot.Height)
            Dim logX As Boolean = area.AxisX.IsLogarithmic
            Dim xr = Range(mine, Function(s) True, Function(p) p.XValue, logX, False)
            Dim yr = Range(mine, Function(s) s.YAxisType <> AxisType.Secondary, Function(p) p.YValue, False, area.AxisY.IsStartedFromZero)
            Dim y2r = Range(mine, Function(s) s.YAxisType = AxisType.Secondary, Function(p) p.YValue, False, area.AxisY2.IsStartedFromZero)
            If xr Is Nothing Then Return
            DrawLabels(g, area, plot, xr, yr, y2r, logX, hasY2)
            Dim state As GraphicsState = g.Save()
            g.SetClip(plot)
            For i As Integer = 0 To mine.Count - 1
                Dim s As Series = mine(i)
                Dim yy = If(s.YAxisType = AxisType.Secondary, y2r, yr)
                If yy Is Nothing OrElse s.Points.Count < 2 Then Continue For
                Dim pts As New List(Of PointF)
                For Each p As DataPoint In s.Points
                    If Double.IsNaN(p.YValue) OrElse Double.IsInfinity(p.YValue) OrElse (logX AndAlso p.XValue <= 0) Then Continue For
                    Dim fx As Double = (If(logX, Math.Log10(p.XValue), p.XValue) - xr.Item1) / (xr.Item2 - xr.Item1)
                    Dim fy As Double = (p.YValue - yy.Item1) / (yy.Item2 - yy.Item1)
                    pts.Add(New PointF(CSng(plot.X + fx * plot.Width), CSng(plot.Bottom - fy * plot.Height)))
                Next
                If pts.Count < 2 Then Continue For
                Dim c As Color = If(s.Color.IsEmpty, DefaultColors(Series.IndexOf(s) Mod DefaultColors.Length), s.Color)
                Using pen As New Pen(c, 1.5!)
                    pen.DashStyle = If(s.BorderDashStyle = ChartDashStyle.Dash, DashStyle.Dash, If(s.BorderDashStyle = ChartDashStyle.Dot, DashStyle.Dot, DashStyle.Solid))
                    g.DrawLines(pen, pts.ToArray())
                End Using
            Next
            g.Restore(state)
        End Sub

        ' Writes each axis's lowest and highest value at its ends.
        Private Sub DrawLabels(g As Graphics, area As ChartArea, plot As RectangleF, xr As Tuple(Of Double, Double),
                               yr As Tuple(Of Double, Double), y2r As Tuple(Of Double, Double), logX As Boolean, hasY2 As Boolean)
            Using br As New SolidBrush(ForeColor)
                Dim fx As String = Fmt(area.AxisX), fy As String = Fmt(area.AxisY), fy2 As String = Fmt(area.AxisY2)
                Dim lo As Double = If(logX, Math.Pow(10, xr.Item1), xr.Item1), hi As Double = If(logX, Math.Pow(10, xr.Item2), xr.Item2)
                g.DrawString(lo.ToString(fx), Font, br, plot.X, plot.Bottom + 2)
                Dim t As String = hi.ToString(fx)
                g.DrawString(t, Font, br, plot.Right - g.MeasureString(t, Font).Width, plot.Bottom + 2)
                Dim right As New StringFormat With {.Alignment = StringAlignment.Far}
                If yr IsNot Nothing Then
                    g.DrawString(yr.Item2.ToString(fy), Font, br, plot.X - 2, plot.Y, right)
                    g.DrawString(yr.Item1.ToString(fy), Font, br, plot.X - 2, plot.Bottom - Font.Height, right)
                End If
                If hasY2 AndAlso y2r IsNot Nothing Then
                    g.DrawString(y2r.Item2.ToString(fy2), Font, br, plot.Right + 2, plot.Y)
                    g.DrawString(y2r.Item1.ToString(fy2), Font, br, plot.Right + 2, plot.Bottom - Font.Height)
                End If
            End Using
        End Sub

        Private Shared Function Fmt(axis As Axis) As String
            Return If(String.IsNullOrEmpty(axis.LabelStyle.Format), "G4", axis.LabelStyle.Format)
        End Function

        ' The lowest and highest value over the chosen series' points (log10 of them for a
        ' logarithmic axis), widened when flat; Nothing when there are no usable points.
        Private Shared Function Range(mine As List(Of Series), use As Func(Of Series, Boolean), value As Func(Of DataPoint, Double),
                                      logarithmic As Boolean, fromZero As Boolean) As Tuple(Of Double, Double)
            Dim lo As Double = Double.PositiveInfinity, hi As Double = Double.NegativeInfinity
            For Each s As Series In mine
                If Not use(s) Then Continue For
                For Each p As DataPoint In s.Points
                    Dim v As Double = value(p)
                    If logarithmic Then
                        If v <= 0 Then Continue For
                        v = Math.Log10(v)
                    End If
                    If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Continue For
                    lo = Math.Min(lo, v)
                    hi = Math.Max(hi, v)
                Next
            Next
            If lo > hi Then Return Nothing
            If fromZero Then
                lo = Math.Min(lo, 0)
                hi = Math.Max(hi, 0)
            End If
            If hi = lo Then
                lo -= 1
                hi += 1
            End If
            Return Tuple.Create(lo, hi)
        End Function

    End Class

End Namespace
