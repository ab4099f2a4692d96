' Runs two measurements on a servo amplifier axis through Usb.DriverAccess: a staged Q-axis
' voltage detection and an FFT capture taken under white-noise excitation. Each measurement has
' three parts. A Start function reads drive parameters (and, for detection, writes some), then
' arms Timer_CurLoopDatPol. A Run function sends one command for the current step. A Pol_Judg
' function decodes the reply's status and data bytes and decides whether to keep polling, advance,
' retry or fail, ORing an error bit into Measure_Fail_No when a reply reports a fault. The
' detected Q-axis value is written into Txtbx_FftMaterial2, which Start_FFT later sends as the
' excitation offset.
Option Explicit On
Partial Public Class FrmMain
    Inherits Form

#Region "Qvoltage Detection 02-28"
#Region "Concrete Processing Qvoltage Detection 0x03"
    ''' <summary>
    ''' Prepares the drive for Q-axis voltage detection and arms the polling timer, returning True
    ''' only when every parameter access and the first linear-setup command succeed. It exits at the
    ''' first failure with the return value still False and the reason ORed into Measure_Fail_No, so
    ''' parameters written before that point stay written. Pol_Judg_DetectQvoltage calls it again to
    ''' restart the whole sequence on a retry.
    ''' </summary>
    Private Function Start_DetectQvoltage()
        Dim param_data As New List(Of Byte)
        Dim rcv_buf As New List(Of Byte)
        Dim result As Boolean = True
        Dim data_tmp As Short
        Dim d1_b, d2_b, d3_b, d4_b As Byte
        Dim Original_Data As Double
        Start_DetectQvoltage = False

        ' Outside maker mode the tuning panel is swapped for the graph/result panel before any
        ' drive access, so this happens even when the start then fails.
        If MakerMode = False Then
            Panel_Tuuning_config.Visible = False        'パネルを閉じる
            Panel_Graph_Result.Visible = True
        End If

        ' 指令値読み出し
        param_data.Clear()
        rcv_buf.Clear()
        ' Parameter addresses go out as two bytes, group then number; here group 9, number 6,
        ' whose value becomes Arms.
        param_data.Add(&H9)
        param_data.Add(&H6)
        'ADSの指令を行う時は、軸番号に"0xFF"以外が必要。
        result = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_READ, Axis, param_data, rcv_buf)
        If result = False Then                          '実行成否
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        ' The last reply byte is the status, and the payload bytes before it are only read once
        ' COM_Err reports it as 0.
        data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If
        ' The value is rebuilt from reply bytes 0 to 3, passed to UTY_BtoL in reverse order to
        ' mirror how the writes below append d1 to d4, then divided by 10, so a raw 35 gives Arms
        ' = 3.5.
        Arms = UTY_BtoL(rcv_buf(3), rcv_buf(2), rcv_buf(1), rcv_buf(0)) / 10            '指令値更新

        param_data.Clear()
        rcv_buf.Clear()
        param_data.Add(&H9)
        param_data.Add(&H7)
        'ADSの指令を行う時は、軸番号に"0xFF"以外が必要。
        result = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_READ, Axis, param_data, rcv_buf)
        If result = False Then                          '実行成否
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If
        ' Parameter 9/7 is a two-byte value rebuilt from bytes 1 and 0 and scaled by 1/10 like
        ' Arms.
        Original_Data = UTY_BtoS(rcv_buf(1), rcv_buf(0)) / 10

        ' The start is refused when the requested current in NumUD_Cul_cmd is greater than the
        ' value in SndPara_ini(11); an equal value passes.
        If NumUD_Cul_cmd.Value > SndPara_ini(11).Value Then         '指令電流の初期設定値が小さすぎる
            Measure_Fail_No = Measure_Fail_No Or ErrorNo04_Cul_small
            Exit Function
        End If

        ' Only when the amplifier is not a single-axis A5 and Pr_Cur_Adj_Exist is set are
        ' parameters 9/0x30 and 9/0x31 written with 0, each followed by zeroing its text box, spin
        ' box and A6Add_condition entry so the GUI matches the drive.
        If Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5 And Pr_Cur_Adj_Exist Then
            ' Reset current adjust parameters
            param_data.Clear()
            rcv_buf.Clear()
            param_data.Add(&H9)
            param_data.Add(&H30)
            ' Writes carry a 32-bit value that UTY_LtoB splits into four bytes, appended d1 first
            ' after the two address bytes, giving a six-byte payload.
            Call UTY_LtoB(0, d4_b, d3_b, d2_b, d1_b)
            param_data.Add(d1_b)
            param_data.Add(d2_b)
            param_data.Add(d3_b)
            param_data.Add(d4_b)
            'ADSの指令を行う時は、軸番号に"0xFF"以外が必要。
            result = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, param_data, rcv_buf)
            If result = False Then                          '実行成否
                Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
                Exit Function
            End If
            data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
            If data_tmp <> 0 Then                           '応答が異常の場合
                Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
                Exit Function
            End If
            Txtbx_Cur_adjust1.Text = "0"
            NumUD_CurAdjust1.Value = 0
            A6Add_condition(0).Value = CInt(Txtbx_Cur_adjust1.Text)

            param_data.Clear()
            rcv_buf.Clear()
            param_data.Add(&H9)
            param_data.Add(&H31)
            Call UTY_LtoB(0, d4_b, d3_b, d2_b, d1_b)
            param_data.Add(d1_b)
            param_data.Add(d2_b)
            param_data.Add(d3_b)
            param_data.Add(d4_b)
            'ADSの指令を行う時は、軸番号に"0xFF"以外が必要。
            result = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, param_data, rcv_buf)
            If result = False Then                          '実行成否
                Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
                Exit Function
            End If
            data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
            If data_tmp <> 0 Then                           '応答が異常の場合
                Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
                Exit Function
            End If
            Txtbx_Cur_adjust2.Text = "0"
            NumUD_CurAdjust2.Value = 0
            A6Add_condition(1).Value = CInt(Txtbx_Cur_adjust2.Text)
        End If

        param_data.Clear()
        rcv_buf.Clear()
        param_data.Add(&H9)
        param_data.Add(&HD)
        ' Parameter 9/0x0D is set to the fixed value 50 before every detection run, restarts
        ' included.
        Call UTY_LtoB(50, d4_b, d3_b, d2_b, d1_b)
        param_data.Add(d1_b)
        param_data.Add(d2_b)
        param_data.Add(d3_b)
        param_data.Add(d4_b)
        'ADSの指令を行う時は、軸番号に"0xFF"以外が必要。
        result = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, param_data, rcv_buf)
        If result = False Then                          '実行成否
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If

        'CurLoopRelayHold  10[ms]
        param_data.Clear()
        rcv_buf.Clear()
        param_data.Add(&H9)
        param_data.Add(&HE)
        Call UTY_LtoB(10, d4_b, d3_b, d2_b, d1_b)
        param_data.Add(d1_b)
        param_data.Add(d2_b)
        param_data.Add(d3_b)
        param_data.Add(d4_b)
        'ADSの指令を行う時は、軸番号に"0xFF"以外が必要。
        result = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, param_data, rcv_buf)
        If result = False Then                          '実行成否
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If

        'set EnableBit OFF
        param_data.Clear()
        ' This leading zero plus the 14 below makes a 15-byte all-zero linear-setup payload, while
        ' Run_DetectQvoltage sends 14 bytes for its initialize states.
        rcv_buf.Clear()
        param_data.Add(&H0)
        For i As Integer = 1 To 14
            param_data.Add(&H0)
        Next

        ' Set_FuncEnable_Sys is switched on just before the linear-setup command and off right
        ' after it, here and in Run_DetectQvoltage.
        Call Set_FuncEnable_Sys(True)
        ' DriverAccess gives a Boolean, which stored in a Short reads -1 for success and 0 for
        ' failure; only 0 is treated as a failed access.
        data_tmp = Usb.DriverAccess(CmdA5.STA_LINEAR_SETUP, Axis, param_data, rcv_buf)
        Call Set_FuncEnable_Sys(False)
        If data_tmp = 0 Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If

        ' With status bit 0x80 set, each detail bit adds its own flag (0x02, 0x04, 0x10, 0x20,
        ' 0x40); if none maps and nothing was recorded earlier, ErrorNo10 is set so the start
        ' still reports a failure.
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
            Exit Function
        End If
        'GUI Operability 2010/02/03
        Btn_Decide.Enabled = False
        Btn_Graph_Next.Enabled = False
        Btn_Graph_Previous.Enabled = False
        Chkbx_Manual_Gain_Enable.Enabled = False

        ' The sequence begins at INITIALIZE_TWOPHASE; Pol_Judg_DetectQvoltage then walks it
        ' through TWOPHASELOCK, INITIALIZE_DETECT and DETECT.
        DetQvoltStatus = DetQvoltMode.INITIALIZE_TWOPHASE
        Timer_CurLoopDatPol.Enabled = True
        DataPtr = 0

        Start_DetectQvoltage = True
    End Function
    ''' <summary>
    ''' Sends the one linear-setup command matching DetQvoltStatus and returns whether DriverAccess
    ''' succeeded, leaving the reply in the caller's rcv_buf for Pol_Judg_DetectQvoltage. A state
    ''' other than the four listed sends nothing and returns False.
    ''' </summary>
    Private Function Run_DetectQvoltage(ByRef rcv_buf As List(Of Byte))
        Dim param_data As New List(Of Byte)
        Dim i As Integer
        Dim result As Boolean = True
        Dim data_tmp As Short
        Dim d1_b As Byte, d2_b As Byte
        Dim D3buf As Integer
        Set_FuncEnable_Sys(True)

        result = False

        Select Case DetQvoltStatus
            Case DetQvoltMode.INITIALIZE_TWOPHASE, DetQvoltMode.INITIALIZE_DETECT
                'set EnableBit OFF
                For i = 1 To 14
                    param_data.Add(&H0)
                Next
                result = Usb.DriverAccess(CmdA5.STA_LINEAR_SETUP, Axis, param_data, rcv_buf)
            Case DetQvoltMode.TWOPHASELOCK

                'SVPARO要求
                param_data.Add(&H4)
                param_data.Add(&H0)
                ' Half the commanded current goes into a Short, so VB rounds to even: 3 gives 1.5
                ' and then 2, while 1 gives 0.5 and then 0, which the next check raises to 1 so a
                ' nonzero command is not sent as zero.
                data_tmp = NumUD_Cul_cmd.Value / 2
                If data_tmp = 0 And NumUD_Cul_cmd.Value <> 0 Then
                    data_tmp = 1
                End If
                ' The word sent is that half-current times 60, e.g. 2 becomes 120.
                Call UTY_StoB(data_tmp * 60, d2_b, d1_b)
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                Call UTY_StoB(txtbx_ause_m4_D2.Text, d2_b, d1_b)
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                Call UTY_StoB(txtbx_ause_m4_D3.Text, d2_b, d1_b)
                param_data.Add(d1_b)
                param_data.Add(d2_b)

                ' With automatic stop pulses, the fourth word grows with each retry counted in
                ' GainTune_fail_count: the half-current first, then Ten_Electrical_angle, then 9
                ' and 18 times it, e.g. with Ten_Electrical_angle = 20 the retries send 20, 180
                ' and 360.
                If chkbx_s2_AutoSetStopPulse.Checked = True Then
                    Select Case GainTune_fail_count
                        Case 0
                            D3buf = data_tmp
                        Case 1
                            D3buf = Ten_Electrical_angle
                        Case 2
                            D3buf = Ten_Electrical_angle * 9
                        Case 3
                            D3buf = Ten_Electrical_angle * 18
                        Case Else
                            ' A count above 3 records ErrorNo18 but still sends the command, with
                            ' D3buf left at 0 and raised to 1 by the clamp below.
                            Measure_Fail_No = Measure_Fail_No Or ErrorNo18_Retry_Abnormal_error
                    End Select
                    ' The clamp keeps the word in 1..32767 so it fits a positive Short for
                    ' UTY_StoB.
                    If D3buf < 1 Then D3buf = 1
                    If D3buf > 32767 Then D3buf = 32767
                    Call UTY_StoB(D3buf, d2_b, d1_b)
                Else
                    Call UTY_StoB(txtbx_ause_m4_D4.Text, d2_b, d1_b)
                End If
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                ' The last two words are always zero.
                Call UTY_StoB(0, d2_b, d1_b)
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                Call UTY_StoB(0, d2_b, d1_b)
                param_data.Add(d1_b)
                param_data.Add(d2_b)

                'ADS
                result = Usb.DriverAccess(CmdA5.STA_LINEAR_SETUP, Axis, param_data, rcv_buf)
            Case DetQvoltMode.DETECT

                'SVPARO要求
                param_data.Add(&H1)
                param_data.Add(&H0)
                ' Here the full current is used; CShort and then times 60 is Short arithmetic, so
                ' the commanded current must stay at or below 546 for the product to fit in 32767.
                Call UTY_StoB((CShort(NumUD_Cul_cmd.Value) * 60), d2_b, d1_b)     '60Hz  GUI Operability 2010/02/03
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                Call UTY_StoB(txtbx_ause_m1_D2.Text, d2_b, d1_b)       '2ch
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                Call UTY_StoB(txtbx_ause_m1_D3.Text, d2_b, d1_b)       '3ch
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                ' D4 and D5 share one word, D4 in the low byte and D5 shifted into the high byte:
                ' D4 = 3 and D5 = 2 give 0x0203.
                Call UTY_StoB((CShort(txtbx_ause_m1_D4.Text) Or (CShort(txtbx_ause_m1_D5.Text) << 8)), d2_b, d1_b)     '4ch5ch
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                Call UTY_StoB(txtbx_ause_m1_D6.Text, d2_b, d1_b)
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                ' ORing with 0 leaves the D7 value unchanged.
                Call UTY_StoB((CShort(txtbx_ause_m1_D7.Text) Or 0), d2_b, d1_b)
                param_data.Add(d1_b)
                param_data.Add(d2_b)
                'ADS
                result = Usb.DriverAccess(CmdA5.STA_LINEAR_SETUP, Axis, param_data, rcv_buf)
        End Select
        Set_FuncEnable_Sys(False)

        Run_DetectQvoltage = result

    End Function
    ''' <summary>
    ''' Judges one reply from Run_DetectQvoltage and moves DetQvoltStatus on; it returns True to
    ''' keep polling and False when an error was recorded or a restart failed. The two Static
    ''' variables keep their values across calls: time_out counts busy initialize replies, and
    ''' cmp_wave_chk remembers whether a 0 progress code has already been allowed once.
    ''' </summary>
    Private Function Pol_Judg_DetectQvoltage(ByRef rcv_buf As List(Of Byte))

        Static time_out As Integer = 0
        Static cmp_wave_chk As Boolean = True
        Dim Rcv_Result As Byte

        Pol_Judg_DetectQvoltage = False

        Rcv_Result = rcv_buf(rcv_buf.Count - 1)
        ' A status with bit 0x80 is decoded exactly as in Start_DetectQvoltage, and cmp_wave_chk
        ' is reset for the next run.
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
            cmp_wave_chk = True
            Exit Function
        End If

        Select Case DetQvoltStatus
            Case DetQvoltMode.INITIALIZE_TWOPHASE, DetQvoltMode.INITIALIZE_DETECT
                ' Byte 2 nonzero means initialization is still running; each such reply increments
                ' time_out, and because the limit is checked first, the 102nd consecutive reply
                ' fails with ErrorNo13 whatever it contains.
                If time_out > 100 Then
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo13_Initialization_Failed
                    cmp_wave_chk = True
                    time_out = 0
                    Exit Function
                ElseIf rcv_buf(2) <> &H0 Then
                    time_out = time_out + 1
                    Pol_Judg_DetectQvoltage = True
                    Exit Function
                End If
                ' A 0 in byte 2 completes initialization: INITIALIZE_TWOPHASE leads to
                ' TWOPHASELOCK, and INITIALIZE_DETECT leads to DETECT.
                time_out = 0
                If DetQvoltStatus = DetQvoltMode.INITIALIZE_TWOPHASE Then
                    DetQvoltStatus = DetQvoltMode.TWOPHASELOCK
                Else
                    DetQvoltStatus = DetQvoltMode.DETECT
                End If
                Pol_Judg_DetectQvoltage = True
                cmp_wave_chk = True
                Exit Function
            Case DetQvoltMode.TWOPHASELOCK, DetQvoltMode.DETECT
                ' In the lock and detect states byte 2 is a progress code: 1 keeps polling, 2
                ' falls through to the state change below, 0 is tolerated once, and 3 or any other
                ' value is a failure that may be retried.
                If rcv_buf(2) = &H1 Then
                    Pol_Judg_DetectQvoltage = True
                    Exit Function
                ElseIf rcv_buf(2) = &H0 Then
                    ' The first 0 clears cmp_wave_chk to remember it; a second 0 before the step
                    ' completes ends the measurement with ErrorNo14.
                    If cmp_wave_chk = True Then
                        cmp_wave_chk = False
                        'Next1step proc
                        Pol_Judg_DetectQvoltage = True
                        Exit Function
                    Else
                        cmp_wave_chk = True
                        Measure_Fail_No = Measure_Fail_No Or ErrorNo14_Abnormal_Termination
                        Exit Function
                    End If
                ElseIf rcv_buf(2) = &H3 Then

                    cmp_wave_chk = True
                    ' A retry needs automatic stop pulses, fewer than three earlier retries and a
                    ' detail code in byte 3 of 2, 4, 8 or 10; it bumps GainTune_fail_count, which
                    ' makes Run_DetectQvoltage send a larger stop-pulse word, and restarts through
                    ' Start_DetectQvoltage.
                    If GainTune_fail_count < 3 And chkbx_s2_AutoSetStopPulse.Checked = True _
                                    And (rcv_buf(3) = 2 Or rcv_buf(3) = 4 _
                                    Or rcv_buf(3) = 8 Or rcv_buf(3) = 10) Then
                        GainTune_fail_count = GainTune_fail_count + 1
                        Pol_Judg_DetectQvoltage = True

                        ' The timer is stopped around the restart and re-armed with its result; on
                        ' success DetQvoltStatus is back at INITIALIZE_TWOPHASE, so the block
                        ' below only returns True.
                        Timer_CurLoopDatPol.Enabled = False
                        Timer_CurLoopDatPol.Enabled = Start_DetectQvoltage()
                        If Timer_CurLoopDatPol.Enabled = False Then
                            ' The failed restart set an error bit, which the next tick reports.
                            Timer_CurLoopDatPol.Enabled = True
                            Pol_Judg_DetectQvoltage = False
                            Exit Function
                        End If
                    Else
                        Measure_Fail_No = Measure_Fail_No Or ErrorNo14_Abnormal_Termination
                        ' Byte 3 of the reply is kept in Measure_Fail_MoreInfo as the detail for
                        ' the error.
                        Measure_Fail_MoreInfo = rcv_buf(3)
                        Exit Function
                    End If
                ElseIf rcv_buf(2) = &H2 Then
                Else
                    ' Any other code follows the same retry rule as code 3 but records ErrorNo16
                    ' instead of ErrorNo14 when no retry is allowed.
                    cmp_wave_chk = True
                    If GainTune_fail_count < 3 And chkbx_s2_AutoSetStopPulse.Checked = True _
                                    And (rcv_buf(3) = 2 Or rcv_buf(3) = 4 _
                                    Or rcv_buf(3) = 8 Or rcv_buf(3) = 10) Then

                        GainTune_fail_count = GainTune_fail_count + 1

                        cmp_wave_chk = False
                        Pol_Judg_DetectQvoltage = True
                        Timer_CurLoopDatPol.Enabled = False
                        Timer_CurLoopDatPol.Enabled = Start_DetectQvoltage()
                        If Timer_CurLoopDatPol.Enabled = False Then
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
                ' A completed lock step moves to INITIALIZE_DETECT; a completed detect step wraps
                ' round to INITIALIZE_TWOPHASE and takes its result.
                If DetQvoltStatus = DetQvoltMode.TWOPHASELOCK Then
                    DetQvoltStatus = DetQvoltMode.INITIALIZE_DETECT
                    'NextStep Phase Detect
                    Pol_Judg_DetectQvoltage = True
                    cmp_wave_chk = True

                ElseIf DetQvoltStatus = DetQvoltMode.DETECT Then
                    DetQvoltStatus = DetQvoltMode.INITIALIZE_TWOPHASE
                    'NextStep Current Gain Calc
                    Pol_Judg_DetectQvoltage = True
                    ' The detected Q-axis voltage is the 16-bit value in reply bytes 4 and 5;
                    ' writing it into Txtbx_FftMaterial2 makes it the offset Start_FFT sends and
                    ' stores in RD.Off.
                    Qaxis_voltage_detection_rating = UTY_BtoS(rcv_buf(5), rcv_buf(4))
                    Txtbx_FftMaterial2.Text = Qaxis_voltage_detection_rating
                    cmp_wave_chk = True
                    ' Outside maker mode the progress bar is set to 30 and the auto-set sequence
                    ' advances; in maker mode the auto-set ends at ALL_FINISH.
                    If MakerMode = False Then
                        ProgressBar.Value = 30
                        NextCurAutoSetState()
                    Else
                        CurAutoSetState = CurAutoSetMode.ALL_FINISH
                    End If
                Else
                    ' Reached after a successful restart, when DetQvoltStatus is again
                    ' INITIALIZE_TWOPHASE.
                    Pol_Judg_DetectQvoltage = True
                    cmp_wave_chk = True
                End If
        End Select

    End Function
