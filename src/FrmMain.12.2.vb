' Runs a frequency-response measurement on captured waveforms and derives timing, gain-setting and
' fault values from it. ExecFFT scales the buffered input and output samples, transforms them into
' row 0 ([dB] in the chart labels) and row 1 ([deg]) of m_fdLoad, smooths both rows with a trimmed
' moving window, and adds a frequency-proportional phase term. It then either plots through
' FFTGraphReflesh, which ends by calling FFTMeasure, or calls FFTMeasure directly, so FFTMeasure
' runs once per ExecFFT. FFTMeasure reads RD_Original_OBuf, which ExecFFT fills, so ExecFFT must
' run first.
Option Strict On

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Delay used to correct the phase for Series.ModeA6 with Carrier 0, and for any Carrier value
    ''' other than 1 or 2.
    ''' </summary>
    Const FFT_TIME_UNIT_A6 As Double = 0.0000625#
    ''' <summary>
    ''' Bit that FFTMeasure ORs into Measure_Fail_No when too many raw output samples lie near zero.
    ''' </summary>
    Const ErrorNo17_Current_low As Long = &H10000&

    Private Sub ExecFFT()
        Dim i As Short
        Dim j As Integer
        Dim PN_Base As Short
        Dim PMax As Double
        Dim PMin As Double
        Dim fdPeak As FFTData

        Dim PSi As Double
        Dim Gsi As Double
        Dim RSum As Double
        Dim IS2 As Double


        '??m_fdLoad??FFT????

        m_fdLoad = New FFTData(sample_cycle_fdt, 4096)
        ' Each run replaces m_fdLoad, so every later step reads only this run's results.
        m_fdLoad.SetTp(4)                              '???_fd_f ??????????  1=2=3

        '?????o?̏?????
        fd_IN.Initialize()
        fd_OUT.Initialize()
        '???ʂƉ^?????ʂɕ??グ???A?s?U????(f(0)?p?̃f?[?^?𑫂??????Ȃ?)??????
        'FFT??̃f?[?^?͓d????[?????ꂽ???̂Ȃ̂??A?t???[?d???ւ?[?d?o?͓??̃f?[?^?͏o????Ȃ??悤?ɂ??Ă???
        Void = FFT_BunRi(RD.IBuf(0), RD.OBuf(0), RD.RBuf(0), RD.Trq, RD.Off, WAVE_DATA_NOMAX * 4)

        '?噪̂??炩?????????߁AFFT??̃f?[?^?͓d????[?????ꂽ???̂Ȃ̂Ő??K??????
        Select Case True
            ' PN_Base is 1250 only for ModeA6 with Carrier 2; every other case uses 1666.
            Case Series.ModeA6
                If Carrier = 0 Then                    'A6 10kHz
                    PN_Base = 1666
                ElseIf Carrier = 1 Then                'A6 16kHz
                    PN_Base = 1666
                ElseIf Carrier = 2 Then                'A6 20kHz
                    PN_Base = 1250
                Else
                    PN_Base = 1666
                End If
            Case Else
                PN_Base = 1666
        End Select
        ' The raw values are copied out before scaling, because FFTMeasure's near-zero count needs
        ' the unscaled output samples.
        For j = 0 To WAVE_DATA_NOMAX * 4 - 1
            '??l??ۑ?
            RD_Original_IBuf(j) = RD.IBuf(j)
            RD_Original_OBuf(j) = RD.OBuf(j)
            ' The input is scaled so that a raw value equal to PN_Base becomes PN_V. For example,
            ' with PN_Base 1666, a raw 833 becomes PN_V/2.
            RD.IBuf(j) = RD.IBuf(j) * PN_V / PN_Base
            ' A raw output of 2000 becomes Arms*√2, the peak of an Arms RMS sine.
            RD.OBuf(j) = RD.OBuf(j) * Arms * Math.Sqrt(2) / 2000.0

        Next

        '??FFT
        Void = FFT_EnZan(fd_IN.IXBuf(0), fd_IN.IYBuf(0), RD.IBuf(0), WAVE_DATA_NOMAX * 4)
        Void = FFT_EnZan(fd_OUT.OXBuf(0), fd_OUT.OYBuf(0), RD.OBuf(0), WAVE_DATA_NOMAX * 4)

        '?|??????
        'FFT_BunRi??ŕ??ʂƉ^?????ʂ̃t?[?d?o?͓͂d?????ꂽ??Ԃł͂Ȃ?A?d???Ƃ̃A???v???̈Ⴂ?????ŕ\???????̐?
        '?|?????????????A??q???(????f_IN)?̒l???s?U?t?[?d?????傫?????Ȃ?悤???[?U?[?ɒ???h?????x?̒l
        'CmbWindow???ǉ??B
        i = CShort(CmbWindow.Value)
        ' i holds the smoothing half-width read from CmbWindow just above. FFT_ShinPuku fills row
        ' 0 of m_fdLoad and FFT_ISou fills row 1, and the smoothing below works on both rows.
        Void = FFT_ShinPuku(m_fdLoad.data(0, 0), fd_IN.IXBuf(0), fd_IN.IYBuf(0), fd_OUT.OXBuf(0), fd_OUT.OYBuf(0), 1, WAVE_DATA_NOMAX * 4)
        '?????p??????
        Void = FFT_ISou(m_fdLoad.data(1, 0), fd_IN.IXBuf(0), fd_IN.IYBuf(0), fd_OUT.OXBuf(0), fd_OUT.OYBuf(0), 1, WAVE_DATA_NOMAX * 4)


        '??ԋ?E?????????̒l???f?[?^?Ɗp?x?ɒu???A
        RSum = 0
        IS2 = 0
        ' fdPeak is m_fdLoad padded with i extra samples on each side, so every window of 2i+1
        ' samples stays in range at both ends.
        fdPeak = New FFTData(sample_cycle_fdt, WAVE_DATA_NOMAX * 4 + i * 2)
        For j = 0 To WAVE_DATA_NOMAX * 4 - 1
            fdPeak.data(0, i + j) = m_fdLoad.data(0, j)
            fdPeak.data(1, i + j) = m_fdLoad.data(1, j)
        Next

        ' Each front pad slot repeats the first sample and each back pad slot repeats the last
        ' one. The back slots run from index N-1+2i down to N+i, where N is WAVE_DATA_NOMAX*4.
        For j = 0 To i - 1
            fdPeak.data(0, j) = m_fdLoad.data(0, 0)
            fdPeak.data(1, j) = m_fdLoad.data(1, 0)
            fdPeak.data(0, WAVE_DATA_NOMAX * 4 - 1 + i * 2 - j) = m_fdLoad.data(0, WAVE_DATA_NOMAX * 4 - 1)
            fdPeak.data(1, WAVE_DATA_NOMAX * 4 - 1 + i * 2 - j) = m_fdLoad.data(1, WAVE_DATA_NOMAX * 4 - 1)
        Next

        ' Each output point is a trimmed mean: the sum of the 2i+1 samples around it, minus the
        ' single largest and smallest, divided by 2i-1. For i=1 this is the median, so 1,5,3 gives
        ' (9-5-1)/1 = 3. For i=0 the value is unchanged, since (x-x-x)/(-1) = x. Reads come from
        ' fdPeak, so the writes back into m_fdLoad do not affect later windows.
        For j = i To WAVE_DATA_NOMAX * 4 - 1 + i
            PMax = fdPeak.data(0, j)
            PMin = fdPeak.data(0, j)
            PSi = fdPeak.data(1, j)
            Gsi = fdPeak.data(1, j)
            For k As Integer = j - i To j + i
                If PMax < fdPeak.data(0, k) Then PMax = fdPeak.data(0, k)
                If PMin > fdPeak.data(0, k) Then PMin = fdPeak.data(0, k)
                If PSi < fdPeak.data(1, k) Then PSi = fdPeak.data(1, k)
                If Gsi > fdPeak.data(1, k) Then Gsi = fdPeak.data(1, k)
                RSum += fdPeak.data(0, k)
                IS2 += fdPeak.data(1, k)
            Next
            m_fdLoad.data(0, j - i) = (RSum - PMax - PMin) / (i * 2 + 1 - 2)
            m_fdLoad.data(1, j - i) = (IS2 - PSi - Gsi) / (i * 2 + 1 - 2)
            ' The sums are reset after each window because the inner loop starts them fresh for
            ' the next centre point.
            RSum = 0
            IS2 = 0
        Next


        'measure?????o?O?̏??????̈ڐ?
        '???΂₳?重??f?[?^?o?͗p?ɘAC8??FFT?f?[?^??~?_02.15
        For j = 0 To WAVE_DATA_NOMAX * 4 - 1

            ' The phase before correction is kept in debug_m_fdLoad.
            debug_m_fdLoad.data(1, j) = m_fdLoad.data(1, j)
            ' The Txtbx_FftMaterial3 divisor cancels out, so the added term is
            ' 360·GetFreq(j)·sample_cycle_fdt degrees. For example, 1000 with a sample_cycle_fdt
            ' of 0.0000625 adds 22.5. CInt throws if the text is not numeric.
            m_fdLoad.data(1, j) += (m_fdLoad.GetFreq(j) / (CInt(Txtbx_FftMaterial3.Text) + 1)) * 360.0 / (1.0 / sample_cycle_fdt / (CInt(Txtbx_FftMaterial3.Text) + 1))
        Next

        '???o???[?h?`?F?b?N
        If MakerMode = True Then
            ' FFTGraphReflesh calls FFTMeasure itself, so FFTMeasure is not called a second time
            ' on this path.
            FFT_Creater()
            FFTGraphReflesh(m_fdLoad)
        Else
            FFTMeasure()
        End If

    End Sub

    '**********************************************************************
    '?@?\ : ?O???t?k????????(FFT?p)
    '?? : fdLoad - ?O???t?k?悤?Ƃ???FFT?p?̃C???X?^???X
    '?߂? : ??
    '*************************
    '2017/07/31 ?d???I?[?_?[#145?Ń??E???[?p?X?|?W?V?????O???t?A?Q?C???O???t?A?P?V???g???[???O???t?E?s?s?O???t?ɕ??C
    Private Sub FFTGraphReflesh(ByVal fdLoad As FFTData)

        ' Rebuilds ChartFFT from fdLoad: row 0 goes to Series(0) and row 1 to Series(1) on the
        ' secondary Y axis, and bins whose scaled frequency is 0 are left out.
        Dim fdResult As FFTData
        Dim rowCount As Integer
        Dim totalCount As Integer
        Dim x() As Double
        Dim y() As Double

        '???ݐݒ?̍폜
        ChartFFT.Titles("Title").Text = graphTitle
        ' Points are cleared for fdName.Length series, so at least that many series must exist in
        ' ChartFFT.
        For totalCount = 0 To fdName.Length - 1
            ChartFFT.Series(totalCount).Points.Clear()
            ChartFFT.Series(totalCount).IsVisibleInLegend = True
        Next
        AllZoomReset(ChartFFT)

        '????-?ԃO???t
        fdResult = fdLoad
        rowCount = 0
        ReDim x(fdResult.GetNum)
        ReDim y(fdResult.GetNum)
        ' A bin with scaled frequency 0 does not advance rowCount, so the next bin overwrites its
        ' slot. That is how zero-frequency bins are dropped.
        For totalCount = 0 To fdResult.GetNum - 1
            x(rowCount) = fdResult.GetFreq(totalCount) / (CInt(Txtbx_FftMaterial3.Text) + 1)
            y(rowCount) = fdResult.GetData(0, totalCount)
            If x(rowCount) = 0.0 Then
            Else
                rowCount = rowCount + 1
            End If
        Next totalCount
        ' After the loop totalCount equals GetNum. The arrays are trimmed only when some bin was
        ' dropped and at least one point was kept.
        If totalCount <> rowCount AndAlso rowCount > 0 Then
            ReDim Preserve x(rowCount - 1)
            ReDim Preserve y(rowCount - 1)
        End If
        '?i?ߎw?d???????l?Q?̍\?z
        If x(0) <> 0.0 Then

            With ChartFFT.Series(0)
                .Points.DataBindXY(x, y)
                .Color = fdColor(0)
                .BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
                .IsVisibleInLegend = True
            End With
        End If


        '??˖Do?܃O???t
        rowCount = 0
        ReDim x(fdResult.GetNum)
        ReDim y(fdResult.GetNum)
        For totalCount = 0 To fdResult.GetNum - 1
            x(rowCount) = fdResult.GetFreq(totalCount) / (CInt(Txtbx_FftMaterial3.Text) + 1)
            y(rowCount) = fdResult.GetData(1, totalCount)
            If x(rowCount) = 0.0 Then
            Else
                rowCount = rowCount + 1
            End If
        Next totalCount
        If totalCount <> rowCount AndAlso rowCount > 0 Then
            ReDim Preserve x(rowCount - 1)
            ReDim Preserve y(rowCount - 1)
        End If
        '?i?ߎw?d???????l?Q?̍\?z
        If x(0) <> 0.0 Then
            With ChartFFT.Series(1)
                .Points.DataBindXY(x, y)
                .Color = fdColor(1)
                ' Row 1 is on a different scale from row 0, so it is plotted against the secondary
                ' axis.
                .YAxisType = DataVisualization.Charting.AxisType.Secondary
                .BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
                .IsVisibleInLegend = True
            End With
        End If

        '??o?l??????
        FFTMeasure()

    End Sub

    '**********************************************************************
    '?@?\ : ????p?p?????[?^??????
    '?? : ??
    '?߂? : ??
    '****2014/01/20  ?^?]?J?n?x?N?g????Ԗ??C***********************
    Private Sub FFTMeasure()

        ' Finds the first bin whose delay-corrected phase reaches -45 degrees. From that bin it
        ' derives time_constant, the txtbx_r and txtbx_inductance values, the current-loop gain
        ' texts and the NumericUpDown1 percentage, and it may set the low-current fail bit.
        Dim Peak As Integer
        Dim f_Speed() As Double
        Dim InsPhase As Double
        Dim i_max As Double
        Dim G As Double
        Dim Gd As Double

        Dim time_constant As Double
        Dim btn_anno As System.Windows.Forms.DataVisualization.Charting.CalloutAnnotation
        Dim btn_anno_2 As System.Windows.Forms.DataVisualization.Charting.CalloutAnnotation

        Dim FFT_TIME_UNIT As Double

        'f_Speed ??? m_fdLoad.GetNum() ?͑???g?` CN_WAVE_DATA_NOMAX * 4 ??f_Speed???ő吔
        Dim InsPhase_KEEP As Double
        ReDim f_Speed(m_fdLoad.GetNum() - 1)

        InsPhase_KEEP = m_fdLoad.GetData(1, 1)

        btn_anno = New System.Windows.Forms.DataVisualization.Charting.CalloutAnnotation()
        btn_anno_2 = New System.Windows.Forms.DataVisualization.Charting.CalloutAnnotation()

        ' Starts False on each call and is set True only when this measurement finds a
        ' crossing.
        Dim AnnoFlag As Boolean = False

        Peak = 0
        ChartFFT.Annotations.Clear()
        InsPhase = 0

        ' Outside ModeA6 the delay is 0, so the phase is used without correction.
        FFT_TIME_UNIT = 0

        Select Case True
            Case Series.ModeA6
                If Carrier = 0 Then                    'A6 10kHz
                    FFT_TIME_UNIT = FFT_TIME_UNIT_A6
                ElseIf Carrier = 1 Then                'A6 16kHz
                    FFT_TIME_UNIT = 0.000125
                ElseIf Carrier = 2 Then                'A6 20kHz
                    FFT_TIME_UNIT = 0.00015625
                Else
                    FFT_TIME_UNIT = FFT_TIME_UNIT_A6
                End If
            Case Else
                FFT_TIME_UNIT = 0

        End Select

        ' The loop starts at bin 1, so bin 0 can never be picked as Peak.
        For i As Integer = 1 To m_fdLoad.GetNum() - 1
            '1??????O???p?x???x?̏??????J?E???g

            InsPhase = -m_fdLoad.GetFreq(i) / (CInt(Txtbx_FftMaterial3.Text) + 1) * FFT_TIME_UNIT * 360
            ' This adds 360·f·FFT_TIME_UNIT to the phase, which removes that delay. For example,
            ' f=1000 with 0.0000625 gives InsPhase -22.5, so a phase of -60 becomes -37.5.
            f_Speed(i) = m_fdLoad.GetData(1, i) - InsPhase

            ' Only the first crossing is taken, because the test requires i_max to still be 0.
            If i_max = 0 And f_Speed(i) <= -45 Then   '???[?d???50r/min???l????t????
                i_max = m_fdLoad.GetFreq(i) / (CInt(Txtbx_FftMaterial3.Text) + 1)
                Peak = i
                AnnoFlag = True
            End If

            InsPhase_KEEP = f_Speed(i)
        Next

        ' If no bin crossed, Peak stays 0, and this block runs only if bin 0 has a nonzero
        ' frequency.
        If m_fdLoad.GetFreq(Peak) <> 0.0 Then
            ' time_constant is 1/(2π·f) at the -45 degree point. For example, f=500 gives
            ' 0.000318, shown as 0.3183 after scaling by 1000.
            time_constant = 1 / (6.283185308 * m_fdLoad.GetFreq(Peak) / (CInt(Txtbx_FftMaterial3.Text) + 1))
            txtbx_time_constant.Text = String.Format("{0:f4}", time_constant * 1000)

            ' Adding 3 to the Peak bin's row-0 value before taking the reciprocal. For example,
            ' -23 gives 10^(-1) = 0.1, so Gd = 10.
            Gd = 1 / 10 ^ ((m_fdLoad.GetData(0, Peak) + 3) / 20)
            txtbx_r.Text = String.Format("{0:f2}", Gd)
            ' G is time_constant·Gd. With the numbers above, 0.000318·10 = 0.00318, shown as 3.18.
            G = time_constant * Gd
            txtbx_inductance.Text = String.Format("{0:f2}", G * 1000)

            '???^?]???Ă郂?[?^?[???????FFT?̒l???o?????ꍇ
            If Usb.ConnectionState() <> Nothing Then
                Select Case True
                    Case Series.ModeA6
                        If Carrier = 0 Then        'A6 10kHz
                            FFT_TIME_UNIT = 0.00008328750118380412
                        ElseIf Carrier = 1 Then    'A6 16kHz
                            FFT_TIME_UNIT = 0.00004164375059190206
                        ElseIf Carrier = 2 Then    'A6 20kHz
                            FFT_TIME_UNIT = 0.00006248750287340954
                        Else
                            FFT_TIME_UNIT = 0.00008328750118380412
                        End If
                    Case Else
                        If Carrier = 0 Then
                            FFT_TIME_UNIT = 0.00008333000005222857
                        Else
                            FFT_TIME_UNIT = 0.00004166999860899523
                        End If
                End Select

                ' The order of the tests matters: &H500 contains the &H400 and &H100 bits, so it
                ' must be tested first. A value that matches none of the four leaves both gain
                ' texts unchanged.
                If (InVoltage And &H500) = &H500 Then
                    ' The gains are computed from the rounded text in txtbx_inductance and
                    ' txtbx_r, not from G and Gd, so the 2-decimal rounding feeds into these
                    ' results.
                    Txtbx_Cur_prop_gain.Text = CStr(CInt(0.07578999549150467 * CDbl(txtbx_inductance.Text) * 100 * 100 * Arms * 10 / 24))
                    Txtbx_Cur_inte_gain.Text = CStr(CInt(808.47900390625 * CDbl(txtbx_r.Text) * 100 * 100 * Arms * 10 * FFT_TIME_UNIT * 1.7319999933242798 / 24))
                ElseIf (InVoltage And &H400) = &H400 Then
                    Txtbx_Cur_prop_gain.Text = CStr(CInt(0.07578999549150467 * CDbl(txtbx_inductance.Text) * 100 * 100 * Arms * 10 / 566))
                    Txtbx_Cur_inte_gain.Text = CStr(CInt(808.47900390625 * CDbl(txtbx_r.Text) * 100 * 100 * Arms * 10 * FFT_TIME_UNIT * 1.7319999933242798 / 566))
                ElseIf (InVoltage And &H300) = &H300 Then
                    Txtbx_Cur_prop_gain.Text = CStr(CInt(0.07578999549150467 * CDbl(txtbx_inductance.Text) * 100 * 100 * Arms * 10 / 282))
                    Txtbx_Cur_inte_gain.Text = CStr(CInt(808.47900390625 * CDbl(txtbx_r.Text) * 100 * 100 * Arms * 10 * FFT_TIME_UNIT * 1.7319999933242798 / 282))
                ElseIf (InVoltage And &H100) = &H100 Then
                    Txtbx_Cur_prop_gain.Text = CStr(CInt(0.07578999549150467 * CDbl(txtbx_inductance.Text) * 100 * 100 * Arms * 10 / 141))
                    Txtbx_Cur_inte_gain.Text = CStr(CInt(808.47900390625 * CDbl(txtbx_r.Text) * 100 * 100 * Arms * 10 * FFT_TIME_UNIT * 1.7319999933242798 / 141))
                End If

            End If

            ' The percentage written to NumericUpDown1 equals the factor used on the line above
            ' it. Setting Value raises NumericUpDown1_ValueChanged when the value changes, and
            ' that handler recomputes the gain2 texts from the new value.
            Select Case True
                Case Series.ModeA6
                    If Carrier = 0 Then
                        Txtbx_Cur_prop_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.4))
                        Txtbx_Cur_inte_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.4))
                        NumericUpDown1.Value = 40
                    ElseIf Carrier = 1 Then
                        Txtbx_Cur_prop_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.8))
                        Txtbx_Cur_inte_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.8))
                        NumericUpDown1.Value = 80
                    ElseIf Carrier = 2 Then
                        Txtbx_Cur_prop_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.55))
                        Txtbx_Cur_inte_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.55))
                        NumericUpDown1.Value = 55
                    Else
                        Txtbx_Cur_prop_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.4))
                        Txtbx_Cur_inte_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.4))
                        NumericUpDown1.Value = 40
                    End If
                Case Else
                    If Carrier = 0 Then
                        Txtbx_Cur_prop_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.3))
                        Txtbx_Cur_inte_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.3))
                        NumericUpDown1.Value = 30
                    Else
                        Txtbx_Cur_prop_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_prop_gain.Text) * 0.6))
                        Txtbx_Cur_inte_gain2.Text = CStr(CInt(CInt(Txtbx_Cur_inte_gain.Text) * 0.6))
                        NumericUpDown1.Value = 60
                    End If
            End Select
            NumUD_StepComCur.Value = 100
            ' The gain2 texts are capped at 32767.
            If CInt(Txtbx_Cur_prop_gain2.Text) > 32767 Then Txtbx_Cur_prop_gain2.Text = CStr(32767)
            If CInt(Txtbx_Cur_inte_gain2.Text) > 32767 Then Txtbx_Cur_inte_gain2.Text = CStr(32767)
            Dim Do_WAVE_DATA_NOMAX As Integer = CInt(PN_V / 1.5)

            Dim cycle As Double
            ' cycle is 1000/(2π·10·pct). For example, a pct of 40 gives 0.398.
            cycle = 1000 / (2 * Math.PI * CDbl(NumericUpDown1.Value) * 10)

            ' This is inductance·Arms·√2 divided by cycle, with both converted from their ×1000
            ' display scale.
            Dim RMS_WAVE_DATA_NOMAX As Integer = CInt((CDbl(txtbx_inductance.Text) / 1000) / (cycle / 1000) * (Arms * Math.Sqrt(2)))

            ' If this value exceeds PN_V/1.5, the percentage is scaled down by the same ratio,
            ' with 1 as the lowest result. For example, 40 with values 200 against 100 gives 20.
            ' If Do_WAVE_DATA_NOMAX is 0, the ratio is infinite and the result becomes 1.
            If Do_WAVE_DATA_NOMAX < RMS_WAVE_DATA_NOMAX Then
                Dim CurAdj_Dbl As Integer = CInt(CDbl(NumericUpDown1.Value) / ((RMS_WAVE_DATA_NOMAX) / Do_WAVE_DATA_NOMAX))
                If CurAdj_Dbl < 1 Then CurAdj_Dbl = 1
                NumericUpDown1.Value = CurAdj_Dbl
            End If


            'MECHATROLINK(AC8) @12-08-07
            Dim Torque As Integer = 0
            ' Counts raw samples within ±200. A sample of exactly 0 passes only the first test
            ' and counts once.
            For i As Integer = 0 To WAVE_DATA_NOMAX * 4 - 1

                If (0 <= RD_Original_OBuf(i) And RD_Original_OBuf(i) < 200) Then
                    Torque += 1
                End If
                If (-200 <= RD_Original_OBuf(i) And RD_Original_OBuf(i) < 0) Then
                    Torque += 1
                End If
            Next

            ' More than 2048 near-zero raw output samples sets the low-current bit. The OR keeps
            ' any bits already set in Measure_Fail_No.
            If Torque > 2048 Then
                Measure_Fail_No = CULng(CLng(Measure_Fail_No) Or ErrorNo17_Current_low)
            End If

        End If

        '???o???[?h?`?F?b?N
        If MakerMode = True Then
            '???g?t?[?d???Γ_?x??????҂??Ђ??߂??̒l
            If AnnoFlag = True Then
                ' The chart series skipped any zero-frequency bins when it was built, so the
                ' point index is Peak less the zero-frequency bins before it.
                Dim ptIdx As Integer = Peak
                For k As Integer = 0 To Peak - 1
                    If m_fdLoad.GetFreq(k) = 0.0 Then ptIdx -= 1
                Next
                ' Both callouts anchor to the same point index, because both series dropped the
                ' same zero-frequency bins.
                btn_anno.AnchorDataPoint = ChartFFT.Series(0).Points(ptIdx)
                btn_anno_2.AnchorDataPoint = ChartFFT.Series(1).Points(ptIdx)
                btn_anno.AnchorX = m_fdLoad.GetFreq(Peak) / (CInt(Txtbx_FftMaterial3.Text) + 1)
                btn_anno.AnchorY = m_fdLoad.GetData(0, Peak)
                btn_anno_2.AnchorX = i_max
                btn_anno_2.AnchorY = m_fdLoad.GetData(1, Peak)
                btn_anno.Alignment = Drawing.ContentAlignment.TopLeft
                btn_anno.Text = String.Format("F = {0:#0.0}", m_fdLoad.GetFreq(Peak) / (CInt(Txtbx_FftMaterial3.Text) + 1)) & "[Hz]" & vbCrLf & String.Format("G = {0:#0.0}", m_fdLoad.GetData(0, Peak)) & "[dB]"
                btn_anno_2.Text = String.Format("{0:#0}", m_fdLoad.GetData(1, Peak)) & "[deg]"
                btn_anno.Font = New Font("Arial", 9)
                btn_anno_2.Font = New Font("Arial", 9)

                ChartFFT.Annotations.Add(btn_anno)
                ChartFFT.Annotations.Add(btn_anno_2)

                ' ChartFFT.Annotations was cleared at the start of this method, so only these two
                ' callouts are affected, and their visibility follows chkbx_cmt_visible2.
                For i As Integer = 0 To ChartFFT.Annotations.Count - 1
                    ChartFFT.Annotations.Item(i).Visible = chkbx_cmt_visible2.Checked
                Next

            End If

        End If


    End Sub


    ''' <summary>
    ''' On the first ValueChanged event the static InitDone is still False: both gain texts are set
    ''' to 0 and nothing is rescaled. Every later event sets each gain2 text to gain·Value/100.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        Static InitDone As Boolean = False
        If InitDone Then
            ' Convert.ToInt32 rounds halves to even. For example, 5·50/100 = 2.5 becomes 2.
            Txtbx_Cur_prop_gain2.Text = CStr(Convert.ToInt32((CInt(Txtbx_Cur_prop_gain.Text) * NumericUpDown1.Value / 100)))
            Txtbx_Cur_inte_gain2.Text = CStr(Convert.ToInt32((CInt(Txtbx_Cur_inte_gain.Text) * NumericUpDown1.Value / 100)))

        Else
            Txtbx_Cur_prop_gain.Text = CStr(0)
            Txtbx_Cur_inte_gain.Text = CStr(0)
            InitDone = True
        End If

    End Sub

    ''' <summary>
    ''' This handler and the one below it copy their spinner's value into the paired text box on
    ''' every change.
    ''' </summary>
    Private Sub NumUD_CurAdjust1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumUD_CurAdjust1.ValueChanged
        Txtbx_Cur_adjust1.Text = CStr(NumUD_CurAdjust1.Value)
    End Sub

    Private Sub NumUD_CurAdjust2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumUD_CurAdjust2.ValueChanged
        Txtbx_Cur_adjust2.Text = CStr(NumUD_CurAdjust2.Value)
    End Sub

#Region "デバッグコード"

#End Region


End Class
