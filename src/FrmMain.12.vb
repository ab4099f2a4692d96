' Runs a step-response measurement on the amplifier through Usb.DriverAccess. Start_StepWave
' writes current offsets and gains, can run a lock/detect loop, sets the measurement length, arms
' a two-trigger wave capture and checks the amplifier status, leaving StepWaveStatus at
' INITIALIZE_TWOPHASE. Run_StepWave sends the request for the current StepWaveStatus into a buffer
' that Pol_Judg_StepWave then reads, advancing the state and gathering waveform blocks into
' m_wdLoad, channel 0 then channel 1. Failures are collected as bits in Measure_Fail_No, and
' Set_FuncEnable_Sys sets a function-enable bit before each exchange and clears it after.
' Set_initialize_para fills the limit tables that InTxt_chg uses to clamp text box values.
Option Explicit On

Imports System.Math
Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports System.IO.Ports
Imports System.ComponentModel.TypeConverter



Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Define"

#End Region

#Region "Function (TuningMeasureWave)"
    ''===============================================================================
    ''   処理概要：ステップ応答指令及び波形要求のシーケンス制御
    ''   戻り値  ：True ：成功
    ''===============================================================================
    Private Function Start_StepWave()
        ' Both lists are reused for every exchange below and are cleared before each new request
        ' is built.
        Dim WriteDataList As New List(Of Byte)
        Dim ReceiveDataList As New List(Of Byte)
        Dim count As Integer
        Dim code As Short
        Dim pos_judge As Boolean = False
        Dim retry_cnt As Integer = 0
        ' Not initialised explicitly, so it starts at the Integer default of 0. It is never reset
        ' inside the loop, so send failures count across the whole lock loop.
        Dim retryPolar_cnt As Integer
        ' 0 while the detect sequence is still initialising, 1 once the reply has moved
        ' DetQvoltStatus to TWOPHASELOCK. It chooses which status is set before each send.
        Dim retryPolar_flg As Integer = 0
        Dim data As Byte
        Dim data2 As Byte
        Dim data3 As Byte
        Dim data4 As Byte
        Dim loop_cnt As Short
        Dim cmd_no As Short
        Dim cmd_sub As Short
        Dim cmd_val As Integer
        Dim cmd_code As Short
        Dim cmd_opt As Short

        ' The result stays False on every early Exit Function. Only the success branch at the end
        ' sets True. Writes already sent before an exit are not undone.
        Start_StepWave = False

        '------------------
        '  電流振幅値設定
        '------------------
        If ((Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5) And Pr_Cur_Adj_Exist) Then
            '電流オフセット値（補正後）アドレス:0x30 を設定
            Call WriteDataList.Clear()
            Call ReceiveDataList.Clear()

            ' The first two bytes equal the Assortment (9) and No (0x30) of A6Add_condition(0)
            ' from Set_initialize_para. The four bytes of the value follow.
            WriteDataList.Add(9)                                    'データⅠ
            WriteDataList.Add(&H30)                                 'データⅡ

            ' CInt throws on text that is not numeric, and there is no Try here, so the exception
            ' reaches the caller. The four bytes are appended with the last output argument (data)
            ' first and data4 last.
            Call UTY_LtoB(CInt(Txtbx_Cur_adjust1.Text), data4, data3, data2, data)             '変換したデータをリスト追加
            WriteDataList.Add(data)
            WriteDataList.Add(data2)
            WriteDataList.Add(data3)
            WriteDataList.Add(data4)

            ' A failed driver access ORs the access bit into Measure_Fail_No and returns False.
            ' The amplifier keeps any earlier writes.
            If (Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, WriteDataList, ReceiveDataList) = False) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
                Exit Function
            End If
            ' The value is recorded only after the write succeeded, so A6Add_condition(0) holds
            ' what the amplifier accepted.
            A6Add_condition(0).Value = CInt(Txtbx_Cur_adjust1.Text)

            '電流オフセット値2（補正後）アドレス:0x31 を設定
            Call WriteDataList.Clear()
            Call ReceiveDataList.Clear()

            WriteDataList.Add(9)                                    'データⅠ
            ' Same frame as above, for address 0x31, which matches A6Add_condition(1).
            WriteDataList.Add(&H31)                                 'データⅡ

            Call UTY_LtoB(CInt(Txtbx_Cur_adjust2.Text), data4, data3, data2, data)             '変換したデータをリスト追加
            WriteDataList.Add(data)
            WriteDataList.Add(data2)
            WriteDataList.Add(data3)
            WriteDataList.Add(data4)

            If (Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, WriteDataList, ReceiveDataList) = False) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
                Exit Function
            End If
            A6Add_condition(1).Value = CInt(Txtbx_Cur_adjust2.Text)

        End If

        '------------------------------
        '  比例ゲイン-2設定 アドレス:d
        '------------------------------
        Measurement_proporational = Txtbx_Cur_prop_gain2.Text

        ' Measurement_proporational has already been updated from the text box, so it keeps the
        ' new text even if this write to address 0x0D fails.
        Call WriteDataList.Clear()
        Call ReceiveDataList.Clear()

        WriteDataList.Add(9)                                    'データⅠ
        WriteDataList.Add(&HD)                                  'データⅡ

        Call UTY_LtoB(CInt(Txtbx_Cur_prop_gain2.Text), data4, data3, data2, data)             '変換したデータをリスト追加
        WriteDataList.Add(data)
        WriteDataList.Add(data2)
        WriteDataList.Add(data3)
        WriteDataList.Add(data4)

        If (Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, WriteDataList, ReceiveDataList) = False) Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If

        '------------------------------
        '  積分ゲイン-2設定 アドレス:e
        '------------------------------
        Measurement_integrative = Txtbx_Cur_inte_gain2.Text

        ' As with the proportional gain, Measurement_integrative is assigned before the write to
        ' address 0x0E succeeds or fails.
        Call WriteDataList.Clear()
        Call ReceiveDataList.Clear()

        WriteDataList.Add(9)                                    'データⅠ
        WriteDataList.Add(&HE)                                  'データⅡ

        Call UTY_LtoB(CInt(Txtbx_Cur_inte_gain2.Text), data4, data3, data2, data)             '変換したデータをリスト追加
        WriteDataList.Add(data)
        WriteDataList.Add(data2)
        WriteDataList.Add(data3)
        WriteDataList.Add(data4)

        If (Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, WriteDataList, ReceiveDataList) = False) Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If


        '2相制御ロック時の制御モードのコマンド送信(測定中の真値検出フラグがON状態の時）
        If ((chkbx_Enable_lock_operation.Checked = True) And (Hakei_Sokutei_flg = True)) Then

            ' The loop has no counter condition. It leaves only by Exit Do when DetQvoltStatus
            ' reaches INITIALIZE_DETECT or when a tolerated error is cleared. Every other ending
            ' is an Exit Function with a failure bit set.
            Do While (1)
                'RAM上のインプット情報テーブルをクリア
                Call WriteDataList.Clear()
                Call ReceiveDataList.Clear()

                '真値検出モード設定(5：2相制御ロック時の設定)
                If retryPolar_flg = 0 Then
                    DetQvoltStatus = DetQvoltMode.INITIALIZE_TWOPHASE   '真値検出ステータス設定(初期化ステータス)
                Else
                    DetQvoltStatus = DetQvoltMode.TWOPHASELOCK          '真値検出ステータス設定(2相制御ロック中ステータス)
                End If

                ' A False result here means the request could not be sent. The reply is not judged
                ' in that case.
                pos_judge = Run_DetectQvoltage(ReceiveDataList)         'アドレス設定のコマンド送信

                If (pos_judge = False) Then
                    ' Trace: the count goes 0→1→2→3→4 on the first four failures, and the fifth
                    ' failure finds 4 > 3 and aborts. Continue Do skips the sleep and the
                    ' retry_cnt increment.
                    If (retryPolar_cnt <= 3) Then
                        retryPolar_cnt = retryPolar_cnt + 1
                        Continue Do
                    Else
                        Measure_Fail_No = Measure_Fail_No Or ErrorNo02_DetectCommunicationUSB
                        Exit Function
                    End If
                End If

                ' The checks below use DetQvoltStatus and Measure_Fail_No after this call, not the
                ' value it returns.
                pos_judge = Pol_Judg_DetectQvoltage(ReceiveDataList)

                ' retry_cnt counts 100 ms polls and is reset when the lock phase starts. Each
                ' phase therefore gets 100 polls before it fails with ErrorNo16.
                If (retry_cnt = 100) Then
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo16_Abnormal_response
                    Exit Function
                End If

                If (Measure_Fail_No <> 0) Then

                    ' Detail codes 5 and 7 are tolerated only when the continuation box is
                    ' checked. They clear both error fields and go on to the measurement setup.
                    ' Any other error aborts.
                    If ((Measure_Fail_MoreInfo = 5 Or Measure_Fail_MoreInfo = 7) And (chkbx_Mecha_end_continuation.Checked = True)) Then
                        Measure_Fail_No = 0
                        Measure_Fail_MoreInfo = 0
                        Exit Do
                    End If
                    Exit Function

                Else
                    ' The first reply that reports TWOPHASELOCK switches later sends to the lock
                    ' status and restarts the poll budget.
                    If (retryPolar_flg = 0 And DetQvoltStatus = DetQvoltMode.TWOPHASELOCK) Then
                        retryPolar_flg = 1
                        retry_cnt = 0
                    Else
                        If (DetQvoltStatus = DetQvoltMode.INITIALIZE_DETECT) Then       '真値検出の初期化中ステータス
                            Exit Do
                        End If
                    End If

                End If
                Thread.Sleep(100)
                retry_cnt = retry_cnt + 1

            Loop

        End If


        '------------------
        '  計測長設定
        '------------------
        'RAM上のインプット情報テーブルをクリア
        Call WriteDataList.Clear()
        Call ReceiveDataList.Clear()

        ' System parameter group 18, address 0, is set to 2 with a system write.
        ' Set_FuncEnable_Sys uses the same group (18) for its enable bits.
        WriteDataList.Add(18)                                                       'データⅠ
        WriteDataList.Add(0)                                                        'データⅡ

        Call UTY_LtoB(2, data4, data3, data2, data)                                 '変換したデータをリスト追加
        WriteDataList.Add(data)
        WriteDataList.Add(data2)
        WriteDataList.Add(data3)
        WriteDataList.Add(data4)

        If (Usb.DriverAccess(CmdA5.PAR_SYS_SINGLE_WRITE, Axis, WriteDataList, ReceiveDataList) = False) Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If

        '------------------
        '  システムコマンド
        '------------------
        'RAM上のインプット情報テーブルをクリア
        Call WriteDataList.Clear()
        Call ReceiveDataList.Clear()

        ' Five fixed bytes, a chip byte of 0 and then four constants, are passed to the wave-data
        ' setup command unchanged.
        WriteDataList.Add(0)                                                        'CHIP指定(固定)
        WriteDataList.Add(&H35)
        WriteDataList.Add(&H32)
        WriteDataList.Add(&HFF)
        WriteDataList.Add(&HFF)

        If (Usb.DriverAccess(CmdA5.AUT_WAVE_DATA_SET, Axis, WriteDataList, ReceiveDataList) = False) Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If

        ' The last reply byte is the response code. Masked with 0xFF, any non-zero result counts
        ' as an error.
        code = COM_Err(ReceiveDataList(ReceiveDataList.Count - 1), &HFF)
        If (code <> 0) Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If

        '------------------
        '  演算探索系設定
        '------------------
        'RAM上のインプット情報テーブルをクリアする。
        Call WriteDataList.Clear()
        Call ReceiveDataList.Clear()

        ' Header: chip byte 0, a two-byte count of 1 from UTY_StoB (data before data2), then 1 and
        ' 4. The loop adds two 8-byte entries, so the payload is 5 + 16 = 21 bytes.
        WriteDataList.Add(0)                                                        'CHIP指定(固定)
        Call UTY_StoB(1, data2, data)
        WriteDataList.Add(data)
        WriteDataList.Add(data2)
        WriteDataList.Add(1)
        WriteDataList.Add(4)

        ' The two entries differ only in value (1 and -1) and code (4 and 5). Number, sub and
        ' option are the same in both.
        For loop_cnt = 0 To 1
            If (loop_cnt = 0) Then
                cmd_no = 50
                cmd_sub = 0
                cmd_val = 1
                cmd_code = 4
                cmd_opt = 0
            Else
                cmd_no = 50
                cmd_sub = 0
                cmd_val = -1
                cmd_code = 5
                cmd_opt = 0
            End If

            ' The Short fields are narrowed to Byte. Each value assigned above is between 0 and
            ' 255.
            WriteDataList.Add(cmd_no)
            WriteDataList.Add(cmd_sub)
            Call UTY_LtoB(cmd_val, data4, data3, data2, data)
            WriteDataList.Add(data)
            WriteDataList.Add(data2)
            WriteDataList.Add(data3)
            WriteDataList.Add(data4)
            WriteDataList.Add(cmd_code)
            WriteDataList.Add(cmd_opt)
        Next loop_cnt

        If (Usb.DriverAccess(CmdA5.AUT_WAVE_2TRG_START, Axis, WriteDataList, ReceiveDataList) = False) Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If

        '応答コード＋エラーコードを判定する
        code = COM_Err(ReceiveDataList(ReceiveDataList.Count - 1), &HFF)
        If (code <> 0) Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If

        Thread.Sleep(100)

        WriteDataList.Clear()
        ' One leading zero plus 14 per-channel zeros gives a 15-byte status query.
        WriteDataList.Add(0)
        '各CHに0を設定する
        For count = 1 To 14
            WriteDataList.Add(0)
        Next count
        ' The enable bit is set only around this status query and is cleared on both the failure
        ' and the success path.
        Call Set_FuncEnable_Sys(True)                               '各機能の使用・制限

        'アンプの状態を取得する
        If (Usb.DriverAccess(CmdA5.STA_LINEAR_SETUP, Axis, WriteDataList, ReceiveDataList) = False) Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Call Set_FuncEnable_Sys(False)
            Exit Function
        Else
            Call Set_FuncEnable_Sys(False)                          '各機能の使用・制限
        End If

        ' Bit 0x80 in the last reply byte marks an amplifier error. Each known sub-bit adds its
        ' own failure code. If no bit has been set by then, the generic ErrorNo10 is used, so a
        ' failure is always reported.
        If (COM_Err(ReceiveDataList(ReceiveDataList.Count - 1), &H80) = True) Then    'ハードウェア異常
            If (COM_Err(ReceiveDataList(ReceiveDataList.Count - 1), 2) = True) Then   '未指令
                Measure_Fail_No = Measure_Fail_No Or ErrorNo05_ERR_NOT_SRV_READY
            End If
            If (COM_Err(ReceiveDataList(ReceiveDataList.Count - 1), 4) = True) Then   'サーボON中
                Measure_Fail_No = Measure_Fail_No Or ErrorNo06_ERR_OTHER_SRV_ON
            End If
            If (COM_Err(ReceiveDataList(ReceiveDataList.Count - 1), 16) = True) Then  '485
                Measure_Fail_No = Measure_Fail_No Or ErrorNo07_ERR_485
            End If
            If (COM_Err(ReceiveDataList(ReceiveDataList.Count - 1), 32) = True) Then  'コマンド異常
                Measure_Fail_No = Measure_Fail_No Or ErrorNo08_ERR_CMD
            End If
            If (COM_Err(ReceiveDataList(ReceiveDataList.Count - 1), 64) = True) Then  'データ異常
                Measure_Fail_No = Measure_Fail_No Or ErrorNo09_ERR_DATA
            End If
            If (Measure_Fail_No = 0) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo10_MeasureError
            End If
        Else
            '計測に必要なパラメータを設定する
            channel_flg = 0
            ' This resets the state that Pol_Judg_StepWave uses to gather blocks: channel 0, block
            ' 0, write index 0 and the first state. Only this path returns True.
            send_block_waveformNo = 0
            DataPtr = 0
            StepWaveStatus = StepWaveMode.INITIALIZE_TWOPHASE
            Start_StepWave = True
        End If
    End Function

    ''===============================================================================
    ''   処理概要：計測シーケンスの実行
    ''   戻り値    ：True：成功
    ''===============================================================================
    Private Function Run_StepWave(ByRef rcv_buf As List(Of Byte))
        ' A fresh payload is built on each call. The reply goes into the caller's rcv_buf, which
        ' Pol_Judg_StepWave reads next.
        Dim WriteDataList As New List(Of Byte)

        Run_StepWave = False
        ' The enable bit is cleared again at the end of the Select. A StepWaveStatus that matches
        ' no case sends nothing and returns False.
        Call Set_FuncEnable_Sys(True)                               '各機能の使用・制限
        Select Case StepWaveStatus
            Case StepWaveMode.INITIALIZE_TWOPHASE

                'パラメータの初期化
                For i = 1 To 14
                    ' Fourteen zero bytes to STA_LINEAR_SETUP. Pol_Judg_StepWave waits until byte
                    ' 2 of the reply is 0.
                    WriteDataList.Add(0)
                Next

                Run_StepWave = Usb.DriverAccess(CmdA5.STA_LINEAR_SETUP, Axis, WriteDataList, rcv_buf)

            Case StepWaveMode.TWOPHASELOCK
                Dim data2 As Byte
                Dim data3 As Byte

                '初期化
                WriteDataList.Add(1)                                        'データⅠ(初期化動作)

                WriteDataList.Add(0)                                        'データⅡ（電流方向）

                If (ManualTuuning_flg = True) Then
                    ' ManualTuuning_flg chooses which control supplies the current. The value is
                    ' scaled by 60, so 10 is sent as 600.
                    Call UTY_StoB(CShort(NumUD_StepComCur.Value) * 60, data3, data2)   'データⅢ（電流値）
                Else
                    Call UTY_StoB(CShort(NumUD_Cul_cmd.Value) * 60, data3, data2)   'データⅢ（電流値）
                End If

                ' UTY_StoB fills its outputs as (data3, data2), and data2 is added first. The
                ' existing comments mark this as upper then lower.
                WriteDataList.Add(data2)                                    '上位データ格納
                WriteDataList.Add(data3)                                    '下位データ格納

                Call UTY_StoB(CShort(txtbx_ause_m1_D2.Text), data3, data2)
                WriteDataList.Add(data2)                                    '上位データ格納
                WriteDataList.Add(data3)                                    '下位データ格納

                Call UTY_StoB(CShort(txtbx_ause_m1_D3.Text), data3, data2)
                WriteDataList.Add(data2)                                    '上位データ格納
                WriteDataList.Add(data3)                                    '下位データ格納

                ' D4 fills the low byte and D5 the high byte. For example, D4 = 3 and D5 = 2 give
                ' 0x0203 = 515.
                Call UTY_StoB(CShort(txtbx_ause_m1_D4.Text) Or (CShort(txtbx_ause_m1_D5.Text) << 8), data3, data2)
                WriteDataList.Add(data2)                                    '上位データ格納
                WriteDataList.Add(data3)                                    '下位データ格納

                Call UTY_StoB(CShort(txtbx_ause_m1_D6.Text), data3, data2)
                WriteDataList.Add(data2)                                    '上位データ格納
                WriteDataList.Add(data3)                                    '下位データ格納

                ' Or 0 leaves D7 unchanged, so this is a plain 16-bit value.
                Call UTY_StoB(CShort(txtbx_ause_m1_D7.Text) Or 0, data3, data2)
                WriteDataList.Add(data2)                                    '上位データ格納
                WriteDataList.Add(data3)                                    '下位データ格納

                Run_StepWave = Usb.DriverAccess(CmdA5.STA_LINEAR_SETUP, Axis, WriteDataList, rcv_buf)

            Case StepWaveMode.WAITWAVEFORM
                '波形取得
                WriteDataList.Add(send_block_waveformNo)
                WriteDataList.Add(channel_flg)

                Run_StepWave = Usb.DriverAccess(CmdA5.AUT_WAVE_DATA_READ, Axis, WriteDataList, rcv_buf)

        End Select
        Call Set_FuncEnable_Sys(False)                                          '各機能の使用・制限

    End Function

    ''===============================================================================
    ''   処理概要：ステップ応答指令及び波形要求応答のシーケンス制御
    ''   戻り値：True  　：成功するまで
    ''===============================================================================
    Private Function Pol_Judg_StepWave(ByRef rcv_buf As List(Of Byte))
        ' These Static locals keep their values between calls. r_cnt counts busy replies in the
        ' init phase. msrwait_flg records whether a 0 reply was already seen in the lock phase.
        Static r_cnt As Integer = 0
        Static msrwait_flg As Boolean = True

        ' Return values: the init case always returns True, even after it sets ErrorNo13 on
        ' timeout. The lock and wave cases return False only together with a new Measure_Fail_No
        ' bit. An unmatched StepWaveStatus returns False with no bit, so callers must check
        ' Measure_Fail_No as well.
        Pol_Judg_StepWave = False
        Select Case StepWaveStatus
            Case StepWaveMode.INITIALIZE_TWOPHASE

                ' Trace: each busy reply adds 1. After 101 busy replies r_cnt is 101, and the next
                ' call sets ErrorNo13 whatever the reply is. It still falls through to the reset
                ' below and moves to TWOPHASELOCK.
                If r_cnt > 100 Then
                    msrwait_flg = True
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo13_Initialization_Failed
                Else
                    '完了待ち
                    If (rcv_buf(2) <> 0) Then
                        r_cnt = r_cnt + 1
                        Pol_Judg_StepWave = True
                        Exit Function
                    End If
                End If
                r_cnt = 0
                Pol_Judg_StepWave = True
                StepWaveStatus = StepWaveMode.TWOPHASELOCK                  '2相制御動作
                msrwait_flg = True
                Exit Function

            Case StepWaveMode.TWOPHASELOCK
                ' Byte 2 codes: 1 is in progress, 0 is complete, 3 is abnormal with the detail in
                ' byte 3, and 2 moves on to waveform reading. Any other value is an unexpected
                ' response.
                If (rcv_buf(2) = 1) Then                '初期化中
                    Pol_Judg_StepWave = True
                ElseIf (rcv_buf(2) = 0) Then            '初期化完了
                    ' The first 0 reply after entering this phase is accepted. A second 0 before
                    ' any 2 arrives is treated as abnormal termination. Replies of 1 in between do
                    ' not reset the flag.
                    If (msrwait_flg = True) Then
                        msrwait_flg = False
                        Pol_Judg_StepWave = True
                    Else
                        msrwait_flg = True
                        Measure_Fail_No = Measure_Fail_No Or ErrorNo14_Abnormal_Termination
                    End If
                ElseIf (rcv_buf(2) = 3) Then            '初期化異常終了(異常検出)
                    msrwait_flg = True
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo14_Abnormal_Termination            '計測エラー中止
                    Measure_Fail_MoreInfo = rcv_buf(3)

                ElseIf (rcv_buf(2) <> 2) Then
                    msrwait_flg = True
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo16_Abnormal_response            '想定外応答
                    Measure_Fail_MoreInfo = rcv_buf(3)
                Else
                    StepWaveStatus = StepWaveMode.WAITWAVEFORM                  '2相制御動作
                    msrwait_flg = True
                    Pol_Judg_StepWave = True
                End If

            Case StepWaveMode.WAITWAVEFORM
                ' An error other than the excepted bits stops the measurement with ErrorNo15. When
                ' the 0x5 bits report a stop, True is returned without storing data or advancing
                ' the block, so the same block is requested again.
                If (COM_ErrExcept(rcv_buf(rcv_buf.Count - 1), &H8D) = True) Then                                    'ACCESS_ERR以外のエラー有
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo15_DataDont_Accord
                ElseIf (COM_Err(rcv_buf(rcv_buf.Count - 1), &H5) = True) Then                                       'M3レジスタONによる停止
                    Pol_Judg_StepWave = True
                Else
                    Dim data_temp As Integer
                    Dim ManyDataTemp As Short

                    ' Both layouts take 128 data bytes starting at index 2: 32 four-byte samples,
                    ' or 64 two-byte samples for single-axis A5. The highest index is passed
                    ' first, so for i = 0 the bytes are 5, 4, 3, 2, and for i = 31 they are 129
                    ' down to 126.
                    If Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5 Then
                        For i = 0 To 31                                                                                     'データを4byteずつに分割してリニア取得
                            data_temp = UTY_BtoL(rcv_buf(4 * i + 5), rcv_buf(4 * i + 4), rcv_buf(4 * i + 3), rcv_buf(4 * i + 2))
                            m_wdLoad.SetData(channel_flg, DataPtr, data_temp)
                            DataPtr += 1
                        Next i
                    Else
                        For i = 0 To 63                                                                                     'データを2byteずつに分割してリニア取得
                            ManyDataTemp = UTY_BtoS(rcv_buf(2 * i + 3), rcv_buf(2 * i + 2))
                            m_wdLoad.SetData(channel_flg, DataPtr, ManyDataTemp)
                            DataPtr += 1
                        Next i
                    End If

                    ' When channel 0 fills, reading moves to channel 1 from block 0 and index 0.
                    ' When channel 1 fills, the plot is drawn and the next current auto-set state
                    ' starts. DataPtr and StepWaveStatus are left as they are here, and
                    ' Start_StepWave resets them.
                    If DataPtr >= WAVE_DATA_NOMAX Then
                        If channel_flg <> 0 Then
                            'プロット
                            Call WaveGraphReflesh(m_wdLoad)

                            channel_flg = 0
                            send_block_waveformNo = 0

                            Call NextCurAutoSetState()

                            ManualTuuning_flg = False
                            Pol_Judg_StepWave = True
                        Else
                            send_block_waveformNo = 0
                            channel_flg = 1
                            DataPtr = 0
                            Pol_Judg_StepWave = True
                        End If

                    Else
                        ' PageCnt and the progress bar advance once for each block that is not the
                        ' last block of a channel. ProgressBar throws if Value passes Maximum, so
                        ' Maximum must cover that count.
                        PageCnt += 1
                        If MakerMode = False And ManualTuuning_flg = False Then
                            ProgressBar.Value += 1                                  ' データ送信の進捗状況をプログレスバーで表示する
                        End If
                        send_block_waveformNo += 1
                        Pol_Judg_StepWave = True
                    End If

                End If
        End Select

    End Function

    ''===============================================================================
    ''   処理概要：サンプリング周期の設定
    ''   戻り値    ：なし
    ''===============================================================================
    Private Sub Set_SamplingCycle()
        Dim waveform_samp_time As Integer
        Dim sample_cycle_temp As Double
        Dim WriteDataList As New List(Of Byte)
        Dim ReceiveDataList As New List(Of Byte)

        ' A period of 0.0 means no period was read. The Finally block then uses the fallback for
        ' the axis type.
        waveform_samp_time = 0
        sample_cycle_temp = 0.0
        ' Nothing happens when the device is not connected, and sample_cycle keeps its previous
        ' value.
        If Usb.Connection() = True Then
            Try
                ' The lock is released in Finally, so every Exit Sub inside Try and every
                ' exception releases it. Exceptions are swallowed by the empty Catch.
                Call COM_Lock(True)
                WriteDataList.Add(1)                                '指定軸がどの軸なのかを示すデータ
                WriteDataList.Add(&H8)                              'データⅠ
                WriteDataList.Add(0)                                'データⅡ
                WriteDataList.Add(0)                                'データⅢ
                WriteDataList.Add(0)                                'データⅣ

                ' After the error message, Finally still applies the fallback period.
                If (Usb.DriverAccess(CmdA6.STA_GENERAL_COMMAND, Axis, WriteDataList, ReceiveDataList) = False) Then
                    MsgBox("Communication error." & vbCrLf & "Sampling cycle getting failed.", MsgBoxStyle.Critical)
                    Exit Sub
                End If

                '応答コードの確認処理。
                If (ReceiveDataList(5) And &H40) Then
                    ' When flag &H40 is set, Finally falls back to the unit of the axis type.
                    Exit Sub
                End If
                ' Bit 0x80 in the status byte also leaves the period at 0, so the fallback is
                ' used.
                If (ReceiveDataList(5) And &H80) Then
                    Exit Sub
                End If

                ' Bytes 1 to 4 hold the period in nanoseconds, highest index passed first. For
                ' example, 62500 ns becomes 6.25E-5 s below.
                waveform_samp_time = UTY_BtoL(ReceiveDataList(4), ReceiveDataList(3), ReceiveDataList(2), ReceiveDataList(1))
                If waveform_samp_time = 0 Then                         '処理中止
                    Exit Sub
                End If

                sample_cycle_temp = waveform_samp_time / 1E+09                      'サンプリング周期ns->secに変換
                WriteDataList.Clear()
                ReceiveDataList.Clear()

            Catch ex As Exception

            Finally
                ' A measured period always wins. Otherwise non-A5 axis types use WAVE_TIME_UNIT_A6
                ' and single-axis A5 uses WAVE_TIME_UNIT.
                If sample_cycle_temp <> 0.0 Then
                    sample_cycle = sample_cycle_temp
                Else
                    If Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5 Then
                        sample_cycle = WAVE_TIME_UNIT_A6
                    Else
                        sample_cycle = WAVE_TIME_UNIT
                    End If
                End If
                Call COM_Lock(False)
            End Try
        End If
    End Sub

    ''===============================================================================
    '''   処理概要：各機能の使用・制限
    '''   戻り値  ：なし
    '''===============================================================================
    Private Sub Set_FuncEnable_Sys(ByVal set_flg As Boolean)
        Dim data_temp As Integer
        Dim write_data As List(Of Byte)
        Dim read_data As List(Of Byte)
        Dim fnc_enbl As Integer         '機能イネーブル
        Dim data As Byte
        Dim data2 As Byte
        Dim data3 As Byte
        Dim data4 As Byte

        ' Single-axis A5 skips this. For other types it is a read-modify-write of system parameter
        ' 18/0x2C, so only one bit changes and the other enable bits are written back as read.
        If (Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5) Then

            'パラメータのデータ読み込み.
            write_data = New List(Of Byte)
            read_data = New List(Of Byte)

            Call write_data.Clear()
            Call read_data.Clear()

            write_data.Add(18)                                              'データⅠ
            write_data.Add(&H2C)

            'コマンド送信
            If (Usb.DriverAccess(CmdA5.PAR_SYS_SINGLE_READ, Axis, write_data, read_data) = False) Then
                ' Failures return without setting a Measure_Fail_No bit, so callers go on as if
                ' the bit had changed.
                Exit Sub
            End If

            ' In the read reply, bytes 0 to 3 are the value and byte 4 is the status. Bit 0x80
            ' there skips the write.
            If (read_data.Item(4) And &H80) Then
                Exit Sub
            End If

            '機能副イネーブル取得
            data_temp = UTY_BtoL(read_data.Item(3), read_data.Item(2), read_data.Item(1), read_data.Item(0))

            'HyperWave計測制限設定
            If Series.AxisType = SeriesData.AmpType.MULTI_AXIS_A6 Then

                ' The bit depends on the axis type: 4096 (0x1000) for MULTI_AXIS_A6, 64 (0x40) for
                ' every other type that reaches here.
                fnc_enbl = 4096                 ' A6の指定ビット
            Else
                fnc_enbl = 64

            End If

            If (set_flg = True) Then
                data_temp = data_temp Or fnc_enbl
            Else
                ' Example with bit 64: 0x0041 becomes 0x0001 when cleared, and 0x0001 becomes
                ' 0x0041 when set.
                data_temp = data_temp And (Not (fnc_enbl))
            End If

            '機能副イネーブル設定
            Call write_data.Clear()
            Call read_data.Clear()

            write_data.Add(18)                                              'データⅠ
            write_data.Add(&H2C)

            Call UTY_LtoB(data_temp, data4, data3, data2, data)
            write_data.Add(data)
            write_data.Add(data2)
            write_data.Add(data3)
            write_data.Add(data4)

            'コマンド送信
            If (Usb.DriverAccess(CmdA5.PAR_SYS_SINGLE_WRITE, Axis, write_data, read_data) = False) Then
                Exit Sub
            End If

            ' The write reply's status is read from byte 0.
            If (read_data.Item(0) And &H80) Then
                Exit Sub
            End If

        End If
    End Sub

#End Region

#Region "INI_execution"
    ''' <summary>
    ''' Each entry holds Assortment and No, the two leading frame bytes used in writes, plus raw
    ''' Max/Min limits and decimal places. A6Add_condition(0) and (1) match the 0x30/0x31 writes in
    ''' Start_StepWave. For example, Max 32767 with two decimals allows 327.67 in InTxt_chg.
    ''' </summary>
    Public Sub Set_initialize_para()

        'ステップ応答再生時設定パラメータ
        SndPara_ini(0).Assortment = 3
        SndPara_ini(0).No = &H17
        SndPara_ini(0).Max = 2
        SndPara_ini(0).Min = 0

        SndPara_ini(1).Assortment = 9
        SndPara_ini(1).No = &H0
        SndPara_ini(1).Max = 2
        SndPara_ini(1).Min = 0

        SndPara_ini(2).Assortment = 9
        SndPara_ini(2).No = &H1
        SndPara_ini(2).Max = 1048576
        SndPara_ini(2).Min = 0
        SndPara_ini(2).DecP = 3

        SndPara_ini(3).Assortment = 9
        SndPara_ini(3).No = &H2
        SndPara_ini(3).Max = 32767
        SndPara_ini(3).Min = 0
        SndPara_ini(3).DecP = 2

        SndPara_ini(4).Assortment = 9
        SndPara_ini(4).No = &H3
        SndPara_ini(4).Max = 255
        SndPara_ini(4).Min = 0
        SndPara_ini(4).DecP = 0

        SndPara_ini(5).Assortment = 9
        SndPara_ini(5).No = &H4
        SndPara_ini(5).Max = 32767
        SndPara_ini(5).Min = 0
        SndPara_ini(5).DecP = 2

        SndPara_ini(6).Assortment = 9
        SndPara_ini(6).No = &H5
        SndPara_ini(6).Max = 32767
        SndPara_ini(6).Min = 0
        SndPara_ini(6).DecP = 1

        SndPara_ini(7).Assortment = 9
        SndPara_ini(7).No = &H6
        SndPara_ini(7).Max = 32767
        SndPara_ini(7).Min = 0
        SndPara_ini(7).DecP = 1

        SndPara_ini(8).Assortment = 9
        SndPara_ini(8).No = &H7
        SndPara_ini(8).Max = 32767
        SndPara_ini(8).Min = 0
        SndPara_ini(8).DecP = 1

        SndPara_ini(9).Assortment = 9
        SndPara_ini(9).No = 10
        SndPara_ini(9).Max = 20000
        SndPara_ini(9).Min = 0
        SndPara_ini(9).DecP = 0

        SndPara_ini(10).Assortment = 9
        SndPara_ini(10).No = &H14
        SndPara_ini(10).Max = 3
        SndPara_ini(10).Min = 0

        SndPara_ini(11).Assortment = 0
        SndPara_ini(11).No = 13
        SndPara_ini(11).Max = &H1F4
        SndPara_ini(11).Min = 0
        SndPara_ini(11).DecP = 0

        SndPara_ini(12).Assortment = 6
        SndPara_ini(12).No = 15
        SndPara_ini(12).Max = 20000
        SndPara_ini(12).Min = 0
        SndPara_ini(12).DecP = 0

        'A6再生時設定パラメータ
        SndPara_ini(13).Assortment = 9
        SndPara_ini(13).No = &H1E
        SndPara_ini(13).Max = 327670000
        SndPara_ini(13).Min = 0
        SndPara_ini(13).DecP = 0

        '-------------------------------------------------------------
        '比較スケール設定パラメータ
        '-------------------------------------------------------------
        comparison_scale_para(0).Assortment = 3
        comparison_scale_para(0).No = 26
        comparison_scale_para(0).Max = 3
        comparison_scale_para(0).Min = 0
        comparison_scale_para(0).DecP = 0

        comparison_scale_para(1).Assortment = 9
        comparison_scale_para(1).No = 21
        comparison_scale_para(1).Max = 360
        comparison_scale_para(1).Min = 0
        comparison_scale_para(1).DecP = 0

        comparison_scale_para(2).Assortment = 9
        comparison_scale_para(2).No = 13
        comparison_scale_para(2).Max = 32767
        comparison_scale_para(2).Min = 0
        comparison_scale_para(2).DecP = 0

        comparison_scale_para(3).Assortment = 9
        comparison_scale_para(3).No = 14
        comparison_scale_para(3).Max = 32767
        comparison_scale_para(3).Min = 0
        comparison_scale_para(3).DecP = 0

        A6Add_condition(0).Assortment = 9
        A6Add_condition(0).No = &H30
        A6Add_condition(0).Max = 32767
        A6Add_condition(0).Min = 0
        A6Add_condition(0).DecP = 0

        A6Add_condition(1).Assortment = 9
        A6Add_condition(1).No = &H31
        A6Add_condition(1).Max = 32767
        A6Add_condition(1).Min = 0
        A6Add_condition(1).DecP = 0

        ' Setting SelectedIndex to 0 requires each combo box to have at least one item, or Windows
        ' Forms throws.
        P_3_23_Cmbox.SelectedIndex = 0
        P_9_00_Cmbox.SelectedIndex = 0
        P_9_20_Cmbox.SelectedIndex = 0          'index=0

    End Sub