#End Region
#End Region
#Region "FFT"
    ''' <summary>
    ''' Reads the values the FFT needs, picks the sample holding time, starts white-noise excitation
    ''' and arms page polling; like Start_DetectQvoltage, it stops at the first failure with an
    ''' error bit set and returns False.
    ''' </summary>
    Private Function Start_FFT() As Boolean
        Dim param_data As New List(Of Byte)
        Dim rcv_buf As New List(Of Byte)
        Dim result As Boolean = True
        Dim data_tmp As Short
        Dim d1_b, d2_b As Byte
        Start_FFT = False

        ' The monitor read takes three zero bytes; PN_V is rebuilt from reply bytes 16 to 19.
        param_data.Add(&H0)
        param_data.Add(&H0)
        param_data.Add(&H0)
        result = Usb.DriverAccess(CmdA5.STA_MONITOR_READ, Axis, param_data, rcv_buf)
        If result = False Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If
        PN_V = UTY_BtoL(rcv_buf(19), rcv_buf(18), rcv_buf(17), rcv_buf(16))

        ' 指令値読み出し
        param_data.Clear()
        rcv_buf.Clear()
        param_data.Add(&H9)
        param_data.Add(&H6)
        'ADSの指令を行う時は、軸番号に"0xFF"以外が必要。
        result = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_READ, Axis, param_data, rcv_buf)
        If result = False Then                          '実行成否
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If
        Arms = UTY_BtoL(rcv_buf(3), rcv_buf(2), rcv_buf(1), rcv_buf(0)) / 10            '指令値更新

        ' Carrier frequency
        param_data.Clear()
        rcv_buf.Clear()
        param_data.Add(&H9)
        param_data.Add(&HB)
        'ADSの指令を行う時は、軸番号に"0xFF"以外が必要。
        result = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_READ, Axis, param_data, rcv_buf)
        If result = False Then                          '実行成否
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If
        ' Carrier is the raw value of parameter 9/0x0B. In maker mode with no auto-set running,
        ' Txtbx_FftMaterial3 keeps what the user entered; otherwise the sample holding time comes
        ' from amplifier type and carrier.
        Carrier = UTY_BtoS(rcv_buf(1), rcv_buf(0))
        'FFT sample holding time depends on the carrier frequency
        If MakerMode And CurAutoSetState = CurAutoSetMode.NONE Then
        ElseIf Series.AxisType = SeriesData.AmpType.SINGLE_AXIS_A6 Then
            ' Single-axis A6: carrier 1 or 2 gives 1, any other value gives 3.
            If Carrier = 0 Then
                Txtbx_FftMaterial3.Text = 3                          'Sample Holding Time
            ElseIf Carrier = 1 Then
                Txtbx_FftMaterial3.Text = 1                          'Sample Holding Time
            ElseIf Carrier = 2 Then
                Txtbx_FftMaterial3.Text = 1                          'Sample Holding Time
            Else
                Txtbx_FftMaterial3.Text = 3                          'Sample Holding Time
            End If
        ElseIf Series.AxisType = SeriesData.AmpType.MULTI_AXIS_A6 Then
            ' Multi-axis A6: carrier 1 or 2 gives 0, any other value gives 1; other amplifier
            ' types use 0.
            If Carrier = 0 Then
                Txtbx_FftMaterial3.Text = 1                          'Sample Holding Time
            ElseIf Carrier = 1 Then
                Txtbx_FftMaterial3.Text = 0                          'Sample Holding Time
            ElseIf Carrier = 2 Then
                Txtbx_FftMaterial3.Text = 0                          'Sample Holding Time
            Else
                Txtbx_FftMaterial3.Text = 1                          'Sample Holding Time
            End If
        Else
            Txtbx_FftMaterial3.Text = 0                          'Sample Holding Time
        End If

        param_data.Clear()
        rcv_buf.Clear()
        param_data.Add(&H10)
        param_data.Add(&H3)
        ' Parameter 0x10/0x03 is read with the system read command rather than the user one, and
        ' its two-byte value becomes InVoltage.
        result = Usb.DriverAccess(CmdA5.PAR_SYS_SINGLE_READ, Axis, param_data, rcv_buf)
        If result = False Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        data_tmp = COM_Err(rcv_buf(rcv_buf.Count - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If
        InVoltage = UTY_BtoS(rcv_buf(1), rcv_buf(0))

        param_data.Clear()
        rcv_buf.Clear()
        ' Only the low byte of the sample holding time is used, ORed into 0x30 as the first
        ' payload byte: a time of 3 gives 0x33, so it must stay below 16 to leave the upper nibble
        ' as 3.
        Call UTY_StoB(Val(Txtbx_FftMaterial3.Text), d2_b, d1_b)

        param_data.Add(&H30 Or d1_b)

        ' Then come the amplitude (Txtbx_FftMaterial1), the offset (Txtbx_FftMaterial2) and the
        ' point count 4096, two bytes each; Val gives 0 for text that does not start with a
        ' number.
        Call UTY_StoB(Val(Txtbx_FftMaterial1.Text), d2_b, d1_b)
        param_data.Add(d1_b)
        param_data.Add(d2_b)
        Call UTY_StoB(Val(Txtbx_FftMaterial2.Text), d2_b, d1_b)
        param_data.Add(d1_b)
        param_data.Add(d2_b)
        Call UTY_StoB(Val(4096), d2_b, d1_b)
        param_data.Add(d1_b)
        param_data.Add(d2_b)
        'ADS
        result = Usb.DriverAccess(CmdA5.APPLYING_WHITE_NOISE, Axis, param_data, rcv_buf)
        If result = False Then
            Measure_Fail_No = Measure_Fail_No Or ErrorNo01_DrvAccess
            Exit Function
        End If
        data_tmp = COM_Err(rcv_buf(rcv_buf.ToArray.Length - 1))  '応答変換
        If data_tmp <> 0 Then                           '応答が異常の場合
            Measure_Fail_No = Measure_Fail_No Or ErrorNo03_RSP_Err
            Exit Function
        End If

        ' PageCnt, DataPtr and poling_count are reset before the timer starts, so the first poll
        ' asks for page 0 and stores from RBuf(0).
        PageCnt = 0
        DataPtr = 0
        poling_count = 0
        Timer_CurLoopDatPol.Enabled = True
        Start_FFT = True
    End Function
    ''' <summary>
    ''' Asks for FFT data page PageCnt, sent as one byte, which suffices since a full capture uses
    ''' pages 0 to 63; the reply is left in rcv_buf for Pol_Judg_FFT.
    ''' </summary>
    Private Function Run_FFT(ByRef rcv_buf As List(Of Byte))
        Dim param_data As New List(Of Byte)
        param_data.Add(PageCnt)
        Run_FFT = Usb.DriverAccess(CmdA5.TRANSMITTING_FFT_DATA, Axis, param_data, rcv_buf)
    End Function
    ''' <summary>
    ''' Judges one FFT page reply: an error sets bits and returns False, busy returns True without
    ''' advancing, and data appends 64 samples to RD.RBuf and either moves to the next page or, at
    ''' 4096 samples, runs the FFT.
    ''' </summary>
    Private Function Pol_Judg_FFT(ByRef rcv_buf As List(Of Byte))

        Dim Rcv_Result As Byte
        Dim D5buf As Integer
        Pol_Judg_FFT = False

        'Check Response
        Rcv_Result = rcv_buf(rcv_buf.Count - 1)
        ' When COM_ErrExcept flags the status with mask &H81, the detail bits map to errors, and
        ' if neither 0x04 nor 0x02 is set, ErrorNo10 is added even when 0x20 already gave
        ' ErrorNo08.
        If COM_ErrExcept(Rcv_Result, &H81) Then        ' Response error
            If COM_Err(Rcv_Result, &H20) Then                          'SVCMD_NG
                Measure_Fail_No = Measure_Fail_No Or ErrorNo08_ERR_CMD
            End If
            If COM_Err(Rcv_Result, &H4) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo11_ERR_TRC
            End If
            If COM_Err(Rcv_Result, &H2) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo12_ERR_ARM
            End If
            If COM_Err(Rcv_Result, &H4) = False And COM_Err(Rcv_Result, &H2) = False Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo10_MeasureError
            End If
            Exit Function
        ElseIf COM_Err(Rcv_Result, &H1) Then             ' Busy
            Pol_Judg_FFT = True
            Exit Function
        End If


        ' Byte 0 is skipped; sample k comes from bytes 2k+1 and 2k+2, the higher index passed
        ' first to UTY_BtoS, so sample 0 uses bytes 1 and 2 and sample 63 uses bytes 127 and 128.
        For D5buf = 0 To 64 - 1                    '1ページ目用
            RD.RBuf(DataPtr) = UTY_BtoS(rcv_buf(2 * D5buf + 2), rcv_buf(2 * D5buf + 1))
            DataPtr = DataPtr + 1
        Next D5buf

        ' With 64 samples per page, the page with PageCnt 63 brings DataPtr to 4096.
        If DataPtr >= 4096 Then
            RD.Pnt = 4096
            ' RD takes its settings from the same text boxes used to start the excitation, with
            ' Amp and Trq both set from Txtbx_FftMaterial1.
            RD.Amp = Txtbx_FftMaterial1.Text
            RD.Trq = Txtbx_FftMaterial1.Text
            RD.Off = Txtbx_FftMaterial2.Text
            RD.Smp = Txtbx_FftMaterial3.Text
            RD.BuI = 0
            RD.KisyuCode = 0

            ' The FFT runs on the filled buffer before the auto-set sequence advances.
            ExecFFT()
            NextCurAutoSetState()

            Pol_Judg_FFT = True
            Exit Function
        Else
            PageCnt += 1
            If MakerMode = False Then
                ' Outside maker mode the bar gains 1 per page except the last, e.g. from 30 it
                ' reaches 93.
                ProgressBar.Value = ProgressBar.Value + 1
            End If

            Pol_Judg_FFT = True
            Exit Function
        End If

    End Function
#End Region
End Class
