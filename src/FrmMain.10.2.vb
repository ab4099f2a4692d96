' Runs a motor driver's current-loop auto-tuning from this form. One button runs the whole
' sequence and another runs only the step-wave measurement; each first shows a caution dialog,
' then checks the USB connection and takes a COM lock. A form timer then works through
' CurAutoSetState. On each tick it checks the error bits in Measure_Fail_No first, then either
' ends the run (re-enabling controls and releasing the lock and connection) or passes control to
' TimDatPol_Tick, which calls the start, run and poll routines for the current stage.
' NextCurAutoSetState moves the stages along, Analyze_Error turns error bits into a message and
' either a retry or the FAIL state, and WaveGraphReflesh plots two recorded channels.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "ENUM"

#End Region
#Region "電流自動調整"
#End Region

    Private Sub Btn_Hakei_Sokutei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Hakei_Sokutei.Click

        Dim res As Boolean
        '電流利得測定済みか判定
        res = (Txtbx_Cur_inte_gain2.Text = "0") Or (Txtbx_Cur_prop_gain2.Text = "0")
        If res Then
            'NG　電流利得未測定
            MsgBox("Gain Tuning is not complete successfully.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' The state is reset before the caution dialog, so even a cancelled dialog leaves the
        ' sequence at NONE.
        CurAutoSetState = CurAutoSetMode.NONE

        res = DialogResult.OK = MessageBox.Show("The motor works about the distance of one pole pitch." + Chr(13) + Chr(10) +
            "Please execute the setup in the condition that power-off can be made anytime as a precaution.", "Caution!", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        If res Then
            If (Usb.Connection) Then  'COM Open
                If (COM_Lock(True)) Then 'COMロック判定
                    ' ManualTuuning_flg is set only outside MakerMode; the FAIL branch of the
                    ' timer clears it again for the same mode.
                    If Not MakerMode Then
                        ManualTuuning_flg = True
                    End If
                    ' These controls stay disabled while the timer owns the COM lock; the
                    ' ALL_FINISH and FAIL branches of the timer tick enable them again.
                    NumUD_Cul_cmd.Enabled = False
                    Btn_Hakei_Sokutei.Enabled = False
                    Chkbx_Manual_Gain_Enable.Enabled = False
                    Btn_tuuning_config.Enabled = False
                    Btn_Decide.Enabled = False
                    Btn_CurAutoSet_Run.Enabled = False
                    ' True marks a step-wave-only run, and the full auto-tuning handler sets it
                    ' back to False.
                    Hakei_Sokutei_flg = True
                    ' The step wave is started here and the state is set to StepWave, so the first
                    ' timer tick goes straight to Run_StepWave in TimDatPol_Tick and skips NONE,
                    ' DetectVoltage and FFT.
                    Start_StepWave()   'COMロックOK
                    CurAutoSetState = CurAutoSetMode.StepWave
                    Timer_CurLoopDatPol.Enabled = True
                Else 'COMロックNG
                    ' The connection is closed again when the lock cannot be taken, and the
                    ' message reports error 1, the communication error bit listed in
                    ' Analyze_Error.
                    Usb.Disconnection()
                    MsgBox("Error = " & 1 & Chr(13) & Chr(10) & "Communication error." & Chr(13) & Chr(10), MsgBoxStyle.Critical)
                End If
            Else  'COM Open NG
                MsgBox("Error = " & 1 & Chr(13) & Chr(10) & "Communication error." & Chr(13) & Chr(10), MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when ComError has any bit that is also in mask: ComError &amp;H05 with mask
    ''' &amp;H04 gives 4, which converts to True, while mask &amp;H02 gives 0 and so False.
    ''' </summary>
    Public Function COM_Err(ByVal ComError As Byte, ByRef mask As Byte) As Boolean
        Dim Wk As Long
        Wk = ComError And mask
        If Wk Then
            Return True
        End If
        Return False
    End Function
    '但し「サーボ確認」（H0_05）のエラーは除く
    Public Function COM_ErrExcept(ByVal ComError As Byte, ByRef mask As Byte) As Boolean
        Dim Wk As Long
        Wk = ComError And Not mask
        If Wk Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shows or hides every callout on ChartFFT; WaveGraphReflesh applies the same checkbox to each
    ''' new callout, so the choice survives a redraw.
    ''' </summary>
    Private Sub chkbx_cmt_visible2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbx_cmt_visible2.CheckedChanged
        Dim anotation_cnt As Integer
        If (ChartFFT.Annotations.Count <> 0) Then
            For anotation_cnt = 0 To ChartFFT.Annotations.Count - 1
                ChartFFT.Annotations(anotation_cnt).Visible = chkbx_cmt_visible2.Checked
            Next
        End If

    End Sub

    Private Sub CreateLineGraph(ByRef chart As Chart)
        Dim Cnt As Integer
        ' The chart must already hold titles named "Title", "XAxis" and "YAxis", because they are
        ' looked up by name.
        chart.Titles.Item("Title").Text = graphTitle
        chart.Titles.Item("XAxis").Text = My.Resources.WaveGraphXAxisName
        chart.Titles.Item("YAxis").Text = My.Resources.WaveGraphYAxisName
        chart.Titles.Item("YAxis").TextOrientation = TextOrientation.Rotated90
        chart.ChartAreas.Item(0).AxisX.MajorGrid.Enabled = True
        chart.ChartAreas.Item(0).AxisY.MajorGrid.Enabled = True
        chart.ChartAreas.Item(0).BackGradientStyle = DataVisualization.Charting.GradientStyle.DiagonalLeft
        ' The Y axis scales to the data range instead of always including zero, so a response well
        ' above zero fills the plot.
        chart.ChartAreas.Item(0).AxisY.IsStartedFromZero = False
        chart.ChartAreas.Item(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        chart.ChartAreas.Item(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        '凡例表示名
        For Cnt = 0 To wdName.Length - 1
            chart.Series(Cnt).Name = wdName(Cnt)
        Next


    End Sub
    ''' <summary>
    ''' Plots channels 0 and 1 of wdLoad against time, with every sample divided by 60. It tracks
    ''' the peak of each channel and labels the channel 0 peak with the overshoot, found as peak0
    ''' minus peak1. For example, raw peaks of 6600 and 6000 give 110.0 and 100.0, so the overshoot
    ''' is 10.0 [%].
    ''' </summary>
    Private Sub WaveGraphReflesh(ByVal wdLoad As WaveData)
        Dim d_dat As Double
        Dim data As Double
        Dim pos_max As Integer
        Dim t() As Double
        Dim x() As Double
        Dim n As Double
        Dim i As Integer
        Dim Cnt As Integer
        Dim calloutAnnotate As CalloutAnnotation

        ' Both maxima start from sample 0 and pos_max starts at index 0, so at least one sample is
        ' expected. Because the test is a strict "<", the first sample of a tied peak is the one
        ' kept.
        d_dat = wdLoad.GetData(1, 0) / 60
        data = wdLoad.GetData(0, 0) / 60
        pos_max = 0
        ' Every named series is emptied and removed from the legend, and only series 0 and 1 are
        ' filled and shown again below.
        For Cnt = 0 To wdName.Length - 1
            ChartFFT.Series(Cnt).Points.Clear()
            ChartFFT.Series(Cnt).IsVisibleInLegend = False
        Next
        ReDim t(0)
        ReDim x(0)
        For i = 0 To 1
            For n = 0 To wdLoad.GetNum - 1
                ' The arrays grow by one element per sample. The same arrays are reused for
                ' channel 1, after channel 0 has already been bound.
                ReDim Preserve t(n)
                ReDim Preserve x(n)
                t(n) = wdLoad.GetTime(n)
                x(n) = wdLoad.GetData(i, n) / 60
                If (i = 0) Then
                    If (data < x(n)) Then
                        data = x(n)
                        pos_max = n
                    End If
                ElseIf (i = 1) Then
                    If (d_dat < x(n)) Then
                        d_dat = x(n)
                    End If
                End If
            Next
            ' The times are the same for both channels; only the values in x change between the
            ' two passes.
            ChartFFT.Series(i).Points.DataBindXY(t, x)
            ' wdColor needs at least two entries, one for each plotted channel.
            ChartFFT.Series(i).Color = wdColor(i)
            ChartFFT.Series(i).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
            ChartFFT.Series(i).IsVisibleInLegend = True
        Next
        ' Old callouts are removed on every redraw, and none is added when the channel 0 peak is
        ' exactly 0.
        ChartFFT.Annotations.Clear()
        If (data <> 0) Then
            calloutAnnotate = New CalloutAnnotation
            ' The callout is anchored at the peak point, and AnchorX and AnchorY repeat that
            ' point's time and scaled value.
            calloutAnnotate.AnchorDataPoint = ChartFFT.Series(0).Points(pos_max)
            calloutAnnotate.AnchorX = wdLoad.GetTime(pos_max)
            calloutAnnotate.AnchorY = (wdLoad.GetData(0, pos_max) / 60)
            calloutAnnotate.Alignment = ContentAlignment.TopLeft
            ' "#0.0" prints one decimal place, so the example above reads "Actual current
            ' 110.0[%]" and "Overshoot = 10.0[%]".
            calloutAnnotate.Text = String.Format("Actual current {0:#0.0}", data) + "[%]" & Chr(13) & Chr(10) + String.Format("Overshoot = {0:#0.0}", (data - d_dat)) + "[%]"
            calloutAnnotate.Font = New Drawing.Font("Arial", 9)
            ChartFFT.Annotations.Add(calloutAnnotate)
            ' After the Clear above, index 0 is the callout just added.
            ChartFFT.Annotations(0).Visible = chkbx_cmt_visible2.Checked
        End If
    End Sub

    '自動調整エラー発生時の処理
    Private Sub Analyze_Error()
        Dim status As String
        Dim error_str As String
        ' The mode label records the stage that was running when the error bits were seen.
        Select Case CurAutoSetState
            Case CurAutoSetMode.NONE
                error_str = ""
            Case CurAutoSetMode.DetectVoltage
                error_str = " [mode:1] "
            Case CurAutoSetMode.FFT
                error_str = " [mode:2] "
            Case CurAutoSetMode.StepWave
                error_str = " [mode:3] "
            Case Else
                error_str = ""
        End Select
        status = "Error = " & Measure_Fail_No & error_str & vbCrLf
        If Measure_Fail_No And 1UL Then '通信エラー
            status = status + "ErroNo01:Communication error." & Chr(13) & Chr(10)
        End If
        If Measure_Fail_No And 2 Then 'USB接続エラー
            status = status + "ErrorNo02:Can't detect the communication USB." & Chr(13) & Chr(10)
        End If
        If Measure_Fail_No And 4 Then '測定開始エラー
            status = status + "ErrorNo03:Mesurement Can't be started due to error." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And 8) Then '指令電流制限超え
            status = status + "ErrorNo04:Motor Current command has exceeded the limit. Can't start." & Chr(13) & Chr(10) &
                        "Please lower the current command." & Chr(13) & Chr(10)
        End If

        If (Measure_Fail_No And ErrorNo05_ERR_NOT_SRV_READY) Then
            status += "ErrorNo05:The servo is not ready." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo06_ERR_OTHER_SRV_ON) Then
            status += "ErrorNo06:Servo is on." & Chr(13) & Chr(10) &
                        "Please Servo off." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo07_ERR_485) Then
            status += "ErrorNo07:RS485 Communication error." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo08_ERR_CMD) Then
            status += "ErrorNo08:Command error." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo09_ERR_DATA) Then
            status += "ErrorNo09:Command data error." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo10_MeasureError) Then
            status += "ErrorNo10:Mesurement Error." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo11_ERR_TRC) Then
            status += "ErrorNo11:Current is saturated." & Chr(13) & Chr(10) & " Please lower the [Command current] and re-measure." & Chr(13) & Chr(10)
        End If

        If (Measure_Fail_No And ErrorNo12_ERR_ARM) Then
            status += "ErrorNo12:Driver error has occurred." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo13_Initialization_Failed) Then
            status += "ErrorNo13:Initialization failed." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo14_Abnormal_Termination) Then
            status += "ErrorNo14:Abnormal termination." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo15_DataDont_Accord) Then
            status += "ErrorNo15:During the measurement an error occurred." & Chr(13) & Chr(10) & "Please check the driver error."
        End If

        If (Measure_Fail_No And ErrorNo16_Abnormal_response) Then
            status += "ErrorNo16:Abnormal response of the driver." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo17_Current_low) Then
            status += "ErrorNo17:Current output is low." & Chr(13) & Chr(10) & "Please check the motor wire." & Chr(13) & Chr(10)
        End If
        If (Measure_Fail_No And ErrorNo18_Retry_Abnormal_error) Then
            status += "ErrorNo18:Retry Error." & Chr(13) & Chr(10)
        End If

        ' When MoreInfo is 5 or 7 and the mechanical-end option is checked, the run restarts at
        ' voltage detection with no message and no history entry. The COM lock is kept, and the
        ' timer is started again because the tick stopped it before calling here.
        If (Measure_Fail_MoreInfo = 5 Or Measure_Fail_MoreInfo = 7) And chkbx_Mecha_end_continuation.Checked Then
            '機械端押し付けをしながらの実行ならリトライ
            DetQvoltStatus = DetQvoltMode.INITIALIZE_DETECT
            CurAutoSetState = CurAutoSetMode.DetectVoltage
            Measure_Fail_No = 0
            Measure_Fail_MoreInfo = 0
            Timer_CurLoopDatPol.Enabled = True
            Exit Sub
        Else
            ' The extra code is added only when it is nonzero.
            If Measure_Fail_MoreInfo Then
                status = status & "More information = " & Measure_Fail_MoreInfo
            End If
            MsgBox(status, MsgBoxStyle.Critical)
            '過去履歴へ保存
            If New_History_Point > Error_History.Length - 1 Then
                New_History_Point = 0
            End If
            Error_History(New_History_Point) = Replace(status, vbCrLf, " ")
            New_History_Point = New_History_Point + 1
            Measure_Fail_No = 0
            Measure_Fail_MoreInfo = 0
            ' The FAIL state, together with the timer restart, makes the next tick re-enable the
            ' controls and release the lock and the USB connection.
            CurAutoSetState = CurAutoSetMode.FAIL
            Timer_CurLoopDatPol.Enabled = True
            Exit Sub
        End If
    End Sub

    Private Sub Btn_CurAutoSet_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_CurAutoSet_Run.Click


        Dim res As Boolean
        res = DialogResult.OK = MessageBox.Show("The motor works about the distance of one pole pitch." + Chr(13) + Chr(10) +
            "Please execute the setup in the condition that power-off can be made anytime as a precaution.", "Caution!", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
        If res Then
            ' Starting at NONE makes the first tick call Start_DetectQvoltage, which begins the
            ' full sequence.
            CurAutoSetState = CurAutoSetMode.NONE
            res = Usb.Connection
            If (res) Then  'COM Open
                If (COM_Lock(True)) Then 'COMロック判定
                    ' The previous fail count is kept for display, and the counter then restarts
                    ' from zero for this run.
                    Disp_GainTunefail_count = GainTune_fail_count
                    GainTune_fail_count = 0
                    Chkbx_Manual_Gain_Enable.Checked = False
                    Grp_Manual_GainTune.Enabled = False
                    Btn_CurAutoSet_Run.Enabled = False
                    Btn_tuuning_config.Enabled = False
                    NumUD_Cul_cmd.Enabled = False
                    Timer_CurLoopDatPol.Enabled = True
                    Hakei_Sokutei_flg = False
                Else 'COMロックNG
                    Usb.Disconnection()
                    MsgBox("Error = " & 1 & Chr(13) & Chr(10) & "Communication error." & Chr(13) & Chr(10), MsgBoxStyle.Critical)
                End If
            Else  'COM Open NG
                MsgBox("Error = " & 1 & Chr(13) & Chr(10) & "Communication error." & Chr(13) & Chr(10), MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    '電流自動調整シーケンス
    Private Sub NextCurAutoSetState()
        ' Each call moves the sequence one stage forward and, for DetectVoltage and FFT, starts
        ' the next measurement in the same call. In MakerMode the state jumps to ALL_FINISH even
        ' though Start_FFT or Start_StepWave is still called, so the next tick ends the run.
        Select Case CurAutoSetState
            Case CurAutoSetMode.NONE
                ProgressBar.Value = 0
                ProgressBar.Visible = True
                CurAutoSetState = CurAutoSetMode.DetectVoltage
            Case CurAutoSetMode.DetectVoltage
                CurAutoSetState = CurAutoSetMode.FFT
                If MakerMode Then
                    CurAutoSetState = CurAutoSetMode.ALL_FINISH
                End If
                Start_FFT()
            Case CurAutoSetMode.FFT
                CurAutoSetState = CurAutoSetMode.StepWave
                If MakerMode Then
                    CurAutoSetState = CurAutoSetMode.ALL_FINISH
                End If
                Start_StepWave()
            Case CurAutoSetMode.StepWave
                CurAutoSetState = CurAutoSetMode.ALL_FINISH
                ProgressBar.Visible = False
            Case CurAutoSetMode.ALL_FINISH
                ProgressBar.Visible = False
                CurAutoSetState = CurAutoSetMode.NONE
            Case CurAutoSetMode.FAIL
                ProgressBar.Visible = False
                CurAutoSetState = CurAutoSetMode.NONE
            Case Else
                CurAutoSetState = CurAutoSetMode.NONE
        End Select
        ' The retry budget in TimDatPol_Tick is counted per stage, so it starts from zero on every
        ' stage change.
        poling_count = 0
    End Sub

    ''' <summary>
    ''' Clears the retry count and error bits, then releases the lock before closing USB.
    ''' </summary>
    Private Sub Measure_Fail()
        poling_count = 0
        Measure_Fail_No = 0
        COM_Lock(False)
        Usb.Disconnection()
    End Sub

    Private Sub Timer_CurLoopDatPol_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_CurLoopDatPol.Tick
        Dim res As Boolean
        res = (Measure_Fail_No <> 0)
        If (res <> 0) Then
            ' The timer is stopped before the modal message box in Analyze_Error, because a
            ' WinForms timer keeps firing while a modal box pumps messages; Analyze_Error starts
            ' it again.
            Timer_CurLoopDatPol.Enabled = False
            'エラーが発生した際の処理を実施
            Analyze_Error()
            Exit Sub
        End If
        Select Case CurAutoSetState
            Case CurAutoSetMode.ALL_FINISH
                Timer_CurLoopDatPol.Enabled = False
                Btn_Graph_Previous.Enabled = True
                Btn_Graph_Next.Enabled = True
                Btn_CurAutoSet_Run.Enabled = True
                Btn_Decide.Enabled = True
                Btn_Hakei_Sokutei.Enabled = True
                Chkbx_Manual_Gain_Enable.Enabled = True
                Btn_tuuning_config.Enabled = True
                NumUD_Cul_cmd.Enabled = True
                Btn_Fft_sokutei.Enabled = True
                Btn_QVoltage_det.Enabled = True
                Btn_Decide.Enabled = True
                Txtbx_Cur_adjust1.ReadOnly = False
                Txtbx_Cur_adjust2.ReadOnly = False
                COM_Lock(False)
                Usb.Disconnection()
            Case CurAutoSetMode.FAIL
                ' Outside MakerMode a failed run also switches to the result graph panel, leaves
                ' Btn_Decide disabled and clears ManualTuuning_flg; in MakerMode Btn_Decide is
                ' enabled instead.
                If (MakerMode = False) Then
                    NumUD_Cul_cmd.Enabled = True
                    Btn_Graph_Previous.Enabled = True
                    Btn_Graph_Next.Enabled = True
                    Btn_Decide.Enabled = False
                    Btn_CurAutoSet_Run.Enabled = True
                    Btn_Hakei_Sokutei.Enabled = True
                    Panel_IniPara.Visible = False
                    Panel_Tuuning_config.Visible = False
                    Panel_Graph_Result.Visible = True
                    Panel_ScaleComutation.Visible = False
                    Btn_tuuning_config.Enabled = True
                    Chkbx_Manual_Gain_Enable.Enabled = True
                    Btn_Fft_sokutei.Enabled = True
                    Btn_QVoltage_det.Enabled = True
                    Txtbx_Cur_adjust1.ReadOnly = False
                    Txtbx_Cur_adjust2.ReadOnly = False
                    ManualTuuning_flg = False
                    ProgressBar.Value = 0
                Else
                    Btn_Fft_sokutei.Enabled = True
                    Btn_QVoltage_det.Enabled = True
                    Btn_Decide.Enabled = True
                    Btn_CurAutoSet_Run.Enabled = True
                    Btn_Hakei_Sokutei.Enabled = True
                    Chkbx_Manual_Gain_Enable.Enabled = True
                    NumUD_Cul_cmd.Enabled = True
                    Btn_tuuning_config.Enabled = True
                    Btn_Graph_Previous.Enabled = True
                    Btn_Graph_Next.Enabled = True
                    ProgressBar.Value = 0

                End If
                Timer_CurLoopDatPol.Enabled = False
                COM_Lock(False)
                Usb.Disconnection()
            Case Else
                ' All measuring states, including NONE, are handed on to the stage dispatcher.
                TimDatPol_Tick()
        End Select
    End Sub

    ''' <summary>
    ''' In one tick, calls the start or run routine for the current stage, then the matching poll
    ''' routine with the same freshly created receive list.
    ''' </summary>
    Private Function TimDatPol_Tick()
        Dim ret As Boolean
        Dim rcv_data As List(Of Byte)
        ret = False
        '送信データをキープ
        Dim Rcv_Data_max As New List(Of Byte)
        rcv_data = New List(Of Byte)
        TimDatPol_Tick = False
        Select Case CurAutoSetState
            Case CurAutoSetMode.NONE
                ret = Start_DetectQvoltage()
            Case CurAutoSetMode.DetectVoltage
                ret = Run_DetectQvoltage(rcv_data)
            Case CurAutoSetMode.FFT
                ret = Run_FFT(rcv_data)
            Case CurAutoSetMode.StepWave
                ret = Run_StepWave(rcv_data)
            Case Else
                CurAutoSetState = CurAutoSetMode.NONE
                Exit Function
        End Select
        ' poling_count is not reset by a successful tick here, only by NextCurAutoSetState or
        ' Measure_Fail. Starting from 0, four failures raise it to 4 quietly, and the fifth
        ' failure sets bit 2, which the next tick reports as ErrorNo02.
        If ret = False Then
            '送信失敗
            If (poling_count <= 3) Then
                '失敗時ポーリング
                poling_count = poling_count + 1
                Exit Function
            End If
            Measure_Fail_No = Measure_Fail_No Or 2
            Exit Function
        End If
        '応答判定（pollingの際ほぼ同じ内容）
        Select Case CurAutoSetState
            ' The start command sent in the NONE state needs no polling, so the sequence moves
            ' straight on to DetectVoltage and the progress bar appears.
            Case CurAutoSetMode.NONE
                '初期化初回コマンド，initここに一度だけ進む
                NextCurAutoSetState()
            Case CurAutoSetMode.DetectVoltage
                ret = Pol_Judg_DetectQvoltage(rcv_data)
            Case CurAutoSetMode.FFT
                ret = Pol_Judg_FFT(rcv_data)
            Case CurAutoSetMode.StepWave
                ret = Pol_Judg_StepWave(rcv_data)
            Case Else
                CurAutoSetState = CurAutoSetMode.NONE
                Exit Function
        End Select
    End Function


End Class
