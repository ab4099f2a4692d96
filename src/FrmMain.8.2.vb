' Builds the single chart control ChartFFT in one of two layouts: a frequency plot with a
' logarithmic X axis and left and right Y axes, or a linear time plot with one Y axis. It also
' sets up the form's data holders and writes current-loop gains to a device over USB.
' CurrentLoop_load must run first, because it fills fdName, wdName, m_fdLoad and m_wdLoad, which
' the chart builders read, and it ends by drawing the time layout. FFT_Creater and WAVE_Creater
' each empty ChartFFT, rebuild it between BeginInit and EndInit, pass it to a styling method, and
' then call a refresh method with the matching data object. Btn_Decide_Click sends three parameter
' writes while holding COM_Lock and stops at the first write that fails.
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches ChartFFT to the frequency layout: one area "ChartArea1", a legend "Legend", two
    ''' FastLine series and four titles found by name. CreateLogGraph then fills in texts and grids,
    ''' and FFTGraphReflesh plots m_fdLoad, so CurrentLoop_load must already have run.
    ''' </summary>
    Private Sub FFT_Creater()
        ' graphTitle is a shared field that CreateLogGraph copies into the "Title" title, so it
        ' has to be set before that call.
        graphTitle = My.Resources.FFTDataGraphTitle
        'chartFFT
        Me.ChartFFT.Annotations.Clear()
        ' Chart collections need unique element names, so the old area, series, titles and legend
        ' are removed before same-named ones are added again; this lets the method run any number
        ' of times.
        Me.ChartFFT.ChartAreas.Clear()
        Me.ChartFFT.Series.Clear()
        Me.ChartFFT.Titles.Clear()
        Me.ChartFFT.Legends.Clear()
        ' Property changes between BeginInit and EndInit are batched, so the chart is not laid out
        ' again after every single assignment.
        CType(Me.ChartFFT, ISupportInitialize).BeginInit()

        Dim ChartFFT_ChartArea1 As New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim ChartFFT_Legend1 As New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim ChartFFT_Series1 As New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartFFT_Series2 As New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartFFT_Title1 As New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartFFT_Title2 As New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartFFT_Title3 As New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartFFT_Title4 As New System.Windows.Forms.DataVisualization.Charting.Title()

        Me.ChartFFT.AllowDrop = True
        Me.ChartFFT.AntiAliasing = System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles.Graphics
        Me.ChartFFT.BorderlineColor = System.Drawing.Color.Black
        Me.ChartFFT.BorderSkin.BackColor = System.Drawing.Color.Empty
        ChartFFT_ChartArea1.AxisX.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ' A logarithmic axis cannot show zero or negative values, so every X value that
        ' FFTGraphReflesh plots must be greater than zero.
        ChartFFT_ChartArea1.AxisX.IsLogarithmic = True
        ChartFFT_ChartArea1.AxisX.IsMarksNextToAxis = False
        ' Shows up to three decimals and at least one integer digit, for example 1234.5678 as
        ' "1234.568" and 0.5 as "0.5".
        ChartFFT_ChartArea1.AxisX.LabelStyle.Format = "#0.###"
        ' An interval or offset of 0 leaves the chart control to choose the spacing;
        ' IntervalAutoMode then decides how it is chosen.
        ChartFFT_ChartArea1.AxisX.LabelStyle.Interval = 0.0R
        ChartFFT_ChartArea1.AxisX.LabelStyle.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisX.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ' The major grid starts switched off here and is switched on again by CreateLogGraph, so
        ' the later call decides what is shown.
        ChartFFT_ChartArea1.AxisX.MajorGrid.Enabled = False
        ChartFFT_ChartArea1.AxisX.MajorGrid.Interval = 0.0R
        ChartFFT_ChartArea1.AxisX.MajorGrid.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisX.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartFFT_ChartArea1.AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartFFT_ChartArea1.AxisX.MajorTickMark.Interval = 0.0R
        ChartFFT_ChartArea1.AxisX.MajorTickMark.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisX.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorTickMark.Size = 2.0!
        ChartFFT_ChartArea1.AxisX.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ' On a logarithmic axis the chart control counts intervals in powers of the log base, so
        ' an interval of 1 gives one minor line and tick per decade.
        ChartFFT_ChartArea1.AxisX.MinorGrid.Interval = 1.0R
        ChartFFT_ChartArea1.AxisX.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartFFT_ChartArea1.AxisX.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartFFT_ChartArea1.AxisX.MinorTickMark.Enabled = True
        ChartFFT_ChartArea1.AxisX.MinorTickMark.Interval = 1.0R
        ChartFFT_ChartArea1.AxisX.MinorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ' This is the smallest X range the scroll buttons step by when the user has zoomed in; the
        ' time layout uses a finer 0.001.
        ChartFFT_ChartArea1.AxisX.ScaleView.SmallScrollMinSize = 0.01R
        ChartFFT_ChartArea1.AxisX.ScrollBar.ButtonStyle = System.Windows.Forms.DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        ChartFFT_ChartArea1.AxisX.ScrollBar.IsPositionedInside = False
        ChartFFT_ChartArea1.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartFFT_ChartArea1.AxisY.InterlacedColor = System.Drawing.Color.Black
        ' VariableCount lets the number of Y labels change with the chart's size, instead of
        ' keeping a fixed count.
        ChartFFT_ChartArea1.AxisY.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartFFT_ChartArea1.AxisY.IsMarksNextToAxis = False
        ChartFFT_ChartArea1.AxisY.LabelStyle.Format = "#0.##"
        ChartFFT_ChartArea1.AxisY.LabelStyle.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY.LabelStyle.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.LabelStyle.TruncatedLabels = True
        ChartFFT_ChartArea1.AxisY.MajorGrid.Enabled = False
        ChartFFT_ChartArea1.AxisY.MajorGrid.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY.MajorGrid.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartFFT_ChartArea1.AxisY.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartFFT_ChartArea1.AxisY.MajorTickMark.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY.MajorTickMark.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.MajorTickMark.Size = 2.0!
        ChartFFT_ChartArea1.AxisY.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartFFT_ChartArea1.AxisY.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartFFT_ChartArea1.AxisY.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartFFT_ChartArea1.AxisY.MinorTickMark.Enabled = True
        ChartFFT_ChartArea1.AxisY.MinorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartFFT_ChartArea1.AxisY.ScrollBar.ButtonStyle = System.Windows.Forms.DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        ChartFFT_ChartArea1.AxisY.ScrollBar.IsPositionedInside = False
        ' The right-hand axis gets the same label, grid and tick settings as the left one. It is
        ' only shown here, because the time layout leaves AxisY2 at its default.
        ChartFFT_ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.True
        ChartFFT_ChartArea1.AxisY2.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartFFT_ChartArea1.AxisY2.LabelStyle.Format = "#0.##"
        ChartFFT_ChartArea1.AxisY2.LabelStyle.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY2.LabelStyle.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY2.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY2.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY2.LabelStyle.TruncatedLabels = True
        ChartFFT_ChartArea1.AxisY2.MajorGrid.Enabled = False
        ChartFFT_ChartArea1.AxisY2.MajorGrid.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY2.MajorGrid.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY2.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY2.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY2.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartFFT_ChartArea1.AxisY2.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartFFT_ChartArea1.AxisY2.MajorTickMark.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY2.MajorTickMark.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY2.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY2.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY2.MajorTickMark.Size = 2.0!
        ChartFFT_ChartArea1.AxisY2.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartFFT_ChartArea1.AxisY2.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartFFT_ChartArea1.AxisY2.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartFFT_ChartArea1.AxisY2.MinorTickMark.Enabled = True
        ChartFFT_ChartArea1.AxisY2.MinorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartFFT_ChartArea1.AxisY2.ScrollBar.ButtonStyle = System.Windows.Forms.DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        ChartFFT_ChartArea1.AxisY2.ScrollBar.IsPositionedInside = False
        ChartFFT_ChartArea1.BackSecondaryColor = System.Drawing.Color.LightGray
        ChartFFT_ChartArea1.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ' Both cursors allow the user to drag a yellow selection box. The cursor snaps to steps of
        ' 0.1 along X and 10 along Y.
        ChartFFT_ChartArea1.CursorX.Interval = 0.1R
        ChartFFT_ChartArea1.CursorX.IsUserSelectionEnabled = True
        ChartFFT_ChartArea1.CursorX.SelectionColor = System.Drawing.Color.Yellow
        ChartFFT_ChartArea1.CursorY.Interval = 10.0R
        ChartFFT_ChartArea1.CursorY.IsUserSelectionEnabled = True
        ChartFFT_ChartArea1.CursorY.SelectionColor = System.Drawing.Color.Yellow
        ChartFFT_ChartArea1.IsSameFontSizeForAllAxes = True
        ' Each series refers to this name and to the legend name "Legend", so if either name is
        ' changed, the series must be changed to match.
        ChartFFT_ChartArea1.Name = "ChartArea1"
        Me.ChartFFT.ChartAreas.Add(ChartFFT_ChartArea1)
        ChartFFT_Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Top
        ChartFFT_Legend1.Name = "Legend"
        Me.ChartFFT.Legends.Add(ChartFFT_Legend1)
        Me.ChartFFT.Location = New System.Drawing.Point(13, 70)
        Me.ChartFFT.Name = "ChartFFT"
        Me.ChartFFT.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        ChartFFT_Series1.ChartArea = "ChartArea1"
        ChartFFT_Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        ChartFFT_Series1.Legend = "Legend"
        ' "L_Gain" and "L_Phase" last only until CreateLogGraph renames both series from fdName.
        ChartFFT_Series1.Name = "L_Gain"
        ' #VALX and #VALY are filled in with the point's X and Y values, and the chart control
        ' turns the characters \n into a line break in the tooltip.
        ChartFFT_Series1.ToolTip = "Freq.=#VALX\nG=#VALY"
        ChartFFT_Series2.ChartArea = "ChartArea1"
        ChartFFT_Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        ChartFFT_Series2.Legend = "Legend"
        ChartFFT_Series2.Name = "L_Phase"
        ChartFFT_Series2.ToolTip = "Freq.=#VALX\nP=#VALY"
        Me.ChartFFT.Series.Add(ChartFFT_Series1)
        Me.ChartFFT.Series.Add(ChartFFT_Series2)

        Me.ChartFFT.Size = New System.Drawing.Size(533, 316)
        Me.ChartFFT.TabIndex = 35
        Me.ChartFFT.Text = "ChartFFT"
        ' CreateLogGraph looks titles up by the names "Title", "XAxis", "YAxis" and "Y2Axis", so
        ' these names must stay as they are.
        ChartFFT_Title1.Name = "Title"
        ' With Auto off, positions are percentages of the chart's size. On the 533 by 316 chart, a
        ' height of 5 is about 16 pixels, placed 2% (about 6 pixels) below the top.
        ChartFFT_Title1.Position.Auto = False
        ChartFFT_Title1.Position.Height = 5.0!
        ChartFFT_Title1.Position.Width = 100.0!
        ChartFFT_Title1.Position.Y = 2.0!
        ChartFFT_Title1.Text = "Title"
        ChartFFT_Title2.Name = "XAxis"
        ChartFFT_Title2.Position.Auto = False
        ChartFFT_Title2.Position.Height = 5.0!
        ChartFFT_Title2.Position.Width = 100.0!
        ' Y 94 plus height 5 ends at 99%, which puts the X-axis caption along the bottom edge.
        ChartFFT_Title2.Position.Y = 94.0!
        ChartFFT_Title2.Text = "XAxis[Unit]"
        ChartFFT_Title3.Name = "YAxis"
        ChartFFT_Title3.Position.Auto = False
        ' A 5-wide, 100-high strip rotated 270 degrees holds the left caption at X 0. The right
        ' caption below uses X 95 so that its strip ends at 100%.
        ChartFFT_Title3.Position.Height = 100.0!
        ChartFFT_Title3.Position.Width = 5.0!
        ChartFFT_Title3.Text = "YAxis[Unit]"
        ChartFFT_Title3.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Rotated270
        ChartFFT_Title4.Name = "Y2Axis"
        ChartFFT_Title4.Position.Auto = False
        ChartFFT_Title4.Position.Height = 100.0!
        ChartFFT_Title4.Position.Width = 5.0!
        ChartFFT_Title4.Position.X = 95.0!
        ChartFFT_Title4.Text = "Y2Axis[Unit]"
        ChartFFT_Title4.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Rotated270
        Me.ChartFFT.Titles.Add(ChartFFT_Title1)
        Me.ChartFFT.Titles.Add(ChartFFT_Title2)
        Me.ChartFFT.Titles.Add(ChartFFT_Title3)
        Me.ChartFFT.Titles.Add(ChartFFT_Title4)
        ' EndInit applies the batched settings before CreateLogGraph reads and changes the titles
        ' and axes.
        CType(Me.ChartFFT, ISupportInitialize).EndInit()

        ' チャートの設定
        Me.CreateLogGraph(ChartFFT)
        ' Plots the stored frequency data into the newly built series. m_fdLoad must already
        ' exist, which CurrentLoop_load makes sure of.
        FFTGraphReflesh(m_fdLoad)

    End Sub

    '--------------------------------------------------------------------------
    ' システム名：CreateLogGraph
    ' 機能     ：像チャート作成処理
    ' 概要     ：
    ' 引数     ：chart
    ' 戻り値   ：なし
    '--------------------------------------------------------------------------
    Private Sub CreateLogGraph(ByRef chart As System.Windows.Forms.DataVisualization.Charting.Chart)

        'グラフのタイトル
        chart.Titles("Title").Text = graphTitle
        ' X軸
        chart.Titles("XAxis").Text = My.Resources.FFTGraphXAxisName
        ' Y軸(左軸)
        chart.Titles("YAxis").Text = My.Resources.FFTGraphYAxisName
        ' This replaces the Rotated270 set by FFT_Creater with a value read from resources; the
        ' same value is used for both Y captions.
        chart.Titles("YAxis").TextOrientation = My.Resources.GraphYAxisOrientation
        ' Y軸(右軸)
        chart.Titles("Y2Axis").Text = My.Resources.FFTGraphY2AxisName
        ' CreateLogGraph needs a title named "Y2Axis", which only FFT_Creater adds, so it cannot
        ' style the three-title time layout.
        chart.Titles("Y2Axis").TextOrientation = My.Resources.GraphYAxisOrientation

        ' These four settings override the grid switches FFT_Creater turned off, so the frequency
        ' plot ends up with major lines on every axis and minor lines on X.
        chart.ChartAreas(0).AxisX.MajorGrid.Enabled = True
        chart.ChartAreas(0).AxisX.MinorGrid.Enabled = True
        chart.ChartAreas(0).AxisY.MajorGrid.Enabled = True
        chart.ChartAreas(0).AxisY2.MajorGrid.Enabled = True

        '塗りつぶしの設定をする
        chart.ChartAreas(0).BackGradientStyle = DataVisualization.Charting.GradientStyle.DiagonalLeft

        '軸がデータの最小を最小とする
        chart.ChartAreas(0).AxisY.IsStartedFromZero = False
        ' With IsStartedFromZero off, each Y axis follows the data range. For example, phase
        ' values between 20 and 80 get an axis starting near 20 instead of 0.
        chart.ChartAreas(0).AxisY2.IsStartedFromZero = False

        '軸の自動間隔調整をONにする
        chart.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        ' This repeats the VariableCount mode already set for the Y axes and extends it to X.
        chart.ChartAreas(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        chart.ChartAreas(0).AxisY2.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount


        ' The chart must have at least fdName.Length series, and fdName must not be Nothing,
        ' because the loop reads its Length. CurrentLoop_load fills it with two labels, which
        ' matches the two series FFT_Creater adds.
        For i As Integer = 0 To fdName.Length - 1
            ' Renaming means later lookups by name must use the fdName labels, not "L_Gain" or
            ' "L_Phase".
            chart.Series(i).Name = fdName(i)
        Next
    End Sub

    '--------------------------------------------------------------------------
    ' システム名：Wave_Creater
    ' 機能     ：ウェーブフォームオシロのチャート作成処理
    ' 概要     ：
    ' 引数     ：なし
    ' 戻り値   ：なし
    '--------------------------------------------------------------------------
    Private Sub WAVE_Creater()
        ' WAVE_Creater switches the same ChartFFT control to the time layout. It differs from
        ' FFT_Creater in that it also clears DataBindings, uses a linear X axis, has no right axis
        ' and adds three titles.
        graphTitle = My.Resources.WaveDataGraphTitle
        'chartFFT
        Me.ChartFFT.DataBindings.Clear()
        ' As in FFT_Creater, the named elements are cleared so that "ChartArea1", "Legend" and the
        ' titles can be added again without a name clash.
        Me.ChartFFT.Annotations.Clear()
        Me.ChartFFT.ChartAreas.Clear()
        Me.ChartFFT.Series.Clear()
        Me.ChartFFT.Titles.Clear()
        Me.ChartFFT.Legends.Clear()
        CType(Me.ChartFFT, ISupportInitialize).BeginInit()

        Dim ChartFFT_ChartArea1 As New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim ChartFFT_Legend1 As New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim ChartFFT_Series1 As New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartFFT_Series2 As New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartFFT_Title1 As System.Windows.Forms.DataVisualization.Charting.Title
        Dim ChartFFT_Title2 As New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartFFT_Title3 As New System.Windows.Forms.DataVisualization.Charting.Title()
        ChartFFT_Title1 = New System.Windows.Forms.DataVisualization.Charting.Title()

        Me.ChartFFT.AllowDrop = True
        Me.ChartFFT.AntiAliasing = System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles.Graphics
        Me.ChartFFT.BorderlineColor = System.Drawing.Color.Black
        Me.ChartFFT.BorderSkin.BackColor = System.Drawing.Color.Empty

        ' IsLogarithmic is not set, so X stays linear and time values of zero can be plotted,
        ' unlike on the frequency layout.
        ChartFFT_ChartArea1.AxisX.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartFFT_ChartArea1.AxisX.LabelStyle.Format = "#0.###"
        ChartFFT_ChartArea1.AxisX.LabelStyle.Interval = 0.0R
        ChartFFT_ChartArea1.AxisX.LabelStyle.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisX.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorGrid.Enabled = False
        ChartFFT_ChartArea1.AxisX.MajorGrid.Interval = 0.0R
        ChartFFT_ChartArea1.AxisX.MajorGrid.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisX.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartFFT_ChartArea1.AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartFFT_ChartArea1.AxisX.MajorTickMark.Interval = 0.0R
        ChartFFT_ChartArea1.AxisX.MajorTickMark.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisX.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisX.MajorTickMark.Size = 2.0!
        ChartFFT_ChartArea1.AxisX.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartFFT_ChartArea1.AxisX.MinorTickMark.Enabled = True
        ChartFFT_ChartArea1.AxisX.MinorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ' Scroll steps here are ten times finer than the 0.01 used by the frequency layout.
        ChartFFT_ChartArea1.AxisX.ScaleView.SmallScrollMinSize = 0.001R
        ChartFFT_ChartArea1.AxisX.ScrollBar.ButtonStyle = System.Windows.Forms.DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        ChartFFT_ChartArea1.AxisX.ScrollBar.IsPositionedInside = False
        ChartFFT_ChartArea1.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartFFT_ChartArea1.AxisY.InterlacedColor = System.Drawing.Color.Black
        ' The Y labels are whole numbers, so 12.6 shows as "13".
        ChartFFT_ChartArea1.AxisY.LabelStyle.Format = "#0"
        ChartFFT_ChartArea1.AxisY.LabelStyle.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY.LabelStyle.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.LabelStyle.TruncatedLabels = True
        ChartFFT_ChartArea1.AxisY.MajorGrid.Enabled = False
        ChartFFT_ChartArea1.AxisY.MajorGrid.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY.MajorGrid.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartFFT_ChartArea1.AxisY.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartFFT_ChartArea1.AxisY.MajorTickMark.Interval = 0.0R
        ChartFFT_ChartArea1.AxisY.MajorTickMark.IntervalOffset = 0.0R
        ChartFFT_ChartArea1.AxisY.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ChartFFT_ChartArea1.AxisY.MajorTickMark.Size = 2.0!
        ChartFFT_ChartArea1.AxisY.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartFFT_ChartArea1.AxisY.MinorTickMark.Enabled = True
        ChartFFT_ChartArea1.AxisY.MinorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartFFT_ChartArea1.AxisY.ScrollBar.ButtonStyle = System.Windows.Forms.DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        ChartFFT_ChartArea1.AxisY.ScrollBar.IsPositionedInside = False
        ChartFFT_ChartArea1.BackSecondaryColor = System.Drawing.Color.LightGray
        ChartFFT_ChartArea1.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ' The X cursor snaps to steps of 0.01 here, compared with 0.1 on the frequency layout.
        ChartFFT_ChartArea1.CursorX.Interval = 0.01R
        ChartFFT_ChartArea1.CursorX.IsUserSelectionEnabled = True
        ChartFFT_ChartArea1.CursorX.SelectionColor = System.Drawing.Color.Yellow
        ChartFFT_ChartArea1.CursorY.Interval = 10.0R
        ChartFFT_ChartArea1.CursorY.IsUserSelectionEnabled = True
        ChartFFT_ChartArea1.CursorY.SelectionColor = System.Drawing.Color.Yellow
        ChartFFT_ChartArea1.IsSameFontSizeForAllAxes = True
        ChartFFT_ChartArea1.Name = "ChartArea1"
        Me.ChartFFT.ChartAreas.Add(ChartFFT_ChartArea1)

        ChartFFT_Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Top
        ChartFFT_Legend1.Name = "Legend"
        ' Legend entries longer than about 40 characters wrap onto the next line instead of
        ' widening the legend.
        ChartFFT_Legend1.TextWrapThreshold = 40
        Me.ChartFFT.Legends.Add(ChartFFT_Legend1)

        Me.ChartFFT.Location = New System.Drawing.Point(13, 70)
        Me.ChartFFT.Name = "ChartFFT"
        Me.ChartFFT.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None

        ChartFFT_Series1.ChartArea = "ChartArea1"
        ChartFFT_Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        ChartFFT_Series1.Legend = "Legend"
        ' These two names are not renamed from wdName in this method.
        ChartFFT_Series1.Name = "L_Motor"
        ChartFFT_Series1.ToolTip = "Time=#VALX\nI1=#VALY"

        ChartFFT_Series2.ChartArea = "ChartArea1"
        ChartFFT_Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        ChartFFT_Series2.Legend = "Legend"
        ChartFFT_Series2.Name = "L_Torque"
        ChartFFT_Series2.ToolTip = "Time=#VALX\nI2=#VALY"

        Me.ChartFFT.Series.Add(ChartFFT_Series1)
        Me.ChartFFT.Series.Add(ChartFFT_Series2)

        Me.ChartFFT.Size = New System.Drawing.Size(533, 316)
        Me.ChartFFT.TabIndex = 35
        ' Only the Text changes to "ChartWave". Name stays "ChartFFT", so code that finds the
        ' control by name still finds it.
        Me.ChartFFT.Text = "ChartWave"

        ChartFFT_Title1.Name = "Title"
        ChartFFT_Title1.Position.Auto = False
        ' The captions here use 4% instead of 5%, which is about 13 pixels of the 316-pixel
        ' height.
        ChartFFT_Title1.Position.Height = 4.0!
        ChartFFT_Title1.Position.Width = 100.0!
        ChartFFT_Title1.Position.Y = 2.0!
        ChartFFT_Title1.Text = "Result of tuuning"

        ChartFFT_Title2.Name = "XAxis"
        ChartFFT_Title2.Position.Auto = False
        ChartFFT_Title2.Position.Height = 4.0!
        ChartFFT_Title2.Position.Width = 100.0!
        ChartFFT_Title2.Position.Y = 94.0!
        ChartFFT_Title2.Text = "XAxis[Unit]"

        ChartFFT_Title3.Name = "YAxis"
        ChartFFT_Title3.Position.Auto = False
        ChartFFT_Title3.Position.Height = 100.0!
        ChartFFT_Title3.Position.Width = 4.0!
        ChartFFT_Title3.Text = "Current[%]"
        ChartFFT_Title3.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Rotated270

        Me.ChartFFT.Titles.Add(ChartFFT_Title1)
        Me.ChartFFT.Titles.Add(ChartFFT_Title2)
        ' Only three titles are added, with none named "Y2Axis", which is why CreateLineGraph is
        ' called instead of CreateLogGraph.
        Me.ChartFFT.Titles.Add(ChartFFT_Title3)

        ' EndInit must run before CreateLineGraph, so that the styling works on the finished
        ' chart.
        CType(Me.ChartFFT, ISupportInitialize).EndInit()

        ' チャートの設定
        CreateLineGraph(ChartFFT)

        ' Plots the stored waveform into the new series. m_wdLoad must already exist, and
        ' CurrentLoop_load creates it just before calling WAVE_Creater.
        WaveGraphReflesh(m_wdLoad)

    End Sub

    ''' <summary>
    ''' CurrentLoop_load prepares the form's shared state in the order the chart builders need it:
    ''' series labels first, then the sample interval, then the data objects, then the button state,
    ''' and finally the time-layout chart.
    ''' </summary>
    Private Sub CurrentLoop_load()
        ' New String(1) {} makes two elements, indexes 0 and 1, one for each series that
        ' CreateLogGraph renames.
        fdName = New String(1) {}
        fdName(0) = My.Resources.FFTDataActualGainLabel
        fdName(1) = My.Resources.FFTDataActualPhaseLabel

        wdName = New String(1) {}
        wdName(0) = My.Resources.WaveDataNameMeasureCh0
        wdName(1) = My.Resources.WaveDataNameMeasureCh1

        RD.Initialize()
        ' WAVE_Creater, which runs at the end of this method, replaces this title with the
        ' waveform title.
        graphTitle = My.Resources.FFTDataGraphTitle

        'サンプル間隔初期化
        If (Series.ModeA6) Then
            ' The chosen interval is passed to both FFTData objects below, and the progress bar
            ' maximum changes together with it, to 155 in this branch and 123 otherwise.
            sample_cycle_fdt = FFT_TIME_UNIT_A6
            'パラメータ取得のプログレスバー
            ProgressBar.Maximum = 155
        Else
            sample_cycle_fdt = FFT_TIME_UNIT
            'パラメータ取得のプログレスバー
            ProgressBar.Maximum = 123
        End If
        'FFTグラフ初期化
        m_fdLoad = New FFTData(sample_cycle_fdt, 4096)

        ' This is a separate object made with the same arguments as m_fdLoad. Both FFTData objects
        ' and m_wdLoad are created before WAVE_Creater runs, because the refresh calls read them.
        debug_m_fdLoad = New FFTData(sample_cycle_fdt, 4096)
        ' ウェーブフォームオシロ初期化
        m_wdLoad = New WaveData(sample_cycle, 1, WAVE_DATA_NOMAX)
        'ボタン関連初期化
        Makermode_Visible(MakerMode)

        ' Manual gain tuning starts disabled.
        Grp_Manual_GainTune.Enabled = False
        'グラフの枠作成
        WAVE_Creater()
    End Sub

    ''' <summary>
    ''' Btn_Decide_Click reads two gains from text boxes and writes three parameters through
    ''' Usb.DriverAccess with command &amp;H617. It saves them with COM_EEPUser and sets
    ''' GainWrite_flg only when every write succeeds.
    ''' </summary>
    Private Sub Btn_Decide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Decide.Click

        ' SndBuf holds one request and RcvBuf holds its reply. Both are emptied between writes, so
        ' each request starts with only its own six bytes.
        Dim SndBuf As New List(Of Byte)
        Dim RcvBuf As New List(Of Byte)
        ' Despite its name, errCd first means "connected" and later means "the write failed",
        ' because the result of DriverAccess is negated.
        Dim errCd As Boolean
        Dim Byte1 As Byte, Byte2 As Byte, Byte3 As Byte, Byte4 As Byte

        ' Connection returns True when the device can be reached. Only then are the text boxes
        ' read.
        errCd = Usb.Connection()
        If errCd Then
            Dim propGain As Integer, inteGain As Integer
            ' The text is parsed before COM_Lock is taken, so the early Exit Sub on bad input has
            ' no lock to release.
            Try
                propGain = CInt(Txtbx_Cur_prop_gain2.Text)
                inteGain = CInt(Txtbx_Cur_inte_gain2.Text)
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                MsgBox("Parameter writing failed.", MsgBoxStyle.Critical)
                Exit Sub
            End Try
            '排他制御スタート
            COM_Lock(True)
            ' The Finally block releases COM_Lock on every exit, including each Exit Sub and any
            ' exception thrown by a driver call.
            Try
                ' Each request is two header bytes followed by four value bytes. The second header
                ' byte, &HD, &HE or &HC, is the only header difference between the three writes.
                SndBuf.Add(&H9)
                SndBuf.Add(&HD)
                ' CInt above rejects text that is not a number or does not fit an Integer. It rounds
                ' fractions to the nearest even integer, so "2.5" is sent as 2 and "3.5" as 4.
                Void = UTY_LtoB(propGain, Byte1, Byte2, Byte3, Byte4)
                ' The four bytes from UTY_LtoB are added as Byte4, Byte3, Byte2, Byte1. All three
                ' writes use this same order.
                SndBuf.Add(Byte4)
                SndBuf.Add(Byte3)
                SndBuf.Add(Byte2)
                SndBuf.Add(Byte1)
                ' DriverAccess returns True on success, so after Not, errCd is True only when this
                ' write failed.
                errCd = Not Usb.DriverAccess(&H617, 0, SndBuf, RcvBuf)
                If errCd Then
                    MsgBox("Communication error." & vbCrLf & "Parameter writing failed.", MsgBoxStyle.Critical)
                    ' A failed write skips the remaining writes, COM_EEPUser and the flag. Writes
                    ' that have already been sent stay on the device.
                    Exit Sub
                End If
                ' Clearing both lists keeps the first request's bytes and reply out of the second
                ' request.
                SndBuf.Clear()
                RcvBuf.Clear()
                SndBuf.Add(&H9)
                SndBuf.Add(&HE)
                ' The second write sends the integral gain, under header byte &HE.
                Void = UTY_LtoB(inteGain, Byte1, Byte2, Byte3, Byte4)
                SndBuf.Add(Byte4)
                SndBuf.Add(Byte3)
                SndBuf.Add(Byte2)
                SndBuf.Add(Byte1)
                errCd = Not Usb.DriverAccess(&H617, 0, SndBuf, RcvBuf)
                If errCd Then
                    MsgBox("Communication error." & vbCrLf & "Parameter writing failed.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                SndBuf.Clear()
                RcvBuf.Clear()
                SndBuf.Add(&H9)
                SndBuf.Add(&HC)
                ' The third write always sends 0, whatever the text boxes hold.
                Void = UTY_LtoB(0, Byte1, Byte2, Byte3, Byte4)
                SndBuf.Add(Byte4)
                SndBuf.Add(Byte3)
                SndBuf.Add(Byte2)
                SndBuf.Add(Byte1)
                errCd = Not Usb.DriverAccess(&H617, 0, SndBuf, RcvBuf)
                If errCd Then
                    MsgBox("Communication error." & vbCrLf & "Parameter writing failed.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                ' COM_EEPUser runs only after all three writes have succeeded.
                COM_EEPUser()
                MsgBox("Parameter writing completed.", MsgBoxStyle.OkOnly)
                ' GainWrite_flg is set only on this full-success path. Every failure leaves it
                ' unchanged.
                GainWrite_flg = True
            Finally
                ' The lock is released here, after COM_EEPUser and the message box have returned.
                COM_Lock(False)
            End Try
        Else
            ' This message is shown when Connection fails, before anything has been parsed or
            ' sent.
            MsgBox("Communication error." & vbCrLf & "Parameter writing failed.", MsgBoxStyle.Critical)
        End If

    End Sub

End Class
