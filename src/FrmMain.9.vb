' Runs a motor current-loop tuning sequence over USB from button clicks and a polling timer, then
' plots and reports the results. Btn_CurAutoSet_Run_Click starts the full sequence and
' Btn_Hakei_Sokutei_Click starts only the step-wave measurement; both take the COM lock, disable
' controls and enable Timer_CurLoopDatPol. On each tick the timer handler first checks the error
' bits in Measure_Fail_No, then either restores the controls for ALL_FINISH or FAIL, or calls
' TimDatPol_Tick to run and judge the stage named by CurAutoSetState. NextCurAutoSetState moves
' the stages through NONE, DetectVoltage, FFT, StepWave and ALL_FINISH. Analyze_Error turns the
' error bits into a message and a ring-buffer history entry.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO.Ports


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'マニュアルチューニング
    '測定START押下のため開始mgが書かれたデータを読み込むためのフラグ

    'グラフ描画名称

    '測定失敗確認用ERRORナンバー
    ''' <summary>
    ''' The L suffix keeps this a positive Long (32768). A bare &amp;H8000 is the Integer -32768,
    ''' which widens to a value with every upper bit set and would match all the higher error bits.
    ''' </summary>
    Private Const ErrorNo16_Abnormal_response As Long = &H8000L


    ''' <summary>
    ''' Measures only the step response, using gains already in the text boxes. CurAutoSetState is
    ''' reset to NONE before the caution dialog, so a cancel leaves the sequence idle.
    ''' Hakei_Sokutei_flg set True marks this single-measurement path; the full run clears it.
    ''' </summary>
    Private Sub Btn_Hakei_Sokutei_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Hakei_Sokutei.Click
        ' The check is an exact text match, so "0" is refused but "0.0" or an empty box passes.
        If (Txtbx_Cur_inte_gain2.Text = "0" Or Txtbx_Cur_prop_gain2.Text = "0") Then
            MsgBox("Gain Tuning is not complete successfully.", vbCritical)
            Exit Sub
        End If
        CurAutoSetState = CurAutoSetMode.NONE
        If DialogResult.OK = MessageBox.Show("The motor works about the distance of one pole pitch." + vbNewLine + _
                                    "Please execute the setup in the condition that power-off can be made anytime as a precaution.", _
                                    "Caution!", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) Then
            If Usb.Connection = True Then
                ' If the lock can't be taken while connected, the connection is dropped before
                ' error 1 is shown, so the next attempt starts from a closed port.
                If COM_Lock(True) = True Then
                    If MakerMode = False Then
                        ManualTuuning_flg = True
                    End If
                    NumUD_Cul_cmd.Enabled = False
                    Btn_Hakei_Sokutei.Enabled = False
                    Chkbx_Manual_Gain_Enable.Enabled = False
                    Btn_tuuning_config.Enabled = False
                    Btn_Decide.Enabled = False
                    Btn_CurAutoSet_Run.Enabled = False

                    Hakei_Sokutei_flg = True
                    Start_StepWave()

                    ' The state is set after Start_StepWave so the first tick dispatches straight
                    ' to Run_StepWave, skipping the voltage-detection and FFT stages. The timer is
                    ' enabled last, once the measurement has been started.
                    CurAutoSetState = CurAutoSetMode.StepWave
                    Timer_CurLoopDatPol.Enabled = True
                Else
                    Usb.Disconnection()
                    MsgBox("Error = " & CStr(1) & vbCrLf & _
                    "Communication error." & vbCrLf, vbCritical)
                End If
            Else
                MsgBox("Error = " & CStr(1) & vbCrLf & _
                    "Communication error." & vbCrLf, vbCritical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when any bit of ComError lies inside mask; the default &amp;HFF makes any
    ''' nonzero byte count. Example: ComError &amp;H04 with mask &amp;H06 gives &amp;H04, so True;
    ''' with mask &amp;H02 it gives 0, so False.
    ''' </summary>
    Function COM_Err(ByVal ComError As Byte, Optional ByRef mask As Byte = &HFF) As Boolean
        If (ComError And mask) Then
            COM_Err = True
        Else
            COM_Err = False
        End If
    End Function

    ''' <summary>
    ''' Returns True when ComError has a bit outside mask. Example: ComError &amp;H05 with mask
    ''' &amp;H04 gives Not mask = &amp;HFB and &amp;H05 And &amp;HFB = &amp;H01, so True; ComError
    ''' &amp;H04 gives 0, so False.
    ''' </summary>
    Function COM_ErrExcept(ByVal ComError As Byte, ByRef mask As Byte) As Boolean
        If (ComError And Not mask) Then
            COM_ErrExcept = True
        Else
            COM_ErrExcept = False
        End If
    End Function


    ''' <summary>
    ''' Shows or hides every callout on ChartFFT to match the checkbox; WaveGraphReflesh sets the
    ''' new callout from the same checkbox, so both stay in step.
    ''' </summary>
    Private Sub chkbx_cmt_visible2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbx_cmt_visible2.CheckedChanged
        Dim _n As Integer

        If ChartFFT.Annotations.Count = 0 Then
            Exit Sub
        End If

        For _n = 0 To ChartFFT.Annotations.Count - 1
            ChartFFT.Annotations.Item(_n).Visible = chkbx_cmt_visible2.Checked
        Next
    End Sub

    ''' <summary>
    ''' Renames series by index from wdName, so the chart must already hold at least wdName.Length
    ''' series, and titles named "Title", "XAxis" and "YAxis".
    ''' </summary>
    Private Sub CreateLineGraph(ByRef chart As Chart)
        chart.Titles.Item("Title").Text = graphTitle
        chart.Titles.Item("XAxis").Text = My.Resources.WaveGraphXAxisName
        chart.Titles.Item("YAxis").Text = My.Resources.WaveGraphYAxisName
        chart.Titles.Item("YAxis").TextOrientation = TextOrientation.Rotated90

        chart.ChartAreas(0).AxisX.MajorGrid.Enabled = True
        chart.ChartAreas(0).AxisY.MajorGrid.Enabled = True

        chart.ChartAreas(0).BackGradientStyle = DataVisualization.Charting.GradientStyle.DiagonalLeft

        ' Lets the Y axis fit the data range instead of always including zero, so small changes
        ' around a large current stay visible.
        chart.ChartAreas(0).AxisY.IsStartedFromZero = False

        chart.ChartAreas(0).AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
        chart.ChartAreas(0).AxisY.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount

        Dim num As Integer
        For num = 0 To wdName.Length - 1
            chart.Series(num).Name = wdName(num)
        Next

    End Sub

    ''' <summary>
    ''' Plots columns 0 and 1 of wdLoad, each divided by 60, against time. Despite the names,
    ''' min_data ends as the peak of column 0 with max_pos its index, and max_data ends as the peak
    ''' of column 1. Example: peaks 6600 and 6000 give "Actual current 110.0[%]" and "Overshoot =
    ''' 10.0[%]".
    ''' </summary>
    Private Sub WaveGraphReflesh(ByVal wdLoad As WaveData)               'グラフ更新
        Dim i As Integer
        Dim max_data As Double              ' 列x, 行Iを読み込んだデータの最大値
        Dim max_pos As Integer              'max_data位置返し
        Dim min_data As Double              '列x, 行iを読み込んだデータの最大値

        ' Seeding each peak search from sample 0 rather than from zero lets an all-negative trace
        ' still report its true peak.
        max_data = wdLoad.GetData(1, 0) / 60           'トルク最小値初期化
        min_data = wdLoad.GetData(0, 0) / 60           '電流指令値最大値
        max_pos = 0                                 'トルク最大値位置初期化
        ' All series named in wdName are cleared and hidden from the legend, but only series 0 and
        ' 1 are filled again below.
        For i = 0 To wdName.Length - 1          'チャートデータをクリア
            ChartFFT.Series(i).Points.Clear()
            ChartFFT.Series(i).IsVisibleInLegend = False
        Next

        ' Both arrays are grown one element at a time and reused for the second column; every
        ' index is rewritten each pass, so no old values remain. When GetNum is 0 the inner loop
        ' doesn't run and each series is bound to the single default point (0, 0).
        Dim wdtime(0) As Double
        Dim wdval(0) As Double
        For n = 0 To 1                          '列n
            'グラフ可用計算
            For r As Integer = 0 To wdLoad.GetNum - 1
                ReDim Preserve wdtime(r)
                ReDim Preserve wdval(r)

                'グラフのX軸データ
                wdtime(r) = wdLoad.GetTime(r)
                'グラフのY軸データ
                wdval(r) = wdLoad.GetData(n, r) / 60

                If n = 0 Then                          '列1の時
                    '電流指令値最大値計算
                    If min_data < wdval(r) Then
                        min_data = wdval(r)
                        max_pos = r
                    End If
                ElseIf n = 1 Then
                    'チャート列1の時
                    'トルク最小値検索
                    If max_data < wdval(r) Then
                        max_data = wdval(r)
                    End If
                End If
            Next

            '描画データをグラフに渡す
            ChartFFT.Series(n).Points.DataBindXY(wdtime, wdval)
            'ラインカラー設定
            ChartFFT.Series(n).Color = wdColor(n)
            '実線
            ChartFFT.Series(n).BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
            '凡例表示
            ChartFFT.Series(n).IsVisibleInLegend = True


        Next


        ChartFFT.Annotations.Clear()

        ' A column-0 peak of exactly 0 leaves the chart without a callout, since the annotations
        ' were already cleared just above.
        If min_data = 0 Then Exit Sub

        'システムの同定注記
        Dim minCurAnt As New CalloutAnnotation()
        ' The callout is tied to the peak point of series 0; AnchorX and AnchorY repeat that
        ' point's time and scaled value.
        minCurAnt.AnchorDataPoint = ChartFFT.Series(0).Points(max_pos)
        minCurAnt.AnchorX = wdLoad.GetTime(max_pos)
        minCurAnt.AnchorY = wdLoad.GetData(0, max_pos) / 60
        minCurAnt.Alignment = ContentAlignment.TopLeft
        minCurAnt.Text = String.Format("Actual current {0:#0.0}", min_data) & "[%]" & _
                            vbCrLf & String.Format("Overshoot = {0:#0.0}", min_data - max_data) & "[%]"
        minCurAnt.Font = New Font("Arial", 9.0!)

        ChartFFT.Annotations.Add(minCurAnt)

        ' Index 0 is the callout just added, because the collection was cleared first.
        ChartFFT.Annotations.Item(0).Visible = chkbx_cmt_visible2.Checked

    End Sub

    ''' <summary>
    ''' Builds one message from every error bit set in Measure_Fail_No, so several causes can be
    ''' listed together, with a mode tag showing the stage that failed. Example: only ErrorNo16
    ''' (&amp;H8000) set during StepWave gives "Error = 32768 [mode:3] " followed by the
    ''' abnormal-response line.
    ''' </summary>
    Private Sub Analyze_Error()
        Dim mode As String
        Dim body As String

        Select Case CurAutoSetState
            Case CurAutoSetMode.NONE : mode = ""
            Case CurAutoSetMode.DetectVoltage : mode = " [mode:1] "
            Case CurAutoSetMode.FFT : mode = " [mode:2] "
            Case CurAutoSetMode.StepWave : mode = " [mode:3] "
            Case Else : mode = ""
        End Select

        body = "Error = " & CStr(Measure_Fail_No) & mode & vbCrLf

        If (Measure_Fail_No And ErrorNo01_ConnectionFail) Then
            body = body + "ErroNo01:Communication error." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo02_DetectCommunicationUSB) Then
            body = body + "ErrorNo02:Can't detect the communication USB." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo03_MeasureStartError) Then
            body = body + "ErrorNo03:Mesurement Can't be started due to error." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo04_LmtOverThrustCommand) Then
            body = body + "ErrorNo04:Motor Current command has exceeded the limit. Can't start." + vbNewLine + _
            "Please lower the current command." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo05_ERR_NOT_SRV_READY) Then
            body = body + "ErrorNo05:The servo is not ready." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo06_ERR_OTHER_SRV_ON) Then
            body = body + "ErrorNo06:Servo is on." + vbNewLine + _
                "Please Servo off." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo07_ERR_485) Then
            body = body + "ErrorNo07:RS485 Communication error." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo08_ERR_CMD) Then
            body = body + "ErrorNo08:Command error." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo09_ERR_DATA) Then
            body = body + "ErrorNo09:Command data error." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo10_MeasureError) Then
            body = body + "ErrorNo10:Mesurement Error." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo11_ERR_TRC) Then
            body = body + "ErrorNo11:Current is saturated." + vbNewLine + _
                " Please lower the [Command current] and re-measure." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo12_ERR_ARM) Then
            body = body + "ErrorNo12:Driver error has occurred." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo13_Initialization_Failed) Then
            body = body + "ErrorNo13:Initialization failed." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo14_Abnormal_Termination) Then
            body = body + "ErrorNo14:Abnormal termination." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo15_DataDont_Accord) Then
            body = body + "ErrorNo15:During the measurement an error occurred." + vbNewLine + _
                            "Please check the driver error."
        End If

        If (Measure_Fail_No And ErrorNo16_Abnormal_response) Then
            body = body + "ErrorNo16:Abnormal response of the driver." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo17_Current_low) Then
            body = body + "ErrorNo17:Current output is low." + vbNewLine + _
            "Please check the motor wire." + vbNewLine
        End If

        If (Measure_Fail_No And ErrorNo18_Retry_Abnormal_error) Then
            body = body + "ErrorNo18:Retry Error." + vbNewLine
        End If


        ' With MoreInfo 5 or 7 and the continuation box checked, the error is not reported.
        ' Voltage detection is re-armed from INITIALIZE_DETECT, both error values are cleared and
        ' polling resumes, so no message box or history entry is made.
        If (Measure_Fail_MoreInfo = 5 Or Measure_Fail_MoreInfo = 7) And chkbx_Mecha_end_continuation.Checked Then                   'メカエンド付き且つチェックボックスが有効な場合
            DetQvoltStatus = DetQvoltMode.INITIALIZE_DETECT                   'DetectVoltageSMを抜けたらまた開始する
            CurAutoSetState = CurAutoSetMode.DetectVoltage
            Measure_Fail_No = 0                             'エラーbit消去
            Measure_Fail_MoreInfo = 0                       'エラーMoreInfo消去
            Timer_CurLoopDatPol.Enabled = True
            Exit Sub
        End If

        ' Any nonzero MoreInfo code is appended as a plain number after the bit lines.
        If Measure_Fail_MoreInfo Then
            body += "More information = " & CStr(Measure_Fail_MoreInfo)
        End If
        MsgBox(body, vbCritical)

        ' Error_History works as a ring buffer: the index wraps before writing, so after a write
        ' it may equal Length. Example: with Length 10 and index 10, slot 0 is written and the
        ' index becomes 1. Line breaks become spaces so each entry is one line.
        If (New_History_Point > Error_History.Length - 1) Then
            New_History_Point = 0
        End If
        Error_History(New_History_Point) = Replace(body, vbNewLine, " ")
        New_History_Point += 1

        Measure_Fail_No = 0                             'エラーbit消去
        Measure_Fail_MoreInfo = 0                       'エラーMoreInfo消去
        ' Setting FAIL and re-enabling the timer hands clean-up to the next tick, which now finds
        ' no error bits and reaches the FAIL branch to restore controls and release the port.
        CurAutoSetState = CurAutoSetMode.FAIL
        Timer_CurLoopDatPol.Enabled = True              'ポーリング開始

    End Sub


    ''' <summary>
    ''' Starts the full sequence: with the state at NONE, the first tick calls Start_DetectQvoltage,
    ''' and a successful call moves on through NextCurAutoSetState. The previous GainTune_fail_count
    ''' is saved for display before the count is reset.
    ''' </summary>
    Private Sub Btn_CurAutoSet_Run_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_CurAutoSet_Run.Click
        If DialogResult.OK = MessageBox.Show("The motor works about the distance of one pole pitch." + vbNewLine + _
                                    "Please execute the setup in the condition that power-off can be made anytime as a precaution.", _
                                    "Caution!", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) Then

            CurAutoSetState = CurAutoSetMode.NONE

            If Usb.Connection = True Then
                If COM_Lock(True) = True Then                                       'ここで接続できるか確認？接続してもどうせ途中で失敗する可能性
                    Disp_GainTunefail_count = GainTune_fail_count                   'Gainチューニング失敗回数保存
                    GainTune_fail_count = 0                                         'Gainチューニング失敗回数初期化
                    Chkbx_Manual_Gain_Enable.Checked = False                        'マニュアルチューニングチェックボックス
                    Grp_Manual_GainTune.Enabled = False                             'マニュアルチューニンググループボックス使用禁止
                    Btn_CurAutoSet_Run.Enabled = False                              'CUR AUTO SET実行使用禁止
                    Btn_tuuning_config.Enabled = False                              'AUTO TUNING CONFIG使用禁止
                    NumUD_Cul_cmd.Enabled = False
                    Timer_CurLoopDatPol.Enabled = True
                    Hakei_Sokutei_flg = False
                Else
                    Usb.Disconnection()                         'Comが開いた状態で何らかの失敗がしている場合に通る
                    MsgBox("Error = " & CStr(1) & vbCrLf & _
                    "Communication error." & vbCrLf, vbCritical)
                End If
            Else
                MsgBox("Error = " & CStr(1) & vbCrLf & _
                "Communication error." & vbCrLf, vbCritical)
            End If
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Moves CurAutoSetState one stage forward and starts the next measurement. In MakerMode the
    ''' state becomes ALL_FINISH, but Start_FFT or Start_StepWave is still called, so the next tick
    ''' ends the sequence after that start. Resetting poling_count at the end gives each new stage a
    ''' fresh set of failed-poll retries.
    ''' </summary>
    Private Sub NextCurAutoSetState()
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
                ' The state is assigned before Start_FFT, so the following tick polls through
                ' Run_FFT.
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
                'ボタン復帰
                ProgressBar.Visible = False
                CurAutoSetState = CurAutoSetMode.NONE
            Case CurAutoSetMode.FAIL
                'ボタン復帰
                ProgressBar.Visible = False
                CurAutoSetState = CurAutoSetMode.NONE
            Case Else
                CurAutoSetState = CurAutoSetMode.NONE
        End Select
        poling_count = 0
    End Sub

    ''' <summary>
    ''' Clears the retry count and error bits, then releases the COM lock before disconnecting USB.
    ''' </summary>
    Private Sub Measure_Fail()
        poling_count = 0

        Measure_Fail_No = 0
        COM_Lock(False)
        Usb.Disconnection()
    End Sub

    ''' <summary>
    ''' Error bits are checked before any state work, so a bit set on the previous tick, such as
    ''' ErrorNo02, is reported first. The timer is stopped before Analyze_Error so no tick runs
    ''' while its modal message box is open; Analyze_Error enables it again.
    ''' </summary>
    Private Sub Timer_CurLoopDatPol_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_CurLoopDatPol.Tick
        If Measure_Fail_No Then
            Timer_CurLoopDatPol.Enabled = False
            Analyze_Error()
            Exit Sub
        End If

        Select Case CurAutoSetState
            ' Ends a successful run: controls are re-enabled, then the lock is released before USB
            ' is disconnected. The state stays ALL_FINISH until a new run sets NONE.
            Case CurAutoSetMode.ALL_FINISH
                Timer_CurLoopDatPol.Enabled = False
                Btn_Graph_Previous.Enabled = True                      'Graph確認前
                Btn_Graph_Next.Enabled = True
                Btn_CurAutoSet_Run.Enabled = True                      '電流IDPRUN実行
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

            ' Outside MakerMode a failure switches to the graph result panel, keeps Btn_Decide
            ' disabled and clears ManualTuuning_flg. In MakerMode the panels are left as they are
            ' and Btn_Decide is enabled.
            Case CurAutoSetMode.FAIL
                If MakerMode = False Then
                    NumUD_Cul_cmd.Enabled = True
                    Btn_Graph_Previous.Enabled = True                      'Graph確認前
                    Btn_Graph_Next.Enabled = True
                    Btn_Decide.Enabled = False
                    Btn_CurAutoSet_Run.Enabled = True                      '電流IDPRUN実行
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

                    Btn_CurAutoSet_Run.Enabled = True                      '電流IDPRUN実行
                    Btn_Hakei_Sokutei.Enabled = True
                    Chkbx_Manual_Gain_Enable.Enabled = True
                    Btn_Fft_sokutei.Enabled = True
                    Btn_QVoltage_det.Enabled = True
                    Btn_Decide.Enabled = True
                    NumUD_Cul_cmd.Enabled = True
                    Btn_tuuning_config.Enabled = True
                    Btn_Graph_Previous.Enabled = True                      'Graph確認前
                    Btn_Graph_Next.Enabled = True
                    ProgressBar.Value = 0
                End If

                Timer_CurLoopDatPol.Enabled = False
                COM_Lock(False)
                Usb.Disconnection()

            Case Else
                TimDatPol_Tick()
        End Select
    End Sub

    ''' <summary>
    ''' Each tick does two steps for the current stage. The Run_ routine fills receive_data, and
    ''' only when it succeeds is that data passed to the matching Pol_Judg_ routine. For NONE a
    ''' successful Start_DetectQvoltage moves straight on to DetectVoltage.
    ''' </summary>
    Private Function TimDatPol_Tick()
        Dim success As Boolean = False
        Dim send_data As New List(Of Byte)
        Dim receive_data As New List(Of Byte)

        TimDatPol_Tick = False

        Select Case CurAutoSetState
            Case CurAutoSetMode.NONE
                success = Start_DetectQvoltage()
            Case CurAutoSetMode.DetectVoltage
                success = Run_DetectQvoltage(receive_data)
            Case CurAutoSetMode.FFT
                success = Run_FFT(receive_data)
            Case CurAutoSetMode.StepWave
                success = Run_StepWave(receive_data)
            ' An unexpected state is reset to NONE and nothing is sent on this tick.
            Case Else
                CurAutoSetState = CurAutoSetMode.NONE
                Exit Function
        End Select

        If success = False Then
            ' A failed poll is tolerated while poling_count is 0 to 3, so the fifth failure in one
            ' state sets ErrorNo02. Successful polls do not reset the count; only a
            ' state change or Measure_Fail does.
            If poling_count <= 3 Then
                poling_count += 1
                Exit Function
            End If
            ' The bit is OR'd in so earlier bits are kept; the next timer tick sees it and reports
            ' through Analyze_Error.
            Measure_Fail_No = Measure_Fail_No Or ErrorNo02_DetectCommunicationUSB

            Exit Function
        End If

        Select Case CurAutoSetState
            Case CurAutoSetMode.NONE
                Call NextCurAutoSetState()
            Case CurAutoSetMode.DetectVoltage
                success = Pol_Judg_DetectQvoltage(receive_data)
            Case CurAutoSetMode.FFT
                success = Pol_Judg_FFT(receive_data)
            Case CurAutoSetMode.StepWave
                success = Pol_Judg_StepWave(receive_data)
            Case Else
                CurAutoSetState = CurAutoSetMode.NONE
        End Select

    End Function

End Class