#End Region

#Region "InTxt_Checks"
    ''' <summary>
    ''' Removes every character that is not a digit or a period, so a minus sign or comma is
    ''' dropped. The caret moves back at most one place. For example, "12a3" with the caret at 3
    ''' becomes "123" with the caret at 2.
    ''' </summary>
    Public Sub InTxt_Limit(ByRef Reftxtbox As TextBox)
        Dim flg As Boolean = False

        Dim SeleceStaticchar As Integer

        SeleceStaticchar = Reftxtbox.SelectionStart

        Dim chkstr As Integer = Reftxtbox.Text.Length                                              '比較変数にテキスト数値更新

        Reftxtbox.Text = Perm.GetDeleteNotPermString(Reftxtbox.Text, "0123456789.")     '設定桁数文字列許可

        If chkstr <> Reftxtbox.Text.Length Then
            SeleceStaticchar -= 1
        End If

        ' The caret is clamped at 0 when the first character was removed with the caret at 0.
        If SeleceStaticchar < 0 Then
            SeleceStaticchar = 0
        End If
        Reftxtbox.SelectionStart = SeleceStaticchar

    End Sub


    Private Sub InTxt_chg(ByRef Reftxtbox As TextBox, ByVal paraNo As Integer, ByVal DecP As Integer)
        Dim txtDefMax As Double
        Dim txtDefMin As Double

        If Reftxtbox.Text = "" Then Reftxtbox.Text = "0"
        ' The text is parsed with the cultures_en culture. InstxtboxVal is a String, so the Double
        ' is stored with the current culture, and the comparisons below convert it back.
        Dim InstxtboxVal As String = Convert.ToDouble(Reftxtbox.Text, New System.Globalization.CultureInfo(cultures_en))      '文字入力値をdouble型で数値変換

        If SndPara_ini(paraNo).Max <> 0 Then                                       'パラメータファイルのMax値を代入
            ' The limit is scaled by the DecP passed in by the caller, not by the table's DecP.
            ' For example, paraNo 3 with DecP 2 gives 327.67, so input 400 is written back as
            ' "327.67".
            txtDefMax = SndPara_ini(paraNo).Max / (10 ^ DecP)    '最大値更新
        Else
            txtDefMax = 0
        End If

        If SndPara_ini(paraNo).Min <> 0 Then                                       'パラメータファイルのMin値を代入
            txtDefMin = SndPara_ini(paraNo).Min / (10 ^ DecP)   '最小値更新
        Else
            txtDefMin = 0
        End If

        If InstxtboxVal > txtDefMax Then
            InstxtboxVal = txtDefMax
        ElseIf txtDefMin > InstxtboxVal Then
            InstxtboxVal = txtDefMin
        End If
        ' The value is rounded to DecP decimals. Replace turns a comma decimal separator from the
        ' current culture back into a period.
        InstxtboxVal = String.Format("{0:f" & DecP & "}", CDbl(InstxtboxVal))
        Reftxtbox.Text = Replace(InstxtboxVal, ",", ".")
    End Sub

#End Region
End Class
