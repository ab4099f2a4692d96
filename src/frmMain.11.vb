' Turns one captured 4096-sample record into a smoothed frequency response and derives electrical
' constants and current gain settings from it. ExecFFT scales the RD buffers and fills row 0
' (labelled gain in dB) and row 1 (labelled phase in degrees) of m_fdLoad. It then smooths both
' rows and shifts row 1 in proportion to frequency. In MakerMode it plots m_fdLoad through
' FFTGraphReflesh, which ends by calling FFTMeasure; otherwise it calls FFTMeasure directly, so
' the measurement follows in both branches. FFTMeasure writes the result text boxes and
' NumericUpDown1, and that control's ValueChanged handler rescales the second gain pair.
Imports System.Windows.Forms.DataVisualization.Charting
Imports MotorAutoSetup.DeviceInfoCls

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '*****************************
    '   デバイスが刺さっていないときのデバッグ用フラグ


    '*****************************


    '*****************************

    'FFT関連変数定義

    'FFTGraph用

    '
    ' FFTを実行し、ゲインと位相を求める
    Private Sub ExecFFT()
        ' m_fdLoad is rebuilt on every run, so FFTMeasure and the chart always see the latest
        ' record's 4096 bins.
        m_fdLoad = New FFTData(sample_cycle_fdt, 4096)
        m_fdLoad.SetTp(4)

        fd_IN.Initialize()
        fd_OUT.Initialize()

        'FFTCurrentPick処理
        Void = FFT_BunRi(RD.IBuf(0), RD.OBuf(0), RD.RBuf(0), RD.Trq, RD.Off, 4096)

        ' Only a HIGH carrier on an amplifier other than A5 uses 1250; every other combination,
        ' including an unknown carrier, divides by 1666.
        Dim carrier_reso As Short
        If (Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5) Then
            If Carrier = CarrierIndex.LOW Then
                carrier_reso = 1666      '増幅器分解能　LOW
            ElseIf Carrier = CarrierIndex.MID Then
                carrier_reso = 1666      '増幅器分解能　MID
            ElseIf Carrier = CarrierIndex.HIGH Then
                carrier_reso = 1250     '増幅器分解能　HIGH
            Else
                carrier_reso = 1666      '念のため
            End If
        Else
            carrier_reso = 1666      '増幅器分解能　LOW（a5）
        End If

        '------------------------------------------------------------------------------------
        '   元データを保存し、入力と出力のスケーリングを行う
        For j As Integer = 0 To 4095
            ' The raw values are kept before scaling because FFTMeasure's near-zero-current count
            ' compares raw output counts against its threshold of 200.
            RD_Original_IBuf(j) = RD.IBuf(j)
            RD_Original_OBuf(j) = RD.OBuf(j)

            RD.IBuf(j) = RD.IBuf(j) * PN_V / carrier_reso      '2014/6/11 キャリア補正
            RD.OBuf(j) = RD.OBuf(j) * Arms * Math.Sqrt(2) / 2000  '2014/10/28 RCVDATの周期と異なるため補正

        Next

        '実部と虚部を作る
        Void = FFT_EnZan(fd_IN.IXBuf(0), fd_IN.IYBuf(0), RD.IBuf(0), 4096)     'FFT_EnZan(x,y,sr,N)
        ' Both spectra must exist before the two calls below, which combine input and output to
        ' fill row 0 and row 1 of m_fdLoad respectively.
        Void = FFT_EnZan(fd_OUT.OXBuf(0), fd_OUT.OYBuf(0), RD.OBuf(0), 4096)     'FFT_EnZan(x,y,sr,N)

        ' W is the half-width of the smoothing window: each smoothed bin uses 2W+1 neighbours.
        Dim W As Short = Convert.ToInt16(CmbWindow.Value)     '窓幅

        Void = FFT_ShinPuku(m_fdLoad.data(0, 0), fd_IN.IXBuf(0), fd_IN.IYBuf(0), fd_OUT.OXBuf(0), fd_OUT.OYBuf(0), 1, 4096)
        Void = FFT_ISou(m_fdLoad.data(1, 0), fd_IN.IXBuf(0), fd_IN.IYBuf(0), fd_OUT.OXBuf(0), fd_OUT.OYBuf(0), 1, 4096)


        '-------------------------------------
        '天頂のとがった波形にならないよう操作する
        Dim FFT_Max_Phase, FFT_Min_Phase, FFT_Max_Gain, FFT_Min_Gain As Double
        Dim FFTPhaseAve_sum As Double = 0
        Dim FFTGainAve_sum As Double = 0
        ' The padded copy holds W extra slots at each end, so every window below stays inside the
        ' array and reads only unsmoothed values while results go back into m_fdLoad.
        Dim fd As FFTData = New FFTData(sample_cycle_fdt, 4096 + W * 2)
        For i As Integer = 0 To 4095
            fd.data(0, W + i) = m_fdLoad.data(0, i)
            fd.data(1, W + i) = m_fdLoad.data(1, i)
        Next

        ' The edges are padded by repeating the end bins; for example, with W = 3, slots 0..2 copy
        ' bin 0, slots 4099..4101 copy bin 4095, and the data sits in 3..4098.
        For i As Integer = 0 To W - 1
            fd.data(0, i) = m_fdLoad.data(0, 0)
            fd.data(1, i) = m_fdLoad.data(1, 0)
            fd.data(0, 4095 + W * 2 - i) = m_fdLoad.data(0, 4095)
            fd.data(1, 4095 + W * 2 - i) = m_fdLoad.data(1, 4095)
        Next

        ' For each bin, the window's largest and smallest values are dropped and the rest averaged
        ' (a trimmed mean over 2W-1 values). For example, W = 2 and window 1,2,9,3,4 gives
        ' (19-9-1)/3 = 3. This removes single spikes.
        For i As Integer = W To 4095 + W
            FFT_Max_Phase = fd.data(0, i)
            FFT_Min_Phase = fd.data(0, i)
            FFT_Max_Gain = fd.data(1, i)
            FFT_Min_Gain = fd.data(1, i)

            For j As Integer = i - W To i + W
                If FFT_Max_Phase < fd.data(0, j) Then FFT_Max_Phase = fd.data(0, j)
                If FFT_Min_Phase > fd.data(0, j) Then FFT_Min_Phase = fd.data(0, j)
                If FFT_Max_Gain < fd.data(1, j) Then FFT_Max_Gain = fd.data(1, j)
                If FFT_Min_Gain > fd.data(1, j) Then FFT_Min_Gain = fd.data(1, j)

                FFTPhaseAve_sum = FFTPhaseAve_sum + fd.data(0, j)
                FFTGainAve_sum = FFTGainAve_sum + fd.data(1, j)

            Next
            ' Smoothed bin i-W lands at its unpadded index, so m_fdLoad keeps its 0..4095 layout.
            m_fdLoad.data(0, i - W) = (FFTPhaseAve_sum - FFT_Max_Phase - FFT_Min_Phase) / (W * 2 + 1 - 2)
            m_fdLoad.data(1, i - W) = (FFTGainAve_sum - FFT_Max_Gain - FFT_Min_Gain) / (W * 2 + 1 - 2)
            ' The sums are reset per window; max and min are re-seeded from the centre value at
            ' the top of each pass.
            FFTPhaseAve_sum = 0
            FFTGainAve_sum = 0
        Next

        For i As Integer = 0 To 4095
            ' debug_m_fdLoad keeps row 1 as it was before the frequency-proportional shift below.
            debug_m_fdLoad.data(1, i) = m_fdLoad.data(1, i)
            '角度補正入れる
            m_fdLoad.data(1, i) = m_fdLoad.data(1, i) + (m_fdLoad.GetFreq(i) _
                / (CInt(Txtbx_FftMaterial3.Text) + 1) * 360 / ((1 / sample_cycle_fdt) / (CInt(Txtbx_FftMaterial3.Text) + 1)))
        Next

        ' FFTGraphReflesh calls FFTMeasure itself, so the chart exists before FFTMeasure anchors
        ' annotations to its points.
        If MakerMode = True Then
            FFT_Creater()
            FFTGraphReflesh(m_fdLoad)
        Else
            FFTMeasure()
        End If
    End Sub

    'chartFFTのグラフ更新
    Private Sub FFTGraphReflesh(ByVal fdLoad As FFTData)
        Dim d As FFTData
        Dim chartSeries As System.Windows.Forms.DataVisualization.Charting.Series
        Dim dts As Integer
        Dim x As Double()
        Dim y As Double()
        Dim i As Integer

        'グラフタイトル描画
        ChartFFT.Titles("Title").Text = graphTitle

        '描画データオブジェクトをグラフにあった状態に設定
        For i = 0 To fdName.Length - 1
            ' Clearing every named series first means a series that gets no data below shows
            ' nothing from a previous run.
            ChartFFT.Series(i).Points.Clear()
            ChartFFT.Series(i).IsVisibleInLegend = True
        Next
        '   範囲選択で拡大縮小した範囲を元に戻す
        Call AllZoomReset(ChartFFT)

        d = fdLoad

        ' 周波数とデータ（ゲイン)をセット
        dts = 0
        ' ReDim takes an upper bound, so each array has GetNum()+1 slots.
        ReDim x(d.GetNum())
        ReDim y(d.GetNum())
        For i = 0 To d.GetNum() - 1
            x(dts) = d.GetFreq(i) / (CInt(Txtbx_FftMaterial3.Text) + 1)
            y(dts) = d.GetData(0, i)
            ' A zero-frequency bin does not advance dts, so the next bin overwrites it. If only
            ' bin 0 has frequency 0, point k of the chart holds bin k+1.
            If x(dts) <> 0 Then dts = dts + 1
        Next
        ' After the loop, i equals GetNum(). The arrays are trimmed to the dts kept points only
        ' when some bins were skipped. The series is bound only when the first kept x is nonzero.
        If i <> dts Then
            If dts > 0 Then
                ReDim Preserve x(dts - 1)
                ReDim Preserve y(dts - 1)
            End If
        End If

        'x=0以外の横軸データがあればグラフに載せる
        If x(0) <> 0 Then
            chartSeries = ChartFFT.Series(0)
            chartSeries.Points.DataBindXY(x, y)

            chartSeries.Color = fdColor(0)                                           '線色指定
            chartSeries.BorderDashStyle = ChartDashStyle.Solid   '実線
            chartSeries.IsVisibleInLegend = True
        End If

        ' 周波数とデータ（位相)をセット
        dts = 0
        ReDim x(d.GetNum())
        ReDim y(d.GetNum())
        For i = 0 To d.GetNum() - 1
            x(dts) = d.GetFreq(i) / (CInt(Txtbx_FftMaterial3.Text) + 1)
            y(dts) = d.GetData(1, i)
            If x(dts) <> 0 Then dts = dts + 1
        Next
        If i <> dts Then
            If dts > 0 Then
                ReDim Preserve x(dts - 1)
                ReDim Preserve y(dts - 1)
            End If
        End If

        'x=0以外の横軸データがあればグラフに載せる
        If x(0) <> 0 Then
            chartSeries = ChartFFT.Series(1)
            chartSeries.Points.DataBindXY(x, y)

            chartSeries.Color = fdColor(1)                                           '線色指定
            ' Phase is drawn on the secondary Y axis so its degree scale does not share the gain
            ' axis.
            chartSeries.YAxisType = AxisType.Secondary
            chartSeries.BorderDashStyle = ChartDashStyle.Solid   '実線
            chartSeries.IsVisibleInLegend = True
        End If

        ' The measurement runs after both series are bound, because its annotations anchor to
        ' their points.
        FFTMeasure()
    End Sub

    ''' <summary>
    ''' FFTMeasure finds the first bin whose corrected phase reaches -45 degrees, reads gain and
    ''' frequency there, and turns them into time constant, resistance, inductance and gain text. In
    ''' MakerMode it also marks that bin on the chart.
    ''' </summary>
    Private Sub FFTMeasure()
        Dim Max_Min_Index As Integer

        '
        ' CursorAの作成（角度遅れが45度になる時）
        '
        Dim freq_cursora As Double = 0   'Cursorの周波数
        ' Index 0 is never filled; the search starts at bin 1.
        Dim phase_diff_ary(m_fdLoad.GetNum() - 1) As Double         'FFT位相差
        Dim time_unit As Double
        Dim current_phase_correct As Double
        Dim debug_fft_in_phase As Double = m_fdLoad.GetData(1, 1)
        Dim ca As CalloutAnnotation = New CalloutAnnotation  'FFTグラフカーソル用差分表示
        Dim ca_phase As CalloutAnnotation = New CalloutAnnotation

        ' Set only when this measurement finds the -45 degree point.
        Dim Finite_Step_Flag As Boolean = False

        Max_Min_Index = 0       'Cursor 位置

        ' Annotations from the previous measurement are removed, so at most the two added below
        ' remain.
        ChartFFT.Annotations.Clear()
        current_phase_correct = 0
        time_unit = 0
        ' 電流位相補正
        If (Series.AxisType = SeriesData.AmpType.SINGLE_AXIS_A6) Then
            If Carrier = CarrierIndex.LOW Then
                time_unit = FFT_TIME_UNIT_A6
            ElseIf Carrier = CarrierIndex.MID Then
                time_unit = FFT_TIME_UNIT_MULTI
            ElseIf Carrier = CarrierIndex.HIGH Then
                time_unit = 500 / 3200000.0 'a6 HIGH
            Else
                time_unit = FFT_TIME_UNIT_A6
            End If
        ElseIf (Series.AxisType = SeriesData.AmpType.MULTI_AXIS_A6) Then
            If Carrier = CarrierIndex.LOW Then
                time_unit = 13 / 64000.0 'a6multi LOW
            ElseIf Carrier = CarrierIndex.MID Then
                time_unit = 7 / 64000.0 'a6multi MID
            ElseIf Carrier = CarrierIndex.HIGH Then
                time_unit = FFT_TIME_UNIT_MULTI 'a6multi HIGH
            Else
                time_unit = 13 / 64000.0          'LOW　に合わせた回路定数が作られているため
            End If
        Else
            ' Amplifier types not listed here, such as A5, get no current-phase correction because
            ' time_unit is 0.
            time_unit = 0
        End If

        ' The correction adds back a delay of time_unit seconds. For example, with time_unit =
        ' 13/64000 and a 100 Hz displayed frequency, it adds 7.3125 degrees, so a raw -52.3125
        ' counts as -45.
        For i As Integer = 1 To m_fdLoad.GetNum() - 1
            current_phase_correct = -m_fdLoad.GetFreq(i) / (CInt(Txtbx_FftMaterial3.Text) + 1) * time_unit * 360     '表示角度は遅れなのでマイナスに

            phase_diff_ary(i) = m_fdLoad.GetData(1, i) - current_phase_correct

            ' freq_cursora = 0 limits the match to the first qualifying bin. If none qualifies,
            ' Max_Min_Index stays 0, and the block below runs only if bin 0's frequency is
            ' nonzero.
            If freq_cursora = 0 And phase_diff_ary(i) <= -45 Then
                freq_cursora = m_fdLoad.GetFreq(i) / (CInt(Txtbx_FftMaterial3.Text) + 1)
                Max_Min_Index = i
                Finite_Step_Flag = True        '－45のカーソル位置を見つけたこと示すフラグ
            End If
            debug_fft_in_phase = phase_diff_ary(i)
        Next

        '====================================================================
        '########ターゲット電気定数測定
        Dim Lcos_Angular_dlt As Double
        Dim R_dlt As Double
        Dim L_dlt As Double

        If m_fdLoad.GetFreq(Max_Min_Index) <> 0 Then
            ' At -45 degrees, a first-order lag is at its corner, where the time constant is
            ' 1/(2*pi*f); for f = 100 Hz this is 1.5915 ms.
            Lcos_Angular_dlt = 1 / (6.283185308 * m_fdLoad.GetFreq(Max_Min_Index) / (CInt(Txtbx_FftMaterial3.Text) + 1))
            txtbx_time_constant.Text = String.Format("{0:f4}", Lcos_Angular_dlt * 1000)   '時定数
            ' The corner lies 3 dB below the low-frequency gain, so G+3 recovers it and R is its
            ' reciprocal; G = -23 dB gives R = 10.00, and with 1.5915 ms, L = 15.92 mH.
            R_dlt = 1 / (10 ^ ((m_fdLoad.GetData(0, Max_Min_Index) + 3) / 20))
            txtbx_r.Text = String.Format("{0:f2}", R_dlt)
            L_dlt = Lcos_Angular_dlt * R_dlt
            txtbx_inductance.Text = String.Format("{0:f2}", L_dlt * 1000)                     'インダクタンス

            ' The gain formulas read the inductance and resistance back from their formatted text,
            ' so they use the rounded values shown.
            If (Usb.ConnectionState() <> Nothing) Then
                Dim d_sampling_ts As Double
                If (Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5) Then
                    If Carrier = CarrierIndex.LOW Then
                        d_sampling_ts = 8.328750118380412E-05 'low
                    ElseIf Carrier = CarrierIndex.MID Then
                        d_sampling_ts = 4.164375059190206E-05 'mid
                    ElseIf Carrier = CarrierIndex.HIGH Then
                        d_sampling_ts = 6.248750287340954E-05 'high
                    Else
                        d_sampling_ts = 8.328750118380412E-05 'low
                    End If
                Else

                    If Carrier = CarrierIndex.LOW Then
                        d_sampling_ts = 8.333000005222857E-05 'low
                    Else
                        d_sampling_ts = 4.166999860899523E-05 'high

                    End If
                End If

                Const current_conversion As Single = 1.732F

                ' The masks are tested from widest to narrowest: &H500 also contains the &H400 and
                ' &H100 bits, and &H300 contains &H100, so reordering would pick the wrong
                ' divisor. If no mask matches, the gain boxes are left unchanged.
                If (InVoltage And &H500) = &H500 Then
                    Txtbx_Cur_prop_gain.Text = CInt(0.07578999549150467 * txtbx_inductance.Text * 100 * 100 * Arms * 10 / 24)
                    Txtbx_Cur_inte_gain.Text = CInt(808.47900390625 * txtbx_r.Text * 100 * 100 * Arms * 10 * d_sampling_ts * current_conversion / 24)
                ElseIf (InVoltage And &H400) = &H400 Then
                    Txtbx_Cur_prop_gain.Text = CInt(0.07578999549150467 * txtbx_inductance.Text * 100 * 100 * Arms * 10 / 566)
                    Txtbx_Cur_inte_gain.Text = CInt(808.47900390625 * txtbx_r.Text * 100 * 100 * Arms * 10 * d_sampling_ts * current_conversion / 566)
                ElseIf (InVoltage And &H300) = &H300 Then
                    Txtbx_Cur_prop_gain.Text = CInt(0.07578999549150467 * txtbx_inductance.Text * 100 * 100 * Arms * 10 / 282)
                    Txtbx_Cur_inte_gain.Text = CInt(808.47900390625 * txtbx_r.Text * 100 * 100 * Arms * 10 * d_sampling_ts * current_conversion / 282)
                ElseIf (InVoltage And &H100) = &H100 Then
                    Txtbx_Cur_prop_gain.Text = CInt(0.07578999549150467 * txtbx_inductance.Text * 100 * 100 * Arms * 10 / 141)
                    Txtbx_Cur_inte_gain.Text = CInt(808.47900390625 * txtbx_r.Text * 100 * 100 * Arms * 10 * d_sampling_ts * current_conversion / 141)
                End If
            End If

            If (Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5) Then
                If Carrier = CarrierIndex.LOW Then
                    ' Setting NumericUpDown1 fires its ValueChanged handler, which recomputes the
                    ' second pair from the same percentage once its first call has passed.
                    Txtbx_Cur_prop_gain2.Text = CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.4)
                    Txtbx_Cur_inte_gain2.Text = CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.4)
                    NumericUpDown1.Value = 40
                ElseIf Carrier = CarrierIndex.MID Then
                    Txtbx_Cur_prop_gain2.Text = CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.8)
                    Txtbx_Cur_inte_gain2.Text = CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.8)
                    NumericUpDown1.Value = 80
                ElseIf Carrier = CarrierIndex.HIGH Then
                    Txtbx_Cur_prop_gain2.Text = CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.55) 'ハードゲインの最低レベルに合わせる
                    Txtbx_Cur_inte_gain2.Text = CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.55)
                    NumericUpDown1.Value = 55
                Else
                    Txtbx_Cur_prop_gain2.Text = CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.4)
                    Txtbx_Cur_inte_gain2.Text = CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.4)
                    NumericUpDown1.Value = 40
                End If
            Else
                If Carrier = CarrierIndex.LOW Then
                    Txtbx_Cur_prop_gain2.Text = CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.3)
                    Txtbx_Cur_inte_gain2.Text = CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.3)
                    NumericUpDown1.Value = 30
                Else
                    Txtbx_Cur_prop_gain2.Text = CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.6)
                    Txtbx_Cur_inte_gain2.Text = CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.6)
                    NumericUpDown1.Value = 60
                End If


            End If
            NumUD_StepComCur.Value = 100


            ' Only the second gain pair is clamped to the Short range.
            If CInt(Txtbx_Cur_prop_gain2.Text) > 32767 Then
                Txtbx_Cur_prop_gain2.Text = Short.MaxValue
            End If

            If CInt(Txtbx_Cur_inte_gain2.Text) > 32767 Then
                Txtbx_Cur_inte_gain2.Text = Short.MaxValue
            End If

            Dim voltage_max As Integer
            Dim voltage_ith As Integer
            Dim current_ith As Double

            ' If the voltage that the inductance would need at this rate exceeds PN_V/1.5, the
            ' percentage is scaled down by that ratio. For example, voltage_ith 113 against
            ' voltage_max 94 turns 40 into 33. The result is never below 1.
            voltage_max = PN_V / (1.5)
            current_ith = 1000 / (2 * Math.PI * NumericUpDown1.Value * 10)
            voltage_ith = (CDbl(txtbx_inductance.Text) / 1000) / (current_ith / 1000) * (Arms * System.Math.Sqrt(2))

            If voltage_max < voltage_ith Then
                Dim cur_time_const As Integer
                cur_time_const = NumericUpDown1.Value / (voltage_ith / voltage_max)
                If cur_time_const < 1 Then cur_time_const = 1
                ' This assignment again triggers the ValueChanged rescale of the second gain pair.
                NumericUpDown1.Value = cur_time_const
            End If

            '
            ' ０電流付近のデータをMISSとする
            '
            Const RD_VALUE As Integer = 200

            Dim n_o_ValueNum As Integer
            n_o_ValueNum = 0

            ' The two ranges together cover raw outputs from -200 up to, but not including, 200.
            For i As Integer = 0 To 4095
                ' A sample of exactly 0 satisfies only the first test and is counted once.
                If (0 <= RD_Original_OBuf(i) And RD_Original_OBuf(i) < RD_VALUE) Then
                    n_o_ValueNum = n_o_ValueNum + 1
                End If

                If (-RD_VALUE <= RD_Original_OBuf(i) And RD_Original_OBuf(i) < 0) Then
                    n_o_ValueNum = n_o_ValueNum + 1
                End If
            Next

            ' More than half of the 4096 samples near zero marks the current as too low, by
            ' setting a bit that leaves other failure bits intact. This check runs only when the
            ' constants above were computed.
            If (n_o_ValueNum > 2048) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo17_Current_low
            End If
        End If
        '
        ' カーソルAにFFT結果を入れる
        '
        If (MakerMode = True) Then
            If (Finite_Step_Flag = True) Then
                ' Annotations anchor to chart points, so in MakerMode ExecFFT fills the chart
                ' through FFTGraphReflesh before this runs. The chart left out bin 0, whose
                ' frequency is 0, so its point Max_Min_Index - 1 is bin Max_Min_Index.
                ca.AnchorDataPoint = ChartFFT.Series(0).Points(Max_Min_Index - 1)
                ca_phase.AnchorDataPoint = ChartFFT.Series(1).Points(Max_Min_Index - 1)

                ' Each label is positioned at the matched bin, in the same divided-frequency units
                ' as the chart's X axis.
                ca.AnchorX = ((m_fdLoad.GetFreq(Max_Min_Index)) / (CInt(Txtbx_FftMaterial3.Text) + 1))
                ca.AnchorY = ((m_fdLoad.GetData(0, Max_Min_Index)))

                ca_phase.AnchorX = freq_cursora
                'freq_cursora=-45のところの周波数
                ca_phase.AnchorY = ((m_fdLoad.GetData(1, Max_Min_Index)))

                ca.Alignment = ContentAlignment.TopLeft
                ca.Text = String.Format("F = {0:#0.0}", ((m_fdLoad.GetFreq(Max_Min_Index)) / (CInt(Txtbx_FftMaterial3.Text) + 1))) + "[Hz]" + vbCrLf + String.Format("G = {0:#0.0}", ((m_fdLoad.GetData(0, Max_Min_Index)))) + "[dB]"
                ' The phase label shows the smoothed row-1 value, not the corrected phase
                ' difference used to find the bin.
                ca_phase.Text = String.Format("{0:#0}", ((m_fdLoad.GetData(1, Max_Min_Index)))) + "[deg]"
                ca.Font = New Font("Arial", 9)
                ca_phase.Font = New Font("Arial", 9)

                ChartFFT.Annotations.Add(ca)
                ChartFFT.Annotations.Add(ca_phase)

                ' The check box decides visibility for both new labels at once.
                For i As Integer = 0 To ChartFFT.Annotations.Count - 1
                    ChartFFT.Annotations(i).Visible = chkbx_cmt_visible2.Checked
                Next
            End If
        End If
    End Sub


    '   Name        :NumericUpDown1_ValueChanged
    '                ハードゲイン調整値の変更
    'input          :sender [i]
    '                e      [i]
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' Static keeps the flag between calls. The first time the event fires, the base gains are
        ' zeroed instead of scaled; after that, the second pair is the base pair times the
        ' percentage.
        Static Init_Flag As Boolean = False
        If Init_Flag = True Then
            Txtbx_Cur_prop_gain2.Text = Convert.ToInt32(CInt(Txtbx_Cur_prop_gain.Text) * NumericUpDown1.Value / 100)
            Txtbx_Cur_inte_gain2.Text = Convert.ToInt32(CInt(Txtbx_Cur_inte_gain.Text) * NumericUpDown1.Value / 100)
        Else
            Txtbx_Cur_prop_gain.Text = 0
            Txtbx_Cur_inte_gain.Text = 0
            Init_Flag = True
        End If
    End Sub

    Private Sub NumUD_CurAdjust1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumUD_CurAdjust1.ValueChanged
        ' The text box mirrors the numeric control each time its value changes.
        Txtbx_Cur_adjust1.Text = NumUD_CurAdjust1.Value
    End Sub

    Private Sub NumUD_CurAdjust2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumUD_CurAdjust2.ValueChanged
        ' This works the same way as the first adjuster, for the second control and box.
        Txtbx_Cur_adjust2.Text = NumUD_CurAdjust2.Value
    End Sub

End Class
