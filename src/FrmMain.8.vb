' Builds the one chart control, ChartFFT, in one of two layouts: a gain/phase plot against a
' logarithmic frequency axis, or a current plot against a linear time axis. It also prepares the
' current-loop screen's data buffers and writes manually entered current-loop gains to the drive
' over USB. CurrentLoop_load fills the label arrays, picks the sample period and progress-bar
' length from the axis type, and allocates the FFT and wave buffers. It then calls WAVE_Creater,
' so the screen opens on the time plot. Each chart builder empties every ChartFFT collection,
' rebuilds it between BeginInit and EndInit, and then calls a helper and a refresh routine that
' plot the stored data. Btn_Decide_Click sends three parameter writes in a fixed order while the
' communication lock is held.
Imports System.IO.File
Imports MotorAutoSetup.FileControl
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Dll Functions "
    ''' <summary>
    ''' Splits an Integer into four bytes returned through the ByRef arguments. Callers here pass
    ''' their variables in the order 3, 2, 1, 0 and then send them as 0, 1, 2, 3, so the byte
    ''' returned in the last argument goes out first. The Short result is discarded into Void.
    ''' </summary>
    Declare Function UTY_LtoB Lib "fft.dll" (ByVal L As Integer, ByRef a As Byte, ByRef B As Byte, _
                                             ByRef c As Byte, ByRef D As Byte) As Short
#End Region

#Region " Controls "
#End Region

#Region " Variable Defines "

#End Region

#Region " A6SG Loading "
#End Region

#Region " Variable Defines "
#End Region

#Region " Wave Data Management Functions & Defines "

#End Region

#Region " FFT Analysis functions "
#End Region

#Region " FFT Data Management Functions "

    ''' <summary>
    ''' Rebuilds ChartFFT as the frequency plot. Every collection is cleared first so that repeated
    ''' calls, or a switch back from the wave layout, never leave duplicate areas, series or titles.
    ''' The names given here ("ChartArea1", "Legend", "Title", "XAxis", "YAxis", "Y2Axis") are the
    ''' keys that the series and CreateLogGraph use to find these objects, so renaming any of them
    ''' breaks those lookups.
    ''' </summary>
    Private Sub FFT_Creater()
        graphTitle = My.Resources.FFTDataGraphTitle
        ChartFFT.Annotations.Clear()
        ChartFFT.ChartAreas.Clear()
        ChartFFT.Series.Clear()
        ChartFFT.Titles.Clear()
        ChartFFT.Legends.Clear()
        ' All properties are set between BeginInit and EndInit so the chart does not lay itself
        ' out again after every single assignment.
        CType(ChartFFT, ISupportInitialize).BeginInit()
        Dim ca As New ChartArea
        Dim l As New Legend
        Dim s0 As New Series
        Dim s1 As New Series
        Dim t1 As New Title
        Dim t2 As New Title
        Dim t3 As New Title
        Dim t4 As New Title
        '
        ' ChartFFT
        '
        Me.ChartFFT.AllowDrop = True
        Me.ChartFFT.AntiAliasing = AntiAliasingStyles.Graphics
        Me.ChartFFT.BorderlineColor = Color.Black
        Me.ChartFFT.BorderSkin.BackColor = Color.Empty
        '
        'ChartFFT.ChartAreas
        '
        ca.AxisX.Enabled = AxisEnabled.True
        ' The frequency axis is logarithmic, so the chart cannot place X values of zero or below
        ' on it; the frequency data plotted here must start above zero.
        ca.AxisX.IsLogarithmic = True
        ca.AxisX.IsMarksNextToAxis = False
        ca.AxisX.LabelStyle.Format = "#0.###"
        ca.AxisX.LabelStyle.Interval = Nothing
        ca.AxisX.LabelStyle.IntervalOffset = Nothing
        ca.AxisX.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisX.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ca.AxisX.MajorGrid.Enabled = False
        ca.AxisX.MajorGrid.Interval = Nothing
        ca.AxisX.MajorGrid.IntervalOffset = Nothing
        ca.AxisX.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisX.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ca.AxisX.MajorGrid.LineColor = Color.Gray
        ca.AxisX.MajorGrid.LineDashStyle = ChartDashStyle.Dash
        ca.AxisX.MajorTickMark.Interval = Nothing
        ca.AxisX.MajorTickMark.IntervalOffset = Nothing
        ca.AxisX.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisX.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ca.AxisX.MajorTickMark.Size = 2.0!
        ca.AxisX.MajorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ' Minor grid lines and minor tick marks are only given an interval on this X axis; in the
        ' wave layout they keep the chart's automatic spacing.
        ca.AxisX.MinorGrid.Interval = 1
        ca.AxisX.MinorGrid.LineColor = Color.DarkGray
        ca.AxisX.MinorGrid.LineDashStyle = ChartDashStyle.Dot
        ca.AxisX.MinorTickMark.Enabled = True
        ca.AxisX.MinorTickMark.Interval = 1
        ca.AxisX.MinorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ' The smallest scroll step is 0.01 here, against 0.001 in the wave layout, which suits the
        ' coarser units of the frequency axis.
        ca.AxisX.ScaleView.SmallScrollMinSize = 0.01
        ca.AxisX.ScrollBar.ButtonStyle = ScrollBarButtonStyles.SmallScroll
        ca.AxisX.ScrollBar.IsPositionedInside = False
        ca.AxisY.Enabled = AxisEnabled.True
        ca.AxisY.InterlacedColor = Color.Black
        ca.AxisY.IntervalAutoMode = IntervalAutoMode.VariableCount
        ca.AxisY.IsMarksNextToAxis = False
        ca.AxisY.LabelStyle.Format = "#0.##"
        ca.AxisY.LabelStyle.Interval = Nothing
        ca.AxisY.LabelStyle.IntervalOffset = Nothing
        ca.AxisY.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY.LabelStyle.TruncatedLabels = True
        ca.AxisY.MajorGrid.Enabled = False
        ca.AxisY.MajorGrid.Interval = Nothing
        ca.AxisY.MajorGrid.IntervalOffset = Nothing
        ca.AxisY.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY.MajorGrid.LineColor = Color.Gray
        ca.AxisY.MajorGrid.LineDashStyle = ChartDashStyle.Dash
        ca.AxisY.MajorTickMark.Interval = Nothing
        ca.AxisY.MajorTickMark.IntervalOffset = Nothing
        ca.AxisY.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY.MajorTickMark.Size = 2.0!
        ca.AxisY.MajorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ca.AxisY.MinorGrid.LineColor = Color.DarkGray
        ca.AxisY.MinorGrid.LineDashStyle = ChartDashStyle.Dash
        ca.AxisY.MinorTickMark.Enabled = True
        ca.AxisY.MinorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ca.AxisY.ScrollBar.ButtonStyle = ScrollBarButtonStyles.SmallScroll
        ca.AxisY.ScrollBar.IsPositionedInside = False
        ' The secondary Y axis gets the same label format, grid and tick styling as the primary
        ' one, and the "Y2Axis" title is placed at its right edge.
        ca.AxisY2.Enabled = AxisEnabled.True
        ca.AxisY2.IntervalAutoMode = IntervalAutoMode.VariableCount
        ca.AxisY2.LabelStyle.Format = "#0.##"
        ca.AxisY2.LabelStyle.Interval = Nothing
        ca.AxisY2.LabelStyle.IntervalOffset = Nothing
        ca.AxisY2.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY2.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY2.LabelStyle.TruncatedLabels = True
        ca.AxisY2.MajorGrid.Enabled = False
        ca.AxisY2.MajorGrid.Interval = Nothing
        ca.AxisY2.MajorGrid.IntervalOffset = Nothing
        ca.AxisY2.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY2.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY2.MajorGrid.LineColor = Color.Gray
        ca.AxisY2.MajorGrid.LineDashStyle = ChartDashStyle.Dash
        ca.AxisY2.MajorTickMark.Interval = Nothing
        ca.AxisY2.MajorTickMark.IntervalOffset = Nothing
        ca.AxisY2.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY2.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY2.MajorTickMark.Size = 2.0!
        ca.AxisY2.MajorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ca.AxisY2.MinorGrid.LineColor = Color.DarkGray
        ca.AxisY2.MinorGrid.LineDashStyle = ChartDashStyle.Dash
        ca.AxisY2.MinorTickMark.Enabled = True
        ca.AxisY2.MinorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ca.AxisY2.ScrollBar.ButtonStyle = ScrollBarButtonStyles.SmallScroll
        ca.AxisY2.ScrollBar.IsPositionedInside = False
        ca.BackSecondaryColor = Drawing.Color.LightGray
        ca.BorderDashStyle = ChartDashStyle.Solid
        ' Users can drag a selection on either axis; its edges snap to steps of 0.1 on X and 10 on
        ' Y.
        ca.CursorX.Interval = 0.1
        ca.CursorX.IsUserSelectionEnabled = True
        ca.CursorX.SelectionColor = Drawing.Color.Yellow
        ca.CursorY.Interval = 10
        ca.CursorY.IsUserSelectionEnabled = True
        ca.CursorY.SelectionColor = Drawing.Color.Yellow
        ca.IsSameFontSizeForAllAxes = True
        ca.Name = "ChartArea1"
        ChartFFT.ChartAreas.Add(ca)
        '
        ' ChartFFT.Legends
        '
        l.Docking = Docking.Top
        l.Name = "Legend"
        ChartFFT.Legends.Add(l)
        '
        ' ChartFFT
        '
        Me.ChartFFT.Location = New System.Drawing.Point(13, 70)
        Me.ChartFFT.Name = "ChartFFT"
        Me.ChartFFT.Palette = ChartColorPalette.None
        '
        'ChartFFT.Series
        '
        s0.ChartArea = "ChartArea1"
        s0.ChartType = SeriesChartType.FastLine
        s0.Legend = "Legend"
        s0.Name = "L_Gain"
        ' The chart replaces #VALX and #VALY with the hovered point's X and Y values, and \n
        ' starts a new line in the tooltip.
        s0.ToolTip = "Freq.=#VALX\nG=#VALY"
        s1.ChartArea = "ChartArea1"
        s1.ChartType = SeriesChartType.FastLine
        s1.Legend = "Legend"
        s1.Name = "L_Phase"
        s1.ToolTip = "Freq.=#VALX\nP=#VALY"
        ChartFFT.Series.Add(s0)
        ChartFFT.Series.Add(s1)
        ChartFFT.Size = New Drawing.Size(533, 316)
        ChartFFT.TabIndex = 35
        ChartFFT.Text = "ChartFFT"
        '*******************************************************
        'Memo:
        '  ChartFFT.Titles
        '*******************************************************
        t1.Name = "Title"
        ' Title positions are percentages of the chart size. The main title fills the top 5%
        ' starting 2% down, the X title sits at 94%, and the two Y titles are full-height 5%
        ' strips on the left and, at X 95, on the right.
        t1.Position.Auto = False
        t1.Position.Height = 5.0!
        t1.Position.Width = 100.0!
        t1.Position.Y = 2.0!
        t1.Text = "Title"
        '
        'XAxis
        '
        t2.Name = "XAxis"
        t2.Position.Auto = False
        t2.Position.Height = 5.0!
        t2.Position.Width = 100.0!
        t2.Position.Y = 94.0!
        t2.Text = "XAxis[Unit]"
        '
        'YAxis
        '
        t3.Name = "YAxis"
        t3.Position.Auto = False
        t3.Position.Height = 100.0!
        t3.Position.Width = 5.0!
        t3.Text = "YAxis[Unit]"
        t3.TextOrientation = TextOrientation.Rotated270
        '
        'Y2Axis
        '
        t4.Name = "Y2Axis"
        t4.Position.Auto = False
        t4.Position.Height = 100.0!
        t4.Position.Width = 5.0!
        t4.Position.X = 95.0!
        t4.Text = "Y2Axis[Unit]"
        t4.TextOrientation = TextOrientation.Rotated270
        ChartFFT.Titles.Add(t1)
        ChartFFT.Titles.Add(t2)
        ChartFFT.Titles.Add(t3)
        ChartFFT.Titles.Add(t4)
        '
        ' End of ChartFFT
        '
        CType(ChartFFT, ISupportInitialize).EndInit()
        ' Runs after EndInit and after both series have been added, because CreateLogGraph renames
        ' series by index. FFTGraphReflesh is called without a Nothing check, so this method
        ' relies on CurrentLoop_load having already created m_fdLoad.
        Call CreateLogGraph(ChartFFT)
        FFTGraphReflesh(m_fdLoad)
    End Sub

    ''' <summary>
    ''' Replaces the placeholder title texts with resource strings, turns on the grids, and lets
    ''' both Y axes fit their data range. It then renames series by position from fdName, for
    ''' example Series(0) "L_Gain" becomes fdName(0). fdName must have no more entries than the
    ''' chart has series, and after this no series is named "L_Gain" or "L_Phase" any longer.
    ''' </summary>
    Private Sub CreateLogGraph(ByRef chart As DataVisualization.Charting.Chart)
        chart.Titles.Item("Title").Text = graphTitle
        chart.Titles.Item("XAxis").Text = My.Resources.FFTGraphXAxisName
        chart.Titles.Item("YAxis").Text = My.Resources.FFTGraphYAxisName
        ' The resource is a string; CInt converts it to the numeric TextOrientation value, so the
        ' resource must hold a whole number that is a valid member of that enumeration.
        chart.Titles.Item("YAxis").TextOrientation = CInt(My.Resources.GraphYAxisOrientation)
        chart.Titles.Item("Y2Axis").Text = My.Resources.FFTGraphY2AxisName
        chart.Titles.Item("Y2Axis").TextOrientation = CInt(My.Resources.GraphYAxisOrientation)
        chart.ChartAreas()(0).AxisX.MajorGrid.Enabled = True
        chart.ChartAreas()(0).AxisX.MinorGrid.Enabled = True
        chart.ChartAreas()(0).AxisY.MajorGrid.Enabled = True
        chart.ChartAreas()(0).AxisY2.MajorGrid.Enabled = True
        chart.ChartAreas()(0).BackGradientStyle = GradientStyle.DiagonalLeft
        ' Both Y axes stop forcing zero into their range, so values far from zero, or entirely
        ' negative, use the full plot height.
        chart.ChartAreas()(0).AxisY.IsStartedFromZero = False
        chart.ChartAreas()(0).AxisY2.IsStartedFromZero = False
        chart.ChartAreas()(0).AxisX.IntervalAutoMode = IntervalAutoMode.VariableCount
        chart.ChartAreas()(0).AxisY.IntervalAutoMode = IntervalAutoMode.VariableCount
        chart.ChartAreas()(0).AxisY2.IntervalAutoMode = IntervalAutoMode.VariableCount
        Dim i As Integer
        For i = 0 To fdName.Length - 1
            chart.Series(i).Name = fdName(i)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds ChartFFT as the time plot, with a linear X axis, one Y axis and only three titles.
    ''' Unlike FFT_Creater, it also clears DataBindings and creates no "Y2Axis" title, so code that
    ''' looks that title up must only run on the frequency layout.
    ''' </summary>
    Private Sub WAVE_Creater()
        graphTitle = My.Resources.WaveDataGraphTitle
        ChartFFT.DataBindings.Clear()
        ChartFFT.Annotations.Clear()
        ChartFFT.ChartAreas.Clear()
        ChartFFT.Series.Clear()
        ChartFFT.Titles.Clear()
        ChartFFT.Legends.Clear()
        CType(ChartFFT, ISupportInitialize).BeginInit()
        Dim ca As New ChartArea
        Dim l As New Legend
        Dim s0 As New Series
        Dim s1 As New Series
        Dim t1 As Title
        Dim t2 As New Title
        Dim t3 As New Title
        t1 = New Title
        '
        ' ChartFFT
        '
        Me.ChartFFT.AllowDrop = True
        Me.ChartFFT.AntiAliasing = AntiAliasingStyles.Graphics
        Me.ChartFFT.BorderlineColor = Color.Black
        Me.ChartFFT.BorderSkin.BackColor = Color.Empty
        '
        'ChartFFT.ChartAreas
        '
        ca.AxisX.Enabled = AxisEnabled.True
        ca.AxisX.LabelStyle.Format = "#0.###"
        ca.AxisX.LabelStyle.Interval = Nothing
        ca.AxisX.LabelStyle.IntervalOffset = Nothing
        ca.AxisX.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisX.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ca.AxisX.MajorGrid.Enabled = False
        ca.AxisX.MajorGrid.Interval = Nothing
        ca.AxisX.MajorGrid.IntervalOffset = Nothing
        ca.AxisX.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisX.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ca.AxisX.MajorGrid.LineColor = Color.Gray
        ca.AxisX.MajorGrid.LineDashStyle = ChartDashStyle.Dash
        ca.AxisX.MajorTickMark.Interval = Nothing
        ca.AxisX.MajorTickMark.IntervalOffset = Nothing
        ca.AxisX.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisX.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ca.AxisX.MajorTickMark.Size = 2.0!
        ca.AxisX.MajorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ca.AxisX.MinorTickMark.Enabled = True
        ca.AxisX.MinorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ' The finer scroll step of 0.001 matches the small time values on this axis.
        ca.AxisX.ScaleView.SmallScrollMinSize = 0.001
        ca.AxisX.ScrollBar.ButtonStyle = ScrollBarButtonStyles.SmallScroll
        ca.AxisX.ScrollBar.IsPositionedInside = False
        ca.AxisY.Enabled = AxisEnabled.True
        ca.AxisY.InterlacedColor = Color.Black
        ' Current labels are shown as whole numbers, matching the percent unit set in the Y title
        ' below.
        ca.AxisY.LabelStyle.Format = "#0"
        ca.AxisY.LabelStyle.Interval = Nothing
        ca.AxisY.LabelStyle.IntervalOffset = Nothing
        ca.AxisY.LabelStyle.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY.LabelStyle.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY.LabelStyle.TruncatedLabels = True
        ca.AxisY.MajorGrid.Enabled = False
        ca.AxisY.MajorGrid.Interval = Nothing
        ca.AxisY.MajorGrid.IntervalOffset = Nothing
        ca.AxisY.MajorGrid.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY.MajorGrid.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY.MajorGrid.LineColor = Color.Gray
        ca.AxisY.MajorGrid.LineDashStyle = ChartDashStyle.Dash
        ca.AxisY.MajorTickMark.Interval = Nothing
        ca.AxisY.MajorTickMark.IntervalOffset = Nothing
        ca.AxisY.MajorTickMark.IntervalOffsetType = DateTimeIntervalType.Auto
        ca.AxisY.MajorTickMark.IntervalType = DateTimeIntervalType.Auto
        ca.AxisY.MajorTickMark.Size = 2.0!
        ca.AxisY.MajorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ca.AxisY.MinorTickMark.Enabled = True
        ca.AxisY.MinorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
        ca.AxisY.ScrollBar.ButtonStyle = ScrollBarButtonStyles.SmallScroll
        ca.AxisY.ScrollBar.IsPositionedInside = False
        ca.BackSecondaryColor = Drawing.Color.LightGray
        ca.BorderDashStyle = ChartDashStyle.Solid
        ' Selection on the time axis snaps to steps of 0.01, ten times finer than in the frequency
        ' layout.
        ca.CursorX.Interval = 0.01
        ca.CursorX.IsUserSelectionEnabled = True
        ca.CursorX.SelectionColor = Drawing.Color.Yellow
        ca.CursorY.Interval = 10
        ca.CursorY.IsUserSelectionEnabled = True
        ca.CursorY.SelectionColor = Drawing.Color.Yellow
        ca.IsSameFontSizeForAllAxes = True
        ca.Name = "ChartArea1"
        ChartFFT.ChartAreas.Add(ca)
        '
        ' ChartFFT.Legends
        '
        l.Docking = Docking.Top
        l.Name = "Legend"
        ' Legend entries wrap once their text passes 40 characters.
        l.TextWrapThreshold = 40
        ChartFFT.Legends.Add(l)
        '
        ' ChartFFT
        '
        Me.ChartFFT.Location = New System.Drawing.Point(13, 70)
        Me.ChartFFT.Name = "ChartFFT"
        Me.ChartFFT.Palette = ChartColorPalette.None
        '
        'ChartFFT.Series
        '
        s0.ChartArea = "ChartArea1"
        s0.ChartType = SeriesChartType.FastLine
        s0.Legend = "Legend"
        ' These series names are only initial values; tooltips label the two traces I1 and I2.
        s0.Name = "L_Motor"
        s0.ToolTip = "Time=#VALX\nI1=#VALY"
        s1.ChartArea = "ChartArea1"
        s1.ChartType = SeriesChartType.FastLine
        s1.Legend = "Legend"
        s1.Name = "L_Torque"
        s1.ToolTip = "Time=#VALX\nI2=#VALY"
        ChartFFT.Series.Add(s0)
        ChartFFT.Series.Add(s1)
        ChartFFT.Size = New Drawing.Size(533, 316)
        ChartFFT.TabIndex = 35
        ChartFFT.Text = "ChartWave"
        '*******************************************************
        'Memo:
        '  ChartFFT.Titles
        '*******************************************************
        t1.Name = "Title"
        t1.Position.Auto = False
        t1.Position.Height = 4.0!
        t1.Position.Width = 100.0!
        t1.Position.Y = 2.0!
        t1.Text = "Result of tuuning"
        '
        'XAxis
        '
        t2.Name = "XAxis"
        t2.Position.Auto = False
        t2.Position.Height = 4.0!
        t2.Position.Width = 100.0!
        t2.Position.Y = 94.0!
        t2.Text = "XAxis[Unit]"
        '
        'YAxis
        '
        t3.Name = "YAxis"
        t3.Position.Auto = False
        t3.Position.Height = 100.0!
        t3.Position.Width = 4.0!
        t3.Text = "Current[%]"
        t3.TextOrientation = TextOrientation.Rotated270
        ChartFFT.Titles.Add(t1)
        ChartFFT.Titles.Add(t2)
        ChartFFT.Titles.Add(t3)
        '
        ' End of ChartFFT
        '
        CType(ChartFFT, ISupportInitialize).EndInit()
        ' WAVE_Creater is called from CurrentLoop_load, which builds m_wdLoad first, but the
        ' Nothing check still lets this layout be built without any wave data; the empty series
        ' are then left as they are.
        Call CreateLineGraph(ChartFFT)
        If Not m_wdLoad Is Nothing Then
            WaveGraphReflesh(m_wdLoad)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Prepares the current-loop screen and must run before FFT_Creater, which uses m_fdLoad
    ''' without checking it. ReDim with an upper bound of 1 creates two entries in each label array,
    ''' one for each of the two series each chart layout adds.
    ''' </summary>
    Private Sub CurrentLoop_load()
        ReDim fdName(1)
        fdName(0) = My.Resources.FFTDataActualGainLabel
        fdName(1) = My.Resources.FFTDataActualPhaseLabel

        ReDim wdName(1)
        wdName(0) = My.Resources.WaveDataNameMeasureCh0
        wdName(1) = My.Resources.WaveDataNameMeasureCh1

        RD.Initialize()
        ' WAVE_Creater, called at the end of this method, replaces this with the wave title, so
        ' the value only lasts until the first chart is built.
        graphTitle = My.Resources.FFTDataGraphTitle

        ' Both A6 axis types use a progress-bar length of 155 but different FFT sample periods.
        ' Every other type uses FFT_TIME_UNIT and 123 steps.
        If Series.AxisType = SeriesData.AmpType.SINGLE_AXIS_A6 Then
            sample_cycle_fdt = FFT_TIME_UNIT_A6
            ProgressBar.Maximum = 155
        ElseIf Series.AxisType = SeriesData.AmpType.MULTI_AXIS_A6 Then
            sample_cycle_fdt = FFT_TIME_UNIT_MULTI
            ProgressBar.Maximum = 155
        Else
            sample_cycle_fdt = FFT_TIME_UNIT
            ProgressBar.Maximum = 123
        End If
        m_fdLoad = New FFTData(sample_cycle_fdt, 4096) 'NOFFTANALYSIS OR (2^12)
        ' A second FFT buffer with the same sample period and size, kept separate from m_fdLoad.
        debug_m_fdLoad = New FFTData(sample_cycle_fdt, 4096) 'NOFFTANALYSIS OR (2^12)
        ' The wave buffer takes sample_cycle, not the sample_cycle_fdt chosen above, so the branch
        ' above has no effect on its timing.
        m_wdLoad = New WaveData(sample_cycle, 1, WAVE_DATA_NOMAX)
        Makermode_Visible(MakerMode)
        ' The manual gain group starts disabled each time the screen loads.
        Grp_Manual_GainTune.Enabled = False
        Call WAVE_Creater()

    End Sub

    ''' <summary>
    ''' Writes the proportional gain, then the integral gain, then a zero to the gain load flag.
    ''' Each write stops the method on failure. Writes already accepted are not undone, so a failure
    ''' on the second or third write leaves the drive partly updated. The connection is checked
    ''' before the lock is taken, so this early exit leaves the lock untouched.
    ''' </summary>
    Private Sub Btn_Decide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Decide.Click
        Dim cmd_list As New List(Of Byte)
        Dim ans_list As New List(Of Byte)
        If Not Me.Usb.Connection Then
            MsgBox("Communication error." & vbCrLf & "Parameter writing failed.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Every Exit Sub below is inside the Try, so the Finally releases the lock on each return
        ' path. It is also released when an exception passes through.
        COM_Lock(True)
        Try
            Dim GainParameter_0 As Byte
            Dim GainParameter_1 As Byte
            Dim GainParameter_2 As Byte
            Dim GainParameter_3 As Byte

            '*************************************************
            '  Writing of current loop proportional gain
            '*************************************************
            cmd_list.Add(&H9)
            cmd_list.Add(&HD)
            ' The text box value is converted to Integer implicitly. Text that is not numeric
            ' throws here, before anything is sent for this parameter; the exception is not caught
            ' in this method, and the lock is still released.
            Void = UTY_LtoB(Txtbx_Cur_prop_gain2.Text, GainParameter_3, GainParameter_2, GainParameter_1, GainParameter_0)
            cmd_list.Add(GainParameter_0)
            cmd_list.Add(GainParameter_1)
            cmd_list.Add(GainParameter_2)
            cmd_list.Add(GainParameter_3)
            ' A False return means the drive did not accept the write; the remaining parameters
            ' are skipped.
            If Not Me.Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, cmd_list, ans_list) Then
                MsgBox("Communication error." & vbCrLf & "Parameter writing failed.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' Both lists are cleared so the next command starts empty. Without this, the second
            ' command would carry all 12 bytes.
            cmd_list.Clear()
            ans_list.Clear()
            '*************************************************
            '  Writing of current loop integral gain
            '*************************************************
            cmd_list.Add(&H9)
            cmd_list.Add(&HE)
            Void = UTY_LtoB(Txtbx_Cur_inte_gain2.Text, GainParameter_3, GainParameter_2, GainParameter_1, GainParameter_0)
            cmd_list.Add(GainParameter_0)
            cmd_list.Add(GainParameter_1)
            cmd_list.Add(GainParameter_2)
            cmd_list.Add(GainParameter_3)
            If Not Me.Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, cmd_list, ans_list) Then
                MsgBox("Communication error." & vbCrLf & "Parameter writing failed.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            cmd_list.Clear()
            ans_list.Clear()
            '*************************************************
            '  Register of current loop gain load flag
            '*************************************************
            cmd_list.Add(&H9)
            cmd_list.Add(&HC)
            ' The load flag is written only after both gains have been accepted, and always with
            ' the value zero.
            Void = UTY_LtoB(0, GainParameter_3, GainParameter_2, GainParameter_1, GainParameter_0)
            cmd_list.Add(GainParameter_0)
            cmd_list.Add(GainParameter_1)
            cmd_list.Add(GainParameter_2)
            cmd_list.Add(GainParameter_3)
            If Not Me.Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, cmd_list, ans_list) Then
                MsgBox("Communication error." & vbCrLf & "Parameter writing failed.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' COM_EEPUser runs only after all three writes succeed. Its result is not checked
            ' here, so the completion message follows regardless.
            COM_EEPUser()
            MsgBox("Parameter writing completed.")
            ' The flag is set only on this fully successful path, never after a failed or aborted
            ' write.
            GainWrite_flg = True
        Finally
            COM_Lock(False)
        End Try
    End Sub

End Class ' End of form class
