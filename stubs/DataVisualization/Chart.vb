' Stand-in for the chart control, written for MotorAutoSetup: a Control that keeps its chart
' areas, series, titles, legends and annotations and draws plainly: a white background, the
' titles' text, each series of each chart area as a line and each visible callout. A mouse drag
' over a chart area whose cursor allows selection zooms its axes to the dragged range.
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

        ' Where each chart area was drawn last and the ranges its axes showed.
        Private ReadOnly Plots As New List(Of PlotLayout)
        ' The area a mouse drag is selecting in, Nothing when no drag is on, and the drag's ends.
        Private dragPlot As PlotLayout
        Private dragStart, dragEnd As Point

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            Dim changed As Action = AddressOf OnContentChanged
            ChartAreas.Changed = changed
            Series.Changed = changed
            Titles.Changed = changed
            Annotations.Changed = changed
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
            For Each an As Annotation In Annotations
                an.Changed = AddressOf Invalidate
            Next
            For Each area As ChartArea In ChartAreas
                For Each axis As Axis In {area.AxisX, area.AxisY, area.AxisY2}
                    axis.ScaleView.Changed = AddressOf Invalidate
                Next
            Next
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(Color.White)
            If AntiAliasing <> 0 Then g.SmoothingMode = SmoothingMode.AntiAlias
            DrawTitles(g)
            Plots.Clear()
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
            DrawCallouts(g)
            If dragPlot IsNot Nothing Then
                Dim sel As RectangleF = Selection()
                Dim c As Color = dragPlot.Area.CursorX.SelectionColor
                Using br As New SolidBrush(Color.FromArgb(96, c)), pen As New Pen(c)
                    g.FillRectangle(br, sel)
                    g.DrawRectangle(pen, sel.X, sel.Y, sel.Width, sel.Height)
                End Using
            End If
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
            Dim xr = Zoomed(area.AxisX, Range(mine, Function(s) True, Function(p) p.XValue, logX, False))
            Dim yr = Zoomed(area.AxisY, Range(mine, Function(s) s.YAxisType <> AxisType.Secondary, Function(p) p.YValue, False, area.AxisY.IsStartedFromZero))
            Dim y2r = Zoomed(area.AxisY2, Range(mine, Function(s) s.YAxisType = AxisType.Secondary, Function(p) p.YValue, False, area.AxisY2.IsStartedFromZero))
            If xr Is Nothing Then Return
            Dim layout As New PlotLayout With {.Area = area, .Series = mine, .Plot = plot, .XRange = xr, .YRange = yr, .Y2Range = y2r}
            Plots.Add(layout)
            DrawLabels(g, area, plot, xr, yr, y2r, logX, hasY2)
            Dim state As GraphicsState = g.Save()
            g.SetClip(plot)
            For i As Integer = 0 To mine.Count - 1
                Dim s As Series = mine(i)
                If s.Points.Count < 2 Then Continue For
                Dim pts As New List(Of PointF)
                For Each p As DataPoint In s.Points
                    Dim pixel As PointF? = layout.ToPixel(p.XValue, p.YValue, s.YAxisType = AxisType.Secondary)
                    If pixel.HasValue Then pts.Add(pixel.Value)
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

        ' Draws each visible callout in a thin box beside its anchor: the data point it is tied to,
        ' else (AnchorX, AnchorY) on the first area's axes, while the anchor is in view. Its Alignment
        ' says where the anchor is on the box: TopLeft puts the box below and right of it,
        ' MiddleCenter over it.
        Private Sub DrawCallouts(g As Graphics)
            If Plots.Count = 0 Then Return
            For Each an As Annotation In Annotations
                Dim callout As CalloutAnnotation = TryCast(an, CalloutAnnotation)
                If callout Is Nothing OrElse Not callout.Visible Then Continue For
                Dim layout As PlotLayout = Plots(0)
                Dim x As Double = callout.AnchorX, y As Double = callout.AnchorY, secondary As Boolean = False
                For Each plot As PlotLayout In Plots
                    Dim s As Series = plot.Series.Find(Function(one) one.Points.Contains(callout.AnchorDataPoint))
                    If s Is Nothing Then Continue For
                    layout = plot
                    x = callout.AnchorDataPoint.XValue
                    y = callout.AnchorDataPoint.YValue
                    secondary = s.YAxisType = AxisType.Secondary
                Next
                Dim anchor As PointF? = layout.ToPixel(x, y, secondary)
                Dim view As RectangleF = RectangleF.Inflate(layout.Plot, 1, 1)
                If Not anchor.HasValue OrElse Not view.Contains(anchor.Value) Then Continue For
                Dim f As Font = If(callout.Font, Font)
                Dim size As SizeF = g.MeasureString(callout.Text, f) + New SizeF(4, 4)
                Dim box As New RectangleF(anchor.Value, size)
                Dim a As Integer = callout.Alignment
                ' The numbers of ContentAlignment: 1/16/256 left, 2/32/512 centre, 4/64/1024 right;
                ' up to 4 top, up to 64 middle, the rest bottom.
                If (a And &H111) <> 0 Then box.X += 6 Else If (a And &H222) <> 0 Then box.X -= size.Width / 2 Else box.X -= size.Width + 6
                If a <= 4 Then box.Y += 6 Else If a <= 64 Then box.Y -= size.Height / 2 Else box.Y -= size.Height + 6
                box.X = Math.Max(0, Math.Min(box.X, Width - size.Width - 1))
                box.Y = Math.Max(0, Math.Min(box.Y, Height - size.Height - 1))
                g.FillRectangle(Brushes.White, box)
                g.DrawRectangle(Pens.Black, box.X, box.Y, box.Width, box.Height)
                Using br As New SolidBrush(ForeColor)
                    g.DrawString(callout.Text, f, br, box.X + 2, box.Y + 2)
                End Using
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            dragPlot = Plots.Find(Function(p) p.Plot.Contains(e.Location) AndAlso
                                      (p.Area.CursorX.IsUserSelectionEnabled OrElse p.Area.CursorY.IsUserSelectionEnabled))
            dragStart = e.Location
            dragEnd = e.Location
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If dragPlot Is Nothing Then Return
            dragEnd = e.Location
            Invalidate()
        End Sub

        ' Zooms the dragged area's X axis to the selection's width (CursorX), and its Y and Y2 axes
        ' to its height (CursorY). A drag of under 3 pixels on an axis leaves that axis as it is.
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If dragPlot Is Nothing Then Return
            Dim sel As RectangleF = Selection()
            Dim layout As PlotLayout = dragPlot, plot As RectangleF = dragPlot.Plot, area As ChartArea = dragPlot.Area
            dragPlot = Nothing
            If area.CursorX.IsUserSelectionEnabled AndAlso sel.Width >= 3 Then
                area.AxisX.ScaleView.View = Part(layout.XRange, (sel.Left - plot.Left) / plot.Width, (sel.Right - plot.Left) / plot.Width)
            End If
            If area.CursorY.IsUserSelectionEnabled AndAlso sel.Height >= 3 Then
                Dim lo As Double = (plot.Bottom - sel.Bottom) / plot.Height, hi As Double = (plot.Bottom - sel.Top) / plot.Height
                If layout.YRange IsNot Nothing Then area.AxisY.ScaleView.View = Part(layout.YRange, lo, hi)
                If layout.Y2Range IsNot Nothing Then area.AxisY2.ScaleView.View = Part(layout.Y2Range, lo, hi)
            End If
            Invalidate()
        End Sub

        ' The dragged rectangle within its area's plot, across the whole plot on an axis that can't be selected.
        Private Function Selection() As RectangleF
            Dim plot As RectangleF = dragPlot.Plot
            Dim sel As RectangleF = RectangleF.FromLTRB(Math.Min(dragStart.X, dragEnd.X), Math.Min(dragStart.Y, dragEnd.Y),
                                                        Math.Max(dragStart.X, dragEnd.X), Math.Max(dragStart.Y, dragEnd.Y))
            If Not dragPlot.Area.CursorX.IsUserSelectionEnabled Then sel = RectangleF.FromLTRB(plot.Left, sel.Top, plot.Right, sel.Bottom)
            If Not dragPlot.Area.CursorY.IsUserSelectionEnabled Then sel = RectangleF.FromLTRB(sel.Left, plot.Top, sel.Right, plot.Bottom)
            Return RectangleF.Intersect(sel, plot)
        End Function

        ' The part of a range between two fractions of it.
        Private Shared Function Part(r As Tuple(Of Double, Double), lo As Double, hi As Double) As Tuple(Of Double, Double)
            Return Tuple.Create(r.Item1 + lo * (r.Item2 - r.Item1), r.Item1 + hi * (r.Item2 - r.Item1))
        End Function

        ' An axis's zoomed range in place of its data's, where it has data and a zoom.
        Private Shared Function Zoomed(axis As Axis, r As Tuple(Of Double, Double)) As Tuple(Of Double, Double)
            Return If(r Is Nothing, Nothing, If(axis.ScaleView.View, r))
        End Function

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

        ' An area as drawn last: its plot rectangle, its series and the ranges its axes showed.
        Private Class PlotLayout
            Public Area As ChartArea
            Public Series As List(Of Series)
            Public Plot As RectangleF
            Public XRange, YRange, Y2Range As Tuple(Of Double, Double)

            ' The pixel of a value on the X axis and on the Y or Y2 axis; Nothing where it can't be drawn.
            Public Function ToPixel(x As Double, y As Double, secondary As Boolean) As PointF?
                Dim yr As Tuple(Of Double, Double) = If(secondary, Y2Range, YRange)
                Dim logX As Boolean = Area.AxisX.IsLogarithmic
                If yr Is Nothing OrElse Double.IsNaN(y) OrElse Double.IsInfinity(y) OrElse (logX AndAlso x <= 0) Then Return Nothing
                If logX Then x = Math.Log10(x)
                Return New PointF(CSng(Plot.X + (x - XRange.Item1) / (XRange.Item2 - XRange.Item1) * Plot.Width),
                                  CSng(Plot.Bottom - (y - yr.Item1) / (yr.Item2 - yr.Item1) * Plot.Height))
            End Function
        End Class

    End Class

End Namespace
