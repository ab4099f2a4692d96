' Runs a step-applied-voltage measurement on a servo drive over USB, stores the returned waveform
' samples for graphing, and provides helpers for the sampling cycle, the function-enable bit, the
' parameter range table and textbox input filtering. Start_StepWave writes gain parameters,
' optionally runs a Q-voltage detection polling loop, then sends the control, function and
' forced-input setup frames, and finally sets StepWaveStatus to INITIALIZE_TWOPHASE. Run_StepWave
' sends the request that matches StepWaveStatus, and Pol_Judg_StepWave reads a reply to move the
' state through INITIALIZE_TWOPHASE, TWOPHASELOCK and WAITWAVEFORM, collecting channel 0 and then
' channel 1 into m_wdLoad. Failures are OR'ed as bits into the shared Measure_Fail_No, so several
' causes can be reported together.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Runtime.InteropServices
Imports System.Threading
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Step Applied Voltage"

    ''' <summary>
    ''' Returns True only when every transfer and status check passes and the step-wave state has
    ''' been reset. Otherwise it returns False with at least one failure bit set, because every
    ''' failure path jumps to END_Func or exits directly.
    ''' </summary>
    Private Function Start_StepWave()

        Dim sendbuf As New List(Of Byte)            ' Send buffer
        Dim rcvbuf As New List(Of Byte)             ' Receive Buffer
        Dim Bt0, Bt1, Bt2, Bt3 As Byte              ' Parameter bytes
        Dim retry_cnt As Integer = 0                ' Retry counter
        Dim cnt_wave As Integer = 0                 ' Counter
        Dim cnt As Integer = 0
        Dim if_flg As Boolean = False               ' Interface flg
        Dim com_sts As Int16
        Dim k As Int16
        Dim l As Int16
        Dim para1 As Integer                        ' Prameter1
        Dim m As Int16
        Dim vel16 As Int16
        Dim j As Int16
        Dim byte_cnt As Integer

        ' The default result is failure, so each GoTo END_Func ends the function as False without
        ' setting the result again.
        Start_StepWave = False

        ' ------------------------------------------------------------------------------------------------------------------------
        ' Write the current response adjustment values to the A6 reserved parameters 48 and 49.
        ' ------------------------------------------------------------------------------------------------------------------------

        If ModeA6 = True And Pr_Cur_Adj_Exist = True Then

            ' Each parameter write uses the same frame: adapter command 9, the parameter number,
            ' then the four bytes from UTY_LtoB added in Bt0, Bt1, Bt2, Bt3 order. The frame is
            ' sent with transfer code 1559.
            sendbuf.Clear()
            rcvbuf.Clear()
            sendbuf.Add(9)                                    ' Adapter command
            sendbuf.Add(48)                                   ' Parameter   
            Call UTY_LtoB(Txtbx_Cur_adjust1.Text, Bt3, Bt2, Bt1, Bt0)
            sendbuf.Add(Bt0)
            sendbuf.Add(Bt1)
            sendbuf.Add(Bt2)
            sendbuf.Add(Bt3)

            ' A failed transfer sets bit 1 and abandons the whole sequence. In that case the
            ' second reserved parameter is never written, and A6Add_condition keeps its earlier
            ' values.
            If Usb.DriverAccess(1559, 0, sendbuf, rcvbuf) = False Then
                Measure_Fail_No = Measure_Fail_No Or 1UL
                GoTo END_Func
            End If

            ' A6Add_condition is updated only after the device accepted the write, so the table
            ' follows what was actually sent.
            A6Add_condition(0).Value = Txtbx_Cur_adjust1.Text

            sendbuf.Clear()
            rcvbuf.Clear()
            sendbuf.Add(9)                                    ' Adapter command
            sendbuf.Add(49)                                   ' Parameter   
            Call UTY_LtoB(Txtbx_Cur_adjust2.Text, Bt3, Bt2, Bt1, Bt0)
            sendbuf.Add(Bt0)
            sendbuf.Add(Bt1)
            sendbuf.Add(Bt2)
            sendbuf.Add(Bt3)

            If Usb.DriverAccess(1559, 0, sendbuf, rcvbuf) = False Then
                Measure_Fail_No = Measure_Fail_No Or 1UL
                GoTo END_Func
            End If

            A6Add_condition(1).Value = Txtbx_Cur_adjust2.Text

        End If

        ' The stored gain is taken from the textbox before the write. It stays updated even if the
        ' write below fails.
        Measurement_proporational = Txtbx_Cur_prop_gain2.Text

        ' Write proportional gain
        ' ----------------------------------------------------------------------
        sendbuf.Clear()
        rcvbuf.Clear()
        sendbuf.Add(9)                                      ' Adapter command
        sendbuf.Add(13)                                     ' Parameter   
        Call UTY_LtoB(Txtbx_Cur_prop_gain2.Text, Bt3, Bt2, Bt1, Bt0)
        sendbuf.Add(Bt0)
        sendbuf.Add(Bt1)
        sendbuf.Add(Bt2)
        sendbuf.Add(Bt3)

        If Usb.DriverAccess(1559, 0, sendbuf, rcvbuf) = False Then
            Measure_Fail_No = Measure_Fail_No Or 1UL
            GoTo END_Func
        End If

        ' Same pattern as the proportional gain: the value is recorded first, then written as
        ' parameter 14.
        Measurement_integrative = Txtbx_Cur_inte_gain2.Text
        ' Write integration time constant
        ' ----------------------------------------------------------------------
        sendbuf.Clear()
        rcvbuf.Clear()
        sendbuf.Add(9)                                      ' Adapter command
        sendbuf.Add(14)                                     ' Parameter   
        Call UTY_LtoB(Txtbx_Cur_inte_gain2.Text, Bt3, Bt2, Bt1, Bt0)
        sendbuf.Add(Bt0)
        sendbuf.Add(Bt1)
        sendbuf.Add(Bt2)
        sendbuf.Add(Bt3)

        If Usb.DriverAccess(1559, 0, sendbuf, rcvbuf) = False Then
            Measure_Fail_No = Measure_Fail_No Or 1UL
            GoTo END_Func
        End If

        ' ------------------------------------------------------------------------------------
        ' Check Qvolt method
        ' ------------------------------------------------------------------------------------
        If chkbx_Enable_lock_operation.Checked = True And Hakei_Sokutei_flg = True Then
            ' On the first pass (cnt = 0) the loop requests INITIALIZE_TWOPHASE, and on later
            ' passes it requests TWOPHASELOCK. It leaves only when Pol_Judg_DetectQvoltage sets
            ' INITIALIZE_DETECT, when a tolerated mechanical-end failure occurs, or through
            ' END_Func on an error.
            While 1
                sendbuf.Clear()
                rcvbuf.Clear()
                If cnt = 0 Then
                    DetQvoltStatus = DetQvoltMode.INITIALIZE_TWOPHASE
                Else
                    DetQvoltStatus = DetQvoltMode.TWOPHASELOCK
                End If
                if_flg = Run_DetectQvoltage(rcvbuf)
                If if_flg = False Then
                    ' retry_cnt is never reset inside the loop, so it counts all communication
                    ' failures together. The count goes 0→1→2→3→4, and the fifth failure sets bit
                    ' 2 and aborts. A retry skips the sleep and the cnt_wave increment.
                    If retry_cnt <= 3 Then
                        retry_cnt += 1
                    Else
                        Measure_Fail_No = Measure_Fail_No Or 2
                        GoTo END_Func
                    End If
                    Continue While     ' Communication Error,Response check error
                End If

                ' ---------------------------------------------------------------
                ' Judge Q-voltage mes. result 
                ' ---------------------------------------------------------------
                if_flg = Pol_Judg_DetectQvoltage(rcvbuf)
                ' cnt_wave counts polls spaced 100 ms apart, so reaching 100 means about 10 s
                ' without completing a phase. This check is made before the failure check, so a
                ' timeout overrides any code the judge just set.
                If cnt_wave = 100 Then      'Fail Qvoltage detection
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo16_Abnormal_response
                    GoTo END_Func
                ElseIf Not (Measure_Fail_No = 0) Then
                    ' A failure with detail code 5 or 7 is cleared when the continuation checkbox
                    ' is ticked, and the measurement then goes on. Any other failure aborts.
                    If ((Measure_Fail_MoreInfo = 5) Or (Measure_Fail_MoreInfo = 7)) And (chkbx_Mecha_end_continuation.Checked = True) Then
                        Measure_Fail_No = 0
                        Measure_Fail_MoreInfo = 0
                        Exit While
                    End If
                    GoTo END_Func
                End If

                ' When the first pass has moved the status on to TWOPHASELOCK, cnt switches later
                ' requests to lock requests and restarts the timeout count for this phase.
                If cnt = 0 And DetQvoltStatus = DetQvoltMode.TWOPHASELOCK Then
                    cnt = 1
                    cnt_wave = 0
                ElseIf DetQvoltStatus = DetQvoltMode.INITIALIZE_DETECT Then
                    Exit While
                End If
                Thread.Sleep(100)
                cnt_wave += 1
            End While
        End If

        '-------------------------------------------------------------------------------------------
        '   Control command
        '-------------------------------------------------------------------------------------------
        sendbuf.Clear()
        rcvbuf.Clear()
        ' CONTROL command 18 with parameter 0 and the 32-bit value 2 is sent on transfer 1607,
        ' using the same byte order as the parameter writes.
        sendbuf.Add(18)                                     ' CONTROL command
        sendbuf.Add(0)                                      ' PARAMETER   
        Call UTY_LtoB(2, Bt3, Bt2, Bt1, Bt0)
        sendbuf.Add(Bt0)
        sendbuf.Add(Bt1)
        sendbuf.Add(Bt2)
        sendbuf.Add(Bt3)
        If Usb.DriverAccess(1607, 0, sendbuf, rcvbuf) = False Then
            Measure_Fail_No = Measure_Fail_No Or 1UL
            GoTo END_Func
        End If

        ' This fixed five-byte function frame is sent on transfer 1402. Its reply is judged by its
        ' last byte.
        sendbuf.Clear()
        rcvbuf.Clear()
        sendbuf.Add(0)                                      ' Function command
        sendbuf.Add(53)
        sendbuf.Add(50)
        sendbuf.Add(255)
        sendbuf.Add(255)
        If Usb.DriverAccess(1402, 0, sendbuf, rcvbuf) = False Then
            Measure_Fail_No = Measure_Fail_No Or 1UL
            GoTo END_Func
        End If

        ' Error Judgment
        ' ------------------------------------------------------------------------------------
        com_sts = COM_Err(rcvbuf(rcvbuf.Count - 1), 255)
        ' COM_Err is given the reply's final status byte with mask 255. Any nonzero result is
        ' treated as a drive-reported error and sets bit 4.
        If com_sts <> 0 Then
            Measure_Fail_No = Measure_Fail_No Or 4
            GoTo END_Func
        End If

        '------------------------------------------------------------------------
        'Forced Driver Input Set
        '------------------------------------------------------------------------
        sendbuf.Clear()
        rcvbuf.Clear()
        ' The header is byte 0, the 16-bit value 1 as Bt0 then Bt1, then bytes 1 and 4. Two 8-byte
        ' entries follow, so the frame is 5 + 2 × 8 = 21 bytes.
        sendbuf.Add(0)
        Call UTY_StoB(1, Bt1, Bt0)
        sendbuf.Add(Bt0)
        sendbuf.Add(Bt1)
        sendbuf.Add(1)
        sendbuf.Add(4)
        ' Each entry is k, l, the four bytes of para1, m and vel16. The two entries differ only in
        ' para1 (+1, then −1) and m (4, then 5).
        For j = 0 To 1
            If j = 0 Then
                k = 50
                l = 0
                para1 = 1
                m = 4
                vel16 = 0
            Else
                k = 50
                l = 0
                para1 = -1
                m = 5
                vel16 = 0
            End If
            sendbuf.Add(k)
            sendbuf.Add(l)
            Call UTY_LtoB(para1, Bt3, Bt2, Bt1, Bt0)
            sendbuf.Add(Bt0)
            sendbuf.Add(Bt1)
            sendbuf.Add(Bt2)
            sendbuf.Add(Bt3)
            sendbuf.Add(m)
            sendbuf.Add(vel16)
        Next
        If Usb.DriverAccess(5434, 0, sendbuf, rcvbuf) = False Then
            Measure_Fail_No = Measure_Fail_No Or 1UL
            GoTo END_Func
        End If

        ' Error Judgment
        ' ------------------------------------------------------------------------------------
        com_sts = COM_Err(rcvbuf(rcvbuf.Count - 1), 255)
        If com_sts <> 0 Then
            Measure_Fail_No = Measure_Fail_No Or 4
            GoTo END_Func
        End If
        ' Pauses 100 ms after the setup is accepted and before the forced-input function is
        ' started.
        Thread.Sleep(100)

        '------------------------------------------------------------------------------------
        '   Forced Driver Input function
        '------------------------------------------------------------------------------------
        sendbuf.Clear()
        ' The start frame is 15 zero bytes: the first byte plus 14 more from the loop.
        sendbuf.Add(0)
        For byte_cnt = 1 To 14
            sendbuf.Add(0)
        Next
        ' The function-enable bit is set only for the duration of this transfer. It is cleared on
        ' both the failure path and the success path, so it is not left set either way.
        Set_FuncEnable_Sys(True)
        If Usb.DriverAccess(3667, 0, sendbuf, rcvbuf) = False Then
            Measure_Fail_No = Measure_Fail_No Or 1UL
            Set_FuncEnable_Sys(False)
            Exit Function
        End If

        Set_FuncEnable_Sys(False)
        ' Error Judgment
        ' ------------------------------------------------------------------------------------
        If COM_Err(rcvbuf(rcvbuf.Count - 1), 128) Then
            If COM_Err(rcvbuf(rcvbuf.Count - 1), 2) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo05_ERR_NOT_SRV_READY
            End If
            If COM_Err(rcvbuf(rcvbuf.Count - 1), 4) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo06_ERR_OTHER_SRV_ON
            End If
            If COM_Err(rcvbuf(rcvbuf.Count - 1), 16) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo07_ERR_485
            End If
            If COM_Err(rcvbuf(rcvbuf.Count - 1), 32) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo08_ERR_CMD
            End If
            If COM_Err(rcvbuf(rcvbuf.Count - 1), 64) Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo09_ERR_DATA
            End If
            ' Makes sure an error response always leaves some failure recorded, even when none of
            ' the known bits matched.
            If Measure_Fail_No = 0 Then
                Measure_Fail_No = Measure_Fail_No Or ErrorNo10_MeasureError
            End If
        Else
            ' Success resets the channel, block number, sample pointer and state, so polling
            ' starts at channel 0, block 0, with sample index 0.
            channel_flg = 0
            send_block_waveformNo = 0
            DataPtr = 0
            StepWaveStatus = StepWaveMode.INITIALIZE_TWOPHASE
            Start_StepWave = True
        End If

END_Func:
    End Function

    ''' <summary>
    ''' Builds the request for the current StepWaveStatus and returns the transfer result. For any
    ''' other status nothing is sent and it returns False. The function-enable bit is held on around
    ''' the request.
    ''' </summary>
    Private Function Run_StepWave(ByRef rcv_buf As List(Of Byte))
        Dim sendbuf As New List(Of Byte)
        Dim cur_data As Byte
        Dim para As Byte

        Run_StepWave = False
        Set_FuncEnable_Sys(True)

        Select Case StepWaveStatus
            Case StepWaveMode.INITIALIZE_TWOPHASE
                ' Function Disable
                ' -----------------

                For i As Integer = 1 To 14
                    sendbuf.Add(0)
                Next
                ' The initialise request is 14 zero bytes on transfer 3667. Pol_Judg_StepWave then
                ' checks reply byte 2 until it reads zero.
                Run_StepWave = Usb.DriverAccess(3667, 0, sendbuf, rcv_buf)

            Case StepWaveMode.TWOPHASELOCK
                ' Forced Driver Input Set
                ' ------------------------
                sendbuf.Add(1)                                              ' Function command
                sendbuf.Add(0)
                ' The step current command comes from the manual-tuning control or the automatic
                ' command control and is multiplied by 60. For example, a value of 5 gives 300,
                ' which UTY_StoB splits into two bytes.
                If ManualTuuning_flg = True Then
                    Call UTY_StoB(CShort(NumUD_StepComCur.Value) * 60, cur_data, para)
                Else
                    Call UTY_StoB(CShort(NumUD_Cul_cmd.Value) * 60, cur_data, para)
                End If
                sendbuf.Add(para)                                           ' Set Velocity data
                sendbuf.Add(cur_data)                                       ' Set Velocity data
                Call UTY_StoB(txtbx_ause_m1_D2.Text, cur_data, para)
                sendbuf.Add(para)                                           ' 06
                sendbuf.Add(cur_data)                                       ' 07
                Call UTY_StoB(txtbx_ause_m1_D3.Text, cur_data, para)
                sendbuf.Add(para)                                           ' 08
                sendbuf.Add(cur_data)                                       ' 09
                ' Shift binds tighter than Or, so D5 goes into the high byte and D4 stays in the
                ' low byte. For example, D4 = 3 and D5 = 2 give 3 Or 512 = 515.
                Call UTY_StoB(CShort(txtbx_ause_m1_D4.Text) Or CShort(txtbx_ause_m1_D5.Text) << 8, cur_data, para)
                sendbuf.Add(para)                                           ' 10
                sendbuf.Add(cur_data)                                       ' 11
                Call UTY_StoB(txtbx_ause_m1_D6.Text, cur_data, para)
                sendbuf.Add(para)
                sendbuf.Add(cur_data)
                ' Or &H0 leaves the value unchanged, so D7 is sent as converted.
                Call UTY_StoB(CShort(txtbx_ause_m1_D7.Text) Or &H0, cur_data, para)
                sendbuf.Add(para)
                sendbuf.Add(cur_data)
                Run_StepWave = Usb.DriverAccess(3667, 0, sendbuf, rcv_buf)

            Case StepWaveMode.WAITWAVEFORM

                ' Start Step wave
                ' ------------
                sendbuf.Add(send_block_waveformNo)               ' Function command
                sendbuf.Add(channel_flg)                         ' Function command
                Run_StepWave = Usb.DriverAccess(618, 0, sendbuf, rcv_buf)

        End Select

        ' Function Disable
        ' -----------------
        Set_FuncEnable_Sys(False)

    End Function

    ''' <summary>
    ''' Returns True when polling should continue and False when the caller should stop. idx and
    ''' StatusOK are Static, so they keep their values across calls and across separate
    ''' measurements.
    ''' </summary>
    Private Function Pol_Judg_StepWave(ByRef rcv_buf As List(Of Byte))
        Static idx As Integer = 0
        Static StatusOK As Boolean = True
        Dim data32 As Integer
        Dim ii As Integer
        Dim data As Int16
        Dim i As Integer

        Pol_Judg_StepWave = False

        Select Case StepWaveStatus

            Case StepWaveMode.INITIALIZE_TWOPHASE
                ' Polling status1 check 
                If idx > 100 Then       ' Relay ON/OFF polling timeout
                    StatusOK = True
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo13_Initialization_Failed
                Else
                    ' A nonzero reply byte 2 means initialisation is still in progress. The next
                    ' poll repeats the same request.
                    If rcv_buf(2) <> 0 Then
                        idx += 1
                        Pol_Judg_StepWave = True
                        Exit Function
                    End If
                End If
                idx = 0
                Pol_Judg_StepWave = True
                StepWaveStatus = StepWaveMode.TWOPHASELOCK
                StatusOK = True

            Case StepWaveMode.TWOPHASELOCK

                ' Polling status1 check 
                ' ---------------------------
                If rcv_buf(2) = 1 Then
                    Pol_Judg_StepWave = True
                ElseIf rcv_buf(2) = 0 Then
                    If StatusOK Then
                        StatusOK = False
                        Pol_Judg_StepWave = True
                    Else
                        StatusOK = True
                        Measure_Fail_No = Measure_Fail_No Or ErrorNo14_Abnormal_Termination
                    End If
                ElseIf rcv_buf(2) = 3 Then
                    ' Status 3 is an abnormal termination. Reply byte 3 is kept as detail in
                    ' Measure_Fail_MoreInfo.
                    StatusOK = True
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo14_Abnormal_Termination
                    Measure_Fail_MoreInfo = rcv_buf(3)
                ElseIf rcv_buf(2) <> 2 Then
                    StatusOK = True
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo16_Abnormal_response
                    Measure_Fail_MoreInfo = rcv_buf(3)
                Else
                    StepWaveStatus = StepWaveMode.WAITWAVEFORM
                    StatusOK = True
                    Pol_Judg_StepWave = True
                End If

            Case StepWaveMode.WAITWAVEFORM

                ' Polling txrdy Judge
                '---------------------------------------
                If COM_ErrExcept(rcv_buf(rcv_buf.Count - 1), 141) Then  ' Status Alarm Error
                    Measure_Fail_No = Measure_Fail_No Or ErrorNo15_DataDont_Accord
                    Exit Function
                ElseIf COM_Err(rcv_buf(rcv_buf.Count - 1), 5) Then     ' TRDYFLG Error
                    Pol_Judg_StepWave = True
                    Exit Function
                End If
                ' Stepwave start measurement process
                ' -------------------------------
                If ModeA6 = True Then
                    ' In A6 mode the 128 data bytes from byte 2 hold 32 four-byte samples, with
                    ' the highest address passed first. For example, sample 1 uses bytes 9, 8, 7,
                    ' 6. Otherwise they hold 64 two-byte samples, where sample i uses bytes 2i+3
                    ' and 2i+2.
                    For ii = 0 To 31
                        data32 = UTY_BtoL(rcv_buf(4 * ii + 5), rcv_buf(4 * ii + 4), rcv_buf(4 * ii + 3), rcv_buf(4 * ii + 2))
                        m_wdLoad.SetData(channel_flg, DataPtr, data32)
                        DataPtr += 1
                    Next
                Else
                    For i = 0 To 63
                        data = UTY_BtoS(rcv_buf(2 * i + 3), rcv_buf(2 * i + 2))
                        ' m_wdLoad use graph display
                        m_wdLoad.SetData(channel_flg, DataPtr, data)
                        DataPtr += 1
                    Next
                End If

                ' When channel 0 is full, the code switches to channel 1 from sample 0. When
                ' channel 1 is full, it redraws the graph, advances the automatic setting and
                ' clears manual tuning. PageCnt and the progress bar are not advanced for these
                ' final blocks.
                If DataPtr >= WAVE_DATA_NOMAX Then
                    If Not (channel_flg = 0) Then
                        WaveGraphReflesh(m_wdLoad)
                        channel_flg = 0
                        send_block_waveformNo = 0
                        NextCurAutoSetState()
                        ManualTuuning_flg = False
                        Return (True)

                    Else
                        send_block_waveformNo = 0
                        channel_flg = 1
                        DataPtr = 0
                        Return (True)        ' next operation
                    End If
                End If

                PageCnt += 1
                ' The progress bar moves only in non-maker, automatic runs, once per stored block.
                If MakerMode = False And ManualTuuning_flg = False Then
                    ProgressBar.Value += 1
                End If
                send_block_waveformNo += 1

                ' Send wave form data continue
                ' ------------------------------
                Pol_Judg_StepWave = True
        End Select

    End Function
#End Region

#Region "Support function"
    ''' <summary>
    ''' Reads a sampling time in nanoseconds from the drive and stores it in sample_cycle in
    ''' seconds. It falls back to the default unit for the mode whenever the value cannot be
    ''' obtained. When there is no USB connection, sample_cycle is left unchanged.
    ''' </summary>
    Private Sub Set_SamplingCycle()

        Dim sendbuf As New List(Of Byte)
        Dim rcvbuf As New List(Of Byte)
        Dim sample_time As Double = 0
        Dim sample_time_reg As Integer = 0

        If Usb.Connection() = True Then

            Try
                ' The communication lock is released in Finally, so every exit path unlocks it,
                ' including Exit Try and exceptions.
                COM_Lock(True)
                ' Function command
                ' ----------------
                sendbuf.Add(&H1)
                sendbuf.Add(&H8)                    'sampling time H208 code
                sendbuf.Add(0)
                sendbuf.Add(0)
                sendbuf.Add(0)
                ' Function command Call
                If Usb.DriverAccess(1347, 0, sendbuf, rcvbuf) = False Then
                    MsgBox("Communication error." & vbCrLf & "Sampling cycle getting failed.", MsgBoxStyle.Critical)
                    Exit Try
                End If

                ' Check response with or without error
                ' -------------------------------------
                If (rcvbuf(5) And &H40) <> 0 Then

                    ' Response with a status concern, get a sample time (default)
                    sample_time = If(ModeA6 = True, WAVE_TIME_UNIT_A6, WAVE_TIME_UNIT)
                    Exit Try
                End If

                ' An error response leaves sample_time at 0, so Finally applies the default.
                If (rcvbuf(5) And &H80) <> 0 Then       'Response with error
                    Exit Try
                End If

                ' Response without status concern, get a sample time
                ' --------------------------------------------------
                sample_time_reg = UTY_BtoL(rcvbuf(4), rcvbuf(3), rcvbuf(2), rcvbuf(1))
                If sample_time_reg = 0 Then
                    Exit Try
                End If

                ' Calculate a sample time  (Driver H208 unit is ns)
                ' ------------------
                sample_time = sample_time_reg / 1000000000
                ' --------------------------------------------------

                sendbuf.Clear()
                rcvbuf.Clear()
            Catch ex As Exception

            Finally
                ' Runs for every outcome, so a failed transfer, an error status, a zero register
                ' or a swallowed exception such as a short reply all end with the default unit.
                If sample_time = 0 Then
                    If ModeA6 = True Then
                        sample_cycle = WAVE_TIME_UNIT_A6
                    Else
                        sample_cycle = WAVE_TIME_UNIT
                    End If
                Else
                    sample_cycle = sample_time
                End If

                COM_Lock(False)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' In A6 mode this reads control value 18/44, changes only bit &amp;H40 and writes it back. Any
    ''' failed transfer or error status exits silently, so callers are not told whether the bit
    ''' changed. In other modes it does nothing.
    ''' </summary>
    Private Sub Set_FuncEnable_Sys(ByVal set_flg As Boolean)

        If ModeA6 = True Then
            Dim ctr_sv005 As Integer                           ' Control sv005 value

            Dim sendbuf As New List(Of Byte)
            Dim rcvbuf As New List(Of Byte)

            Dim Bt0, Bt1, Bt2, Bt3 As Byte

            sendbuf.Clear()
            rcvbuf.Clear()
            sendbuf.Add(18)                                    ' Monitor command
            sendbuf.Add(44)
            If Usb.DriverAccess(567, 0, sendbuf, rcvbuf) = False Then
                Exit Sub
            End If

            ' The read reply carries the value in bytes 0–3 and the status in byte 4, where bit
            ' 128 marks a read error.
            If (rcvbuf(4) And 128) <> 0 Then
                'Error ReadCommand
                Exit Sub
            End If

            ctr_sv005 = UTY_BtoL(rcvbuf(3), rcvbuf(2), rcvbuf(1), rcvbuf(0))

            If set_flg = True Then
                ' This read-modify-write keeps the other bits. For example, 0x05 becomes 0x45 when
                ' set, and 0x45 returns to 0x05 when cleared.
                ctr_sv005 = ctr_sv005 Or (&H40)
            Else
                ctr_sv005 = ctr_sv005 And (Not &H40)
            End If

            sendbuf.Clear()
            rcvbuf.Clear()
            sendbuf.Add(18)
            sendbuf.Add(44)
            Call UTY_LtoB(ctr_sv005, Bt3, Bt2, Bt1, Bt0)
            sendbuf.Add(Bt0)
            sendbuf.Add(Bt1)
            sendbuf.Add(Bt2)
            sendbuf.Add(Bt3)
            If Usb.DriverAccess(1607, 0, sendbuf, rcvbuf) = False Then
                Exit Sub
            End If

            ' The write reply reports its status in byte 0, where bit 128 marks a write error.
            If (rcvbuf(0) And 128) <> 0 Then
                'Error Write Command
                Exit Sub
            End If
        Else

        End If

    End Sub

    ''' <summary>
    ''' Fills the parameter tables with group (Assortment), parameter number and raw Max/Min limits.
    ''' InTxt_chg divides those limits by 10^DecP to get the range shown to the user. Entries
    ''' without a DecP assignment keep their existing value. Finally it resets the three combo boxes
    ''' to their first item.
    ''' </summary>
    Public Sub Set_initialize_para()

        'SndPara_ini(0) : Power sequence
        SndPara_ini(0).Assortment = 3
        SndPara_ini(0).No = 23
        SndPara_ini(0).Max = 2
        SndPara_ini(0).Min = 0

        'SndPara_ini(1) : Product code
        SndPara_ini(1).Assortment = 9
        SndPara_ini(1).No = 0
        SndPara_ini(1).Max = 2
        SndPara_ini(1).Min = 0

        'SndPara_ini(2) : Rotation speed 1
        SndPara_ini(2).Assortment = 9
        SndPara_ini(2).No = 1
        ' With DecP 3, the raw maximum 1048576 corresponds to 1048.576 on screen.
        SndPara_ini(2).Max = 1048576
        SndPara_ini(2).Min = 0
        SndPara_ini(2).DecP = 3

        'SndPara_ini(3) : Rotation speed 2
        SndPara_ini(3).Assortment = 9
        SndPara_ini(3).No = 2
        SndPara_ini(3).Max = 32767
        SndPara_ini(3).Min = 0
        SndPara_ini(3).DecP = 2

        'SndPara_ini(4) : Rotation speed resolution
        SndPara_ini(4).Assortment = 9
        SndPara_ini(4).No = 3
        SndPara_ini(4).Max = 255
        SndPara_ini(4).Min = 0
        SndPara_ini(4).DecP = 0

        'SndPara_ini(5) : Torque 1
        SndPara_ini(5).Assortment = 9
        SndPara_ini(5).No = 4
        SndPara_ini(5).Max = 32767
        SndPara_ini(5).Min = 0
        SndPara_ini(5).DecP = 2

        'SndPara_ini(6) : Torque 2
        SndPara_ini(6).Assortment = 9
        SndPara_ini(6).No = 5
        SndPara_ini(6).Max = 32767
        SndPara_ini(6).Min = 0
        SndPara_ini(6).DecP = 1

        'SndPara_ini(7) : No-load current
        SndPara_ini(7).Assortment = 9
        SndPara_ini(7).No = 6
        SndPara_ini(7).Max = 32767
        SndPara_ini(7).Min = 0
        SndPara_ini(7).DecP = 1

        'SndPara_ini(8) : Rated current 
        SndPara_ini(8).Assortment = 9
        SndPara_ini(8).No = 7
        SndPara_ini(8).Max = 32767
        SndPara_ini(8).Min = 0
        SndPara_ini(8).DecP = 1

        'SndPara_ini(9) : Pole number
        SndPara_ini(9).Assortment = 9
        SndPara_ini(9).No = 10
        SndPara_ini(9).Max = 20000
        SndPara_ini(9).Min = 0
        SndPara_ini(9).DecP = 0

        'SndPara_ini(10) : Control mode 
        SndPara_ini(10).Assortment = 9
        SndPara_ini(10).No = 20
        SndPara_ini(10).Max = 3
        SndPara_ini(10).Min = 0

        'SndPara_ini(11) : In-position window
        SndPara_ini(11).Assortment = 0
        SndPara_ini(11).No = 13
        SndPara_ini(11).Max = 500
        SndPara_ini(11).Min = 0
        SndPara_ini(11).DecP = 0

        'SndPara_ini(12) : Internal V/F
        SndPara_ini(12).Assortment = 6
        SndPara_ini(12).No = 15
        SndPara_ini(12).Max = 20000
        SndPara_ini(12).Min = 0
        SndPara_ini(12).DecP = 0

        'SndPara_ini(13) : User Set Torque check
        SndPara_ini(13).Assortment = 9
        SndPara_ini(13).No = 30
        SndPara_ini(13).Max = 327670000
        SndPara_ini(13).Min = 0
        SndPara_ini(13).DecP = 0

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

        ' A6Add_condition : additional condition to add current response
        '--------------------------------------------------------------------------------------------------------
        A6Add_condition(0).Assortment = 9
        ' Numbers 48 and 49 match the reserved parameters that Start_StepWave writes from the
        ' current adjustment textboxes.
        A6Add_condition(0).No = 48
        A6Add_condition(0).Max = 32767
        A6Add_condition(0).Min = 0
        A6Add_condition(0).DecP = 0

        A6Add_condition(1).Assortment = 9
        A6Add_condition(1).No = 49
        A6Add_condition(1).Max = 32767
        A6Add_condition(1).Min = 0
        A6Add_condition(1).DecP = 0

        ' Power sequence
        P_3_23_Cmbox.SelectedIndex = 0
        ' Product Code
        P_9_00_Cmbox.SelectedIndex = 0
        ' Control mode choose
        P_9_20_Cmbox.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Removes every character except digits and '.' and keeps the cursor near where it was. The
    ''' cursor moves back by only one place, however many characters were removed. For example,
    ''' "12a3" with the cursor at 3 becomes "123" with the cursor at 2. The position never goes
    ''' below 0.
    ''' </summary>
    Public Sub InTxt_Limit(ByRef Reftxtbox As TextBox)

        Dim nextcnt As Boolean = False                          'Next run flag
        Dim txtbox_cursor As Integer = Reftxtbox.SelectionStart 'Cursor Position
        Dim bf As Integer = Reftxtbox.Text.Length

        Reftxtbox.Text = Perm.GetDeleteNotPermString(Reftxtbox.Text, "0123456789.")

        If bf <> Reftxtbox.Text.Length Then       ' Not Permission string delete
            txtbox_cursor -= 1
        End If

        If txtbox_cursor < 0 Then
            txtbox_cursor = 0
        End If
        Reftxtbox.SelectionStart = txtbox_cursor

    End Sub

    ''' <summary>
    ''' Turns empty text into "0" and parses it with the cultures_en culture. It then clamps the
    ''' value to the paraNo table range scaled by the DecP argument (not the table's own DecP) and
    ''' rewrites the text with DecP decimals. For example, paraNo 3 with DecP 2 turns "400.5" into
    ''' "327.67".
    ''' </summary>
    Private Sub InTxt_chg(ByRef Reftxtbox As TextBox, ByVal paraNo As Integer, ByVal DecP As Int32)

        Dim range_max As Double
        Dim range_min As Double
        Dim Res As String

        If Reftxtbox.Text = "" Then
            Reftxtbox.Text = "0"
        End If

        Res = Convert.ToDouble(Reftxtbox.Text, New Globalization.CultureInfo(cultures_en))

        ' A limit of 0 in the table gives a bound of 0. So with Max 0, any positive input is
        ' clamped down to 0.
        If SndPara_ini(paraNo).Max <> 0 Then
            range_max = SndPara_ini(paraNo).Max / (10 ^ DecP)
        Else
            range_max = 0
        End If

        If SndPara_ini(paraNo).Min <> 0 Then
            range_min = SndPara_ini(paraNo).Min / (10 ^ DecP)
        Else
            range_min = 0
        End If

        If Res > range_max Then
            Res = range_max
        ElseIf range_min > Res Then
            Res = range_min
        End If

        Res = String.Format("{0:f" & DecP & "}", CDbl(Res))
        ' Replacing commas with dots keeps the decimal separator a '.' even if the current culture
        ' formats with a comma. The text can then be parsed again the same way.
        Reftxtbox.Text = Replace(Res, ",", ".")

    End Sub

#End Region
End Class
