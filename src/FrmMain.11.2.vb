' Runs two drive measurements over the USB link: a Q-axis voltage detection, then an FFT capture.
' Each measurement has three parts. A Start_ function reads and writes drive parameters, sends the
' first command and enables Timer_CurLoopDatPol. A Run_ function sends one request into a reply
' buffer. A Pol_Judg_ function reads that reply and decides whether polling continues. Failures
' are never thrown; they are ORed as bits into Measure_Fail_No, and the function returns False.
' The rating found by the Q-axis detection is written to Txtbx_FftMaterial2, and Start_FFT later
' sends that value to the drive.
Option Explicit On

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Method"

#Region "QaxisVoltage Detect"

    ''' <summary>
    ''' Prepares the drive and starts the Q-axis detection. It returns True only after the start
    ''' command is accepted, the state machine is set to INITIALIZE_TWOPHASE and the polling timer
    ''' is running. Every early exit leaves the return at False and sets a bit in Measure_Fail_No: 1
    ''' when the link fails, 4 when the drive returns an error status, and 8 when the requested
    ''' current is over the limit. Pol_Judg_DetectQvoltage also calls it again to retry a failed
    ''' run.
    ''' </summary>
    Private Function Start_DetectQvoltage() As Object

        Dim snd_buf = New List(Of Byte)
        Dim rcv_buf = New List(Of Byte)
        Dim err_chk As Short
        Dim Carrier As Double

        Start_DetectQvoltage = False

        Dim temp_d0 As Byte
        Dim temp_d1 As Byte
        Dim temp_d2 As Byte
        Dim temp_d3 As Byte

        ' In maker mode the tuning panel is left as it is; otherwise the result graph panel
        ' replaces it.
        If makermode = False Then '一括調整表示ではない場合

            '計測結果グラフパネルを有効にする。
            Panel_Tuuning_config.Visible = False
            Panel_Graph_Result.Visible = True

        End If

        'パラメーターのname_indexを取得する（P9-06）固定/4096
        snd_buf.Clear()
        rcv_buf.Clear()
        snd_buf.Add(9)
        snd_buf.Add(6)
        ' Command 519 reads the parameter whose group and index are in snd_buf, here 9 and 6.
        If Usb.DriverAccess(519, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        'エラー処理
        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))
        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        ' The first four reply bytes form one 32-bit value, which is divided by 10.
        Arms = UTY_BtoL(rcv_buf(3), rcv_buf(2), rcv_buf(1), rcv_buf(0)) / 10

        'パラメーターのname_indexを取得する(P9-07)/4096
        snd_buf.Clear()
        rcv_buf.Clear()
        snd_buf.Add(9)
        snd_buf.Add(7)
        If Usb.DriverAccess(519, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        'エラー処理
        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))
        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        Carrier = UTY_BtoS(rcv_buf(1), rcv_buf(0)) / 10

        ' This check runs before any parameter is written. A current command above SndPara_ini(11)
        ' therefore aborts the start without touching the drive.
        If SndPara_ini(11).Value < NumUD_Cul_cmd.Value Then

            Measure_Fail_No = Measure_Fail_No Or 8

            Exit Function

        End If

        '電流アンバランス補正ゲインの設定(4bit目)
        If Series.ModeA6 And Pr_Cur_Adj_Exist Then

            '電流アンバランス補正ゲインの無効化(U相)
            snd_buf.Clear()
            rcv_buf.Clear()
            snd_buf.Add(9)
            snd_buf.Add(48)
            ' UTY_LtoB splits the long into four bytes. They are appended from temp_d3 to temp_d0
            ' after the group and index, and command 1559 writes them.
            UTY_LtoB(0, temp_d0, temp_d1, temp_d2, temp_d3)
            snd_buf.Add(temp_d3)
            snd_buf.Add(temp_d2)
            snd_buf.Add(temp_d1)
            snd_buf.Add(temp_d0)
            If Usb.DriverAccess(1559, 0, snd_buf, rcv_buf) = False Then '通信失敗

                Measure_Fail_No = Measure_Fail_No Or 1UL
                Exit Function

            End If

            'エラー処理
            err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))
            If err_chk <> 0 Then

                Measure_Fail_No = Measure_Fail_No Or 4
                Exit Function

            End If

            Txtbx_Cur_adjust1.Text = "0"
            NumUD_CurAdjust1.Value = 0         '電流アンバランス補正ゲインの無効化(U相)
            A6Add_condition(0).Value = CInt(Txtbx_Cur_adjust1.Text)

            'パラメーターの書込み（P9-49）電流アンバランス補正ゲインの無効化(W相)
            snd_buf.Clear()
            rcv_buf.Clear()
            snd_buf.Add(9)
            snd_buf.Add(49)
            UTY_LtoB(0, temp_d0, temp_d1, temp_d2, temp_d3)
            snd_buf.Add(temp_d3)
            snd_buf.Add(temp_d2)
            snd_buf.Add(temp_d1)
            snd_buf.Add(temp_d0)
            If Usb.DriverAccess(1559, 0, snd_buf, rcv_buf) = False Then '通信失敗

                Measure_Fail_No = Measure_Fail_No Or 1UL
                Exit Function

            End If

            'エラー処理
            err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))
            If err_chk <> 0 Then

                Measure_Fail_No = Measure_Fail_No Or 4
                Exit Function

            End If

            Txtbx_Cur_adjust2.Text = "0"
            NumUD_CurAdjust2.Value = 0        '電流アンバランス補正ゲインの無効化(W相)
            A6Add_condition(1).Value = CInt(Txtbx_Cur_adjust2.Text)

        End If

        'パラメーターの書込み（p9-13）初期変調モード
        snd_buf.Clear()
        rcv_buf.Clear()
        snd_buf.Add(9)
        snd_buf.Add(13)
        ' Writes 50 to P9-13 before every detection run, including retries.
        UTY_LtoB(50, temp_d0, temp_d1, temp_d2, temp_d3)
        snd_buf.Add(temp_d3)
        snd_buf.Add(temp_d2)
        snd_buf.Add(temp_d1)
        snd_buf.Add(temp_d0)
        If Usb.DriverAccess(1559, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        'エラー処理
        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))
        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        'パラメーターの書込み（P9-14）SVON時一括計算実行時間
        snd_buf.Clear()
        rcv_buf.Clear()
        snd_buf.Add(9)
        snd_buf.Add(14)
        ' Writes 10 to P9-14 with the same write command.
        UTY_LtoB(10, temp_d0, temp_d1, temp_d2, temp_d3)
        snd_buf.Add(temp_d3)
        snd_buf.Add(temp_d2)
        snd_buf.Add(temp_d1)
        snd_buf.Add(temp_d0)
        If Usb.DriverAccess(1559, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        'エラー処理
        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))
        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        '初期チューニング
        snd_buf.Clear()
        rcv_buf.Clear()
        snd_buf.Add(&H0)
        For i As Integer = 1 To 14

            snd_buf.Add(&H0)

        Next

        Set_FuncEnable_Sys(True)

        ' DriverAccess returns a Boolean. CShort turns True into -1 and False into 0, so only 0
        ' means the link failed.
        err_chk = CShort(Usb.DriverAccess(3667, 0, snd_buf, rcv_buf))

        Set_FuncEnable_Sys(False)

        '通信失敗
        If err_chk = 0 Then

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        ' Bit &H80 of the status byte marks an error response. Each detail bit maps to its own
        ' error number, and several can be set together.
        If COM_Err(rcv_buf(rcv_buf.Count - 1), &H80) = True Then 'response error

            'エラー処理
            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H2) = True Then 'Not servo ready error or Not base block error
                Measure_Fail_No = Measure_Fail_No Or ErrorNo05_ERR_NOT_SRV_READY
            End If

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H4) = True Then '他サーボON error
                Measure_Fail_No = Measure_Fail_No Or ErrorNo06_ERR_OTHER_SRV_ON
            End If

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H10) = True Then 'communication error
                Measure_Fail_No = Measure_Fail_No Or ErrorNo07_ERR_485
            End If

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H20) = True Then 'Invalid cmd error
                Measure_Fail_No = Measure_Fail_No Or ErrorNo08_ERR_CMD
            End If

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H40) = True Then 'Invalid variable range error
                Measure_Fail_No = Measure_Fail_No Or ErrorNo09_ERR_DATA
            End If

            ' The generic measurement error is added only when Measure_Fail_No is still zero. Any
            ' bit already set, whether from this reply or from earlier, suppresses it.
            If Measure_Fail_No = 0 Then 'コマンド異常
                Measure_Fail_No = Measure_Fail_No Or ErrorNo10_MeasureError
            End If

            Exit Function

        End If

        ' The start has succeeded. The buttons that could change or page the results are disabled
        ' for the rest of the run, and the state machine and sample pointer are reset before
        ' polling begins.
        Btn_Decide.Enabled = False                  '保存、取り消しボタンを無効
        Btn_Graph_Next.Enabled = False              'DataGraph(次)ボタンを無効
        Btn_Graph_Previous.Enabled = False          'DataGraph(前)ボタンを無効
        Chkbx_Manual_Gain_Enable.Enabled = False    'オートチューニングゲイン表示チェックボックスを無効
        DetQvoltStatus = DetQvoltMode.INITIALIZE_TWOPHASE '状態遷移を初期状態にする
        Timer_CurLoopDatPol.Enabled = True      'ポーリングタイマースタート
        DataPtr = 0        'データ数リセット
        Start_DetectQvoltage = True

    End Function

    ''' <summary>
    ''' Builds the request for the current DetQvoltStatus, sends it with command 3667 and returns
    ''' the link result. The reply lands in the caller's rcv_buf, which Pol_Judg_DetectQvoltage then
    ''' reads. A state outside the three cases sends nothing and returns False.
    ''' </summary>
    Private Function Run_DetectQvoltage(ByRef rcv_buf As List(Of Byte))

        Dim snd_buf = New List(Of Byte)
        Dim temp_d0 As Byte
        Dim temp_d1 As Byte

        Set_FuncEnable_Sys(True)

        Run_DetectQvoltage = False

        Select Case DetQvoltStatus

            ' Both initialization states send the same fourteen zero bytes. Which state comes next
            ' is decided only in Pol_Judg_DetectQvoltage.
            Case DetQvoltMode.INITIALIZE_TWOPHASE, DetQvoltMode.INITIALIZE_DETECT

                '初期チューニング
                For i As Integer = 1 To 14

                    snd_buf.Add(&H0)

                Next

                Run_DetectQvoltage = Usb.DriverAccess(3667, 0, snd_buf, rcv_buf)

            Case DetQvoltMode.TWOPHASELOCK

                ' Mode byte &H4 selects two-phase lock. The payload is seven two-byte words, each
                ' appended as temp_d0 then temp_d1.
                snd_buf.Add(&H4)
                snd_buf.Add(&H0)
                ' The lock current is half the current command, rounded by CShort (banker's
                ' rounding). For example, 3 gives 1.5, which rounds to 2. A command of 1 gives
                ' 0.5, which rounds to 0, so it is raised to 1 to keep a nonzero lock current.
                Dim Data_temp As Short = CShort(NumUD_Cul_cmd.Value / 2)
                If Data_temp = 0 And NumUD_Cul_cmd.Value <> 0 Then
                    Data_temp = 1
                End If

                ' The word sent is the lock current times 60, so the example above with a result
                ' of 2 sends 120.
                UTY_StoB(Data_temp * 60, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '電流許容時間
                UTY_StoB(txtbx_ause_m4_D2.Text, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '異常判定検出回数
                UTY_StoB(txtbx_ause_m4_D3.Text, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                'DC励磁時間
                '2相ロック時間
                'パラメーター（P9-07）に連動する
                If chkbx_s2_AutoSetStopPulse.Checked Then

                    Dim StopPulse As Integer

                    Select Case GainTune_fail_count

                        Case 0

                            StopPulse = Data_temp

                        Case 1

                            StopPulse = CInt(Ten_Electrical_angle)

                        Case 2

                            StopPulse = CInt(Ten_Electrical_angle * 9)

                        Case 3

                            StopPulse = CInt(Ten_Electrical_angle * 18)

                        ' A fourth retry is not expected. If one occurs, the error bit is set but
                        ' the request is still sent, with StopPulse left at 0 and raised to 1 by
                        ' the clamp.
                        Case Else

                            Measure_Fail_No = Measure_Fail_No Or ErrorNo18_Retry_Abnormal_error

                    End Select

                    ' The clamp keeps the pulse within 1 to 32767 so it fits the signed 16-bit
                    ' word that UTY_StoB produces.
                    If StopPulse < 1 Then StopPulse = 1
                    If StopPulse > &H7FFF Then StopPulse = &H7FFF

                    UTY_StoB(StopPulse, temp_d1, temp_d0)

                Else

                    ' Without automatic stop pulse, the value typed in txtbx_ause_m4_D4 is sent
                    ' unchanged.
                    UTY_StoB(txtbx_ause_m4_D4.Text, temp_d1, temp_d0)

                End If

                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '応答チャタリングカウンタ
                UTY_StoB(0, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '応答待機時間
                UTY_StoB(0, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                Run_DetectQvoltage = Usb.DriverAccess(3667, 0, snd_buf, rcv_buf)

            Case DetQvoltMode.DETECT

                'P3
                snd_buf.Add(&H1)
                snd_buf.Add(&H0)
                UTY_StoB(CShort(NumUD_Cul_cmd.Value) * 60, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '電流許容時間
                UTY_StoB(txtbx_ause_m1_D2.Text, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '異常判定検出回数
                UTY_StoB(txtbx_ause_m1_D3.Text, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '振幅カウンタフィルタ値/状態監視
                UTY_StoB(CShort(txtbx_ause_m1_D4.Text) Or (CShort(txtbx_ause_m1_D5.Text) << 8), temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '振幅カウンタ
                UTY_StoB(txtbx_ause_m1_D6.Text, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                '除外パラメータ
                UTY_StoB(CShort(txtbx_ause_m1_D7.Text) Or 0, temp_d1, temp_d0)
                snd_buf.Add(temp_d0)
                snd_buf.Add(temp_d1)

                Run_DetectQvoltage = Usb.DriverAccess(3667, 0, snd_buf, rcv_buf)

        End Select

        Set_FuncEnable_Sys(False)

    End Function

    ''' <summary>
    ''' Interprets one detection reply and advances DetQvoltStatus. It returns True while polling
    ''' should continue, and False after an error bit is set. A run goes through
    ''' INITIALIZE_TWOPHASE, TWOPHASELOCK, INITIALIZE_DETECT and DETECT, then back to
    ''' INITIALIZE_TWOPHASE with the rating stored.
    ''' </summary>
    Private Function Pol_Judg_DetectQvoltage(ByRef rcv_buf As List(Of Byte))

        '答が返ってこなかった場合のカウント
        Const Num_No_RCV_Limit = 100
        ' Both Static locals keep their values between calls. They must be reset on each exit
        ' path, or a later measurement would inherit a stale count or flag.
        Static No_RCV_Count As Integer = 0

        Static IsFirstAfterCompleted As Boolean = True

        Pol_Judg_DetectQvoltage = False

        Dim err_chk As Byte = rcv_buf(rcv_buf.Count - 1)

        ' An error response ends polling with False. The state is not changed, and only the
        ' first-reply flag is reset.
        If COM_Err(rcv_buf(rcv_buf.Count - 1), &H80) Then

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H2) Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo05_ERR_NOT_SRV_READY

            End If

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H4) Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo06_ERR_OTHER_SRV_ON

            End If

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H10) Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo07_ERR_485

            End If

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H20) Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo08_ERR_CMD

            End If

            If COM_Err(rcv_buf(rcv_buf.Count - 1), &H40) Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo09_ERR_DATA

            End If

            If Measure_Fail_No = 0 Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo10_MeasureError

            End If

            '2回目以降の測定を開始できるようにする。
            IsFirstAfterCompleted = True

        Else

            Select Case DetQvoltStatus

                ' In the initialization states, reply byte 2 is zero once the drive is ready. Any
                ' other value is counted as busy.
                Case DetQvoltMode.INITIALIZE_TWOPHASE, DetQvoltMode.INITIALIZE_DETECT

                    ' After more than 100 busy replies, the error is recorded and polling ends
                    ' without the state change below.
                    If No_RCV_Count > Num_No_RCV_Limit Then

                        Measure_Fail_No = Measure_Fail_No Or ErrorNo13_Initialization_Failed

                        '2回目以降の測定を開始できるようにする。
                        IsFirstAfterCompleted = True
                        No_RCV_Count = 0
                        Exit Function

                    ElseIf rcv_buf(2) <> &H0 Then

                        No_RCV_Count = No_RCV_Count + 1
                        Pol_Judg_DetectQvoltage = True
                        Exit Function

                    End If

                    ' The drive is ready, so the matching run state is entered and the busy count
                    ' is cleared.
                    No_RCV_Count = 0
                    If DetQvoltStatus = DetQvoltMode.INITIALIZE_TWOPHASE Then

                        DetQvoltStatus = DetQvoltMode.TWOPHASELOCK '状態遷移
                        Pol_Judg_DetectQvoltage = True

                    Else

                        DetQvoltStatus = DetQvoltMode.DETECT      '状態遷移
                        Pol_Judg_DetectQvoltage = True

                    End If

                    '2回目以降の測定を開始できるようにする。
                    IsFirstAfterCompleted = True

                ' In the run states, reply byte 2 is the run status and byte 3 holds detail for
                ' failures.
                Case DetQvoltMode.TWOPHASELOCK, DetQvoltMode.DETECT

                    ' Status 1 means the run is still in progress, so polling continues without a
                    ' state change.
                    If rcv_buf(2) = &H1 Then

                        Pol_Judg_DetectQvoltage = True
                        Exit Function

                    ElseIf rcv_buf(2) = &H0 Then

                        ' A zero status is tolerated once after entering a run state and answered
                        ' with True. A second zero in a row is treated as abnormal termination.
                        If IsFirstAfterCompleted Then '測定完了後最初の応答の場合

                            '次のポーリング時に状態遷移を進めないように測定完了後最初の応答ではないことを示す状態にする。
                            IsFirstAfterCompleted = False

                            Pol_Judg_DetectQvoltage = True
                            Exit Function

                        Else

                            '2回目以降の測定を開始できるようにする。
                            IsFirstAfterCompleted = True

                            Measure_Fail_No = Measure_Fail_No Or ErrorNo14_Abnormal_Termination

                            Exit Function

                        End If

                    ElseIf rcv_buf(2) = &H3 Then

                        '2回目以降の測定を開始できるようにする。
                        IsFirstAfterCompleted = True

                        ' A retry needs three things: fewer than three retries so far, automatic
                        ' stop pulse checked, and detail byte 2, 4, 8 or &HA. Each retry raises
                        ' GainTune_fail_count, so the next lock step uses a larger stop pulse.
                        If GainTune_fail_count < 3 And chkbx_s2_AutoSetStopPulse.Checked And _
                            (rcv_buf(3) = &H2 Or rcv_buf(3) = &H4 Or rcv_buf(3) = &H8 Or rcv_buf(3) = &HA) Then

                            GainTune_fail_count = GainTune_fail_count + 1

                            Pol_Judg_DetectQvoltage = True
                            Timer_CurLoopDatPol.Enabled = False
                            ' The timer is stopped while Start_DetectQvoltage runs again. On
                            ' success that call resets DetQvoltStatus to INITIALIZE_TWOPHASE, so
                            ' control falls to the final Else below and polling continues.
                            Timer_CurLoopDatPol.Enabled = Start_DetectQvoltage()
                            If Not Timer_CurLoopDatPol.Enabled Then
                                ' The failed restart set an error bit, which the next tick reports.
                                Timer_CurLoopDatPol.Enabled = True
                                Pol_Judg_DetectQvoltage = False
                                Exit Function
                            End If

                        Else

                            Measure_Fail_No = Measure_Fail_No Or ErrorNo14_Abnormal_Termination
                            Measure_Fail_MoreInfo = rcv_buf(3)
                            Exit Function

                        End If

                    ElseIf rcv_buf(2) <> &H2 Then '&H2は内部処理中などを示す

                        '2回目以降の測定を開始できるようにする。
                        IsFirstAfterCompleted = True

                        If GainTune_fail_count < 3 And chkbx_s2_AutoSetStopPulse.Checked And _
                            (rcv_buf(3) = &H2 Or rcv_buf(3) = &H4 Or rcv_buf(3) = &H8 Or rcv_buf(3) = &HA) Then

                            GainTune_fail_count = GainTune_fail_count + 1
                            ' This flag is set to True again by the final Else below when the
                            ' restart succeeds.
                            IsFirstAfterCompleted = False
                            Pol_Judg_DetectQvoltage = True
                            Timer_CurLoopDatPol.Enabled = False
                            Timer_CurLoopDatPol.Enabled = Start_DetectQvoltage()
                            If Not Timer_CurLoopDatPol.Enabled Then
                                ' The failed restart set an error bit, which the next tick reports.
                                Timer_CurLoopDatPol.Enabled = True
                                Pol_Judg_DetectQvoltage = False
                                Exit Function
                            End If

                        Else

                            Measure_Fail_No = Measure_Fail_No Or ErrorNo16_Abnormal_response
                            Measure_Fail_MoreInfo = rcv_buf(3)
                            Exit Function

                        End If

                    End If

                    ' When the lock step finishes, a fresh initialization is run before detection.
                    If DetQvoltStatus = DetQvoltMode.TWOPHASELOCK Then

                        DetQvoltStatus = DetQvoltMode.INITIALIZE_DETECT
                        Pol_Judg_DetectQvoltage = True
                        IsFirstAfterCompleted = True 'これ以降の測定を可能とする。

                    ElseIf DetQvoltStatus = DetQvoltMode.DETECT Then

                        DetQvoltStatus = DetQvoltMode.INITIALIZE_TWOPHASE
                        Pol_Judg_DetectQvoltage = True

                        ' Reply bytes 4 and 5 hold the detected rating. It is shown in
                        ' Txtbx_FftMaterial2, which Start_FFT sends as the second word of the FFT
                        ' start command.
                        Qaxis_voltage_detection_rating = UTY_BtoS(rcv_buf(5), rcv_buf(4))
                        Txtbx_FftMaterial2.Text = Qaxis_voltage_detection_rating
                        IsFirstAfterCompleted = True 'これ以降の測定を可能とする。

                        ' In normal mode the progress bar jumps to 30 and the auto-set sequence
                        ' moves on. In maker mode the whole sequence is marked finished instead.
                        If makermode = False Then

                            ProgressBar.Value = 30
                            NextCurAutoSetState()

                        Else

                            CurAutoSetState = CurAutoSetMode.ALL_FINISH '状態遷移

                        End If

                    Else

                        Pol_Judg_DetectQvoltage = True
                        IsFirstAfterCompleted = True 'これ以降の測定を可能とする。

                    End If

            End Select

        End If

    End Function

#End Region

#Region "FFT Measure"

    ''' <summary>
    ''' Reads the drive values the FFT needs, fills Txtbx_FftMaterial3, then sends the FFT start
    ''' command. On success it resets the page and sample counters and starts the polling timer.
    ''' Failure bits follow the same scheme as Start_DetectQvoltage: 1 for the link and 4 for an
    ''' error status.
    ''' </summary>
    Private Function Start_FFT() As Object

        Dim snd_buf = New List(Of Byte)
        Dim rcv_buf = New List(Of Byte)
        Dim err_chk As Short
        Start_FFT = False

        snd_buf.Add(0)
        snd_buf.Add(0)
        snd_buf.Add(0)

        ' Command 1010 is sent with three zero bytes. Only the 32-bit value in reply bytes 16 to
        ' 19 is kept, as PN_V.
        If Usb.DriverAccess(1010, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))

        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        PN_V = UTY_BtoL(rcv_buf(19), rcv_buf(18), rcv_buf(17), rcv_buf(16))

        snd_buf.Clear()
        rcv_buf.Clear()
        snd_buf.Add(9)          'basis of motor data
        snd_buf.Add(6)          'name_index_p6

        If Usb.DriverAccess(519, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))

        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        ' Arms is read the same way as in Start_DetectQvoltage, divided by 10.
        Arms = UTY_BtoL(rcv_buf(3), rcv_buf(2), rcv_buf(1), rcv_buf(0)) / 10

        snd_buf.Clear()
        rcv_buf.Clear()
        snd_buf.Add(9)          'name_index_P11
        snd_buf.Add(11)

        If Usb.DriverAccess(519, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))

        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        ' Here P9-11 is kept raw in Carrier, not divided by 10, and is used only to pick the value
        ' shown below.
        Carrier = UTY_BtoS(rcv_buf(1), rcv_buf(0))

        ' When the maker-mode auto-set is not running, the text box keeps its current value. On A6
        ' drives a carrier of 1 or 2 gives 1 and any other value gives 3. Other series always get
        ' 0.
        If makermode = True And CurAutoSetState = CurAutoSetMode.NONE Then

            '取得したキャリア値を表示しません。

        ElseIf Series.ModeA6 Then

            If Carrier = 0 Then

                Txtbx_FftMaterial3.Text = CStr(3)

            ElseIf Carrier = 1 Then

                Txtbx_FftMaterial3.Text = CStr(1)

            ElseIf Carrier = 2 Then

                Txtbx_FftMaterial3.Text = CStr(1)

            Else

                Txtbx_FftMaterial3.Text = CStr(3)

            End If

        Else

            Txtbx_FftMaterial3.Text = CStr(0)

        End If

        'パラメーターのP8-25を取得します
        snd_buf.Clear()
        rcv_buf.Clear()
        snd_buf.Add(16)
        snd_buf.Add(3)

        ' Command 567 reads group 16, index 3. The reply's first two bytes become InVoltage.
        If Usb.DriverAccess(567, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.Count - 1), &HFF))

        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        InVoltage = UTY_BtoS(rcv_buf(1), rcv_buf(0))

        'FFT計測を開始するためのコマンド生成及び実行
        snd_buf.Clear()
        rcv_buf.Clear()

        Dim temp_d0 As Byte
        Dim temp_d1 As Byte
        Dim temp_d2 As Byte
        Dim temp_d3 As Byte

        ' Only one byte of the Material3 value is used, ORed into &H30. For example, if that byte
        ' is 3, the first byte sent is &H33.
        UTY_StoB(Val(Txtbx_FftMaterial3.Text), temp_d3, temp_d2)
        snd_buf.Add(CByte(&H30 Or temp_d2))

        '一括計算開始指令
        UTY_StoB(Val(Txtbx_FftMaterial1.Text), temp_d1, temp_d0)
        snd_buf.Add(temp_d0)
        snd_buf.Add(temp_d1)

        UTY_StoB(Val(Txtbx_FftMaterial2.Text), temp_d1, temp_d0)
        snd_buf.Add(temp_d0)
        snd_buf.Add(temp_d1)

        ' 4096 is the sample count, the same &H1000 that Pol_Judg_FFT waits for before running
        ' ExecFFT.
        UTY_StoB(Val(CStr(4096)), temp_d1, temp_d0)
        snd_buf.Add(temp_d0)
        snd_buf.Add(temp_d1)

        If Usb.DriverAccess(1866, 0, snd_buf, rcv_buf) = False Then '通信失敗

            Measure_Fail_No = Measure_Fail_No Or 1UL
            Exit Function

        End If

        ' rcv_buf.ToArray.Length - 1 is the same index as Count - 1, so this again checks the last
        ' status byte.
        err_chk = CShort(COM_Err(rcv_buf(rcv_buf.ToArray.Length - 1), &HFF))

        If err_chk <> 0 Then

            Measure_Fail_No = Measure_Fail_No Or 4
            Exit Function

        End If

        ' Counters must be reset before polling starts, or Run_FFT and Pol_Judg_FFT would continue
        ' from the previous capture.
        PageCnt = 0        'ページカウントリセット
        DataPtr = 0        'データ数リセット
        poling_count = 0

        Timer_CurLoopDatPol.Enabled = True
        Start_FFT = True

    End Function

    ''' <summary>
    ''' Requests one page of captured samples, with the page index as a single byte. Sixty-four
    ''' pages of 64 samples make 4096, so PageCnt stays between 0 and 63 during a complete capture.
    ''' </summary>
    Private Function Run_FFT(ByRef rcv_buf As List(Of Byte))

        Dim snd_buf = New List(Of Byte)

        snd_buf.Add(CByte(PageCnt))

        Run_FFT = Usb.DriverAccess(346, 0, snd_buf, rcv_buf)

    End Function

    ''' <summary>
    ''' Interprets one FFT page reply. It stores the page's samples in RD.RBuf and runs ExecFFT once
    ''' 4096 samples are held. It returns True while polling should continue, and False after
    ''' setting an error bit.
    ''' </summary>
    Private Function Pol_Judg_FFT(ByRef rcv_buf As List(Of Byte))

        Pol_Judg_FFT = False

        Dim err_chk As Byte = rcv_buf(rcv_buf.Count - 1)

        ' An error found by COM_ErrExcept against &H81 stops polling. &H20, &H4 and &H2 map to
        ' their own error numbers.
        If COM_ErrExcept(err_chk, &H81) Then

            If COM_Err(err_chk, &H20) Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo08_ERR_CMD

            End If

            If COM_Err(err_chk, &H4) Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo11_ERR_TRC

            End If

            If COM_Err(err_chk, &H2) Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo12_ERR_ARM

            End If

            ' The generic error is added whenever neither &H4 nor &H2 is set, even when &H20 has
            ' already added the command error.
            If COM_Err(err_chk, &H4) = False And _
               COM_Err(err_chk, &H2) = False Then

                Measure_Fail_No = Measure_Fail_No Or ErrorNo10_MeasureError

            End If

        ElseIf COM_Err(err_chk, &H1) Then 'ビジュアルワークコマンド実行時に、定周期の区間でシーケンス実行中の場合、セット状態により動作を選択

            Pol_Judg_FFT = True

        Else

            ' Each page holds 64 signed 16-bit samples in reply bytes 1 to 128, with the second
            ' byte of each pair passed first to UTY_BtoS. For example, sample 0 uses bytes 2 and
            ' 1, and sample 63 uses bytes 128 and 127.
            For i As Integer = 0 To 63
                RD.RBuf(DataPtr) = UTY_BtoS(rcv_buf(2 * i + 2), rcv_buf(2 * i + 1))
                DataPtr = DataPtr + 1
            Next

            ' After 64 full pages DataPtr reaches &H1000. The RD header is then filled from the
            ' three Material boxes, the FFT runs, and the auto-set sequence moves on.
            If DataPtr >= &H1000S Then

                RD.Pnt = &H1000
                ' Both Amp and Trq are taken from Txtbx_FftMaterial1.
                RD.Amp = CShort(Txtbx_FftMaterial1.Text)
                RD.Trq = CShort(Txtbx_FftMaterial1.Text)
                RD.Off = CShort(Txtbx_FftMaterial2.Text)
                RD.Smp = CShort(Txtbx_FftMaterial3.Text)
                RD.BuI = 0
                RD.KisyuCode = 0
                ExecFFT()
                NextCurAutoSetState()
                Pol_Judg_FFT = True

            Else

                ' Otherwise the next page is requested, and outside maker mode the progress bar
                ' advances one step per page.
                PageCnt = PageCnt + 1
                If makermode = False Then

                    ProgressBar.Value += 1

                End If

                Pol_Judg_FFT = True

            End If

        End If

    End Function

#End Region

#End Region

End Class
