' Drives the scale auto-setup exchange with the driver and moves the tuning wizard between its
' initial-parameter step and its graph step. It also shows a two-column parameter summary.
' AutoSet_Scale_Exe packs a step code and the NudSndScale values into a request and sends it
' through COM_AutoSet; the reply then advances, retries or ends the shared StatusSenni state.
' AutoSet_Stop sends a bare request of step code 0 the same way. Failures switch Timer_Dir off in
' most cases and are written into the Error_History ring through New_History_Point. Finish_ShowPrm
' reads one column from Comparison_para and comparison_scale_para, and the _Af column from
' SndPara_ini and this form's fields, so those must be filled before it runs.
Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "関数"
    ''' <summary>
    ''' Fills the ResultParam dialog's two columns of parameters with their unit labels, then shows
    ''' it modally.
    ''' </summary>
    Private Sub Finish_ShowPrm()
        Dim fm As ResultParam = ResultParam
        ' Selection index 2 of Pr9.00 (Comparison_para(1)) switches this column to rotary wording
        ' and units: pulse count, inertia, torque and r/min, with Pr9.03 shown instead of Pr9.02.
        ' Any other index gets the linear resolution, mass, thrust and mm/s wording.
        If Comparison_para(1).Value = 2 Then
            fm.P_9_01_Lbl.Text = "Pr9.01 Number of" & vbCrLf & "             scale pulses per rotation"
            fm.P_9_01_UnitLbl.Text = "pulse"
            fm.P_9_02_Lbl.Visible = False
            fm.P_9_02_Txtbx.Visible = False
            fm.P_9_02_UnitLbl.Visible = False
            fm.P_9_03_Lbl.Visible = True
            fm.P_9_03_Txtbx.Visible = True
            fm.P_9_03_UnitLbl.Visible = True
            fm.P_9_04_Lbl.Text = "Pr9.04 Motor inertia"
            fm.P_9_04_UnitLbl.Text = "kgm^2"
            fm.P_9_05_Lbl.Text = "Pr9.05 Rated motor torque"
            fm.P_9_05_UnitLbl.Text = "Nm"
            fm.P_9_10_UnitLbl.Text = "r/min"
            fm.P_6_15_UnitLbl.Text = "r/min"
        Else
            fm.P_9_01_Lbl.Text = "Pr9.01 Feedback scale resolution"
            fm.P_9_01_UnitLbl.Text = "um"
            fm.P_9_02_Lbl.Visible = True
            fm.P_9_02_Txtbx.Visible = True
            fm.P_9_02_UnitLbl.Visible = True
            fm.P_9_03_Lbl.Visible = False
            fm.P_9_03_Txtbx.Visible = False
            fm.P_9_03_UnitLbl.Visible = False
            fm.P_9_04_Lbl.Text = "Pr9.04 Weight of motor's " & vbCrLf & "                 movable section"
            fm.P_9_04_UnitLbl.Text = "kg"
            fm.P_9_05_Lbl.Text = "Pr9.05 Rated motor thrust"
            fm.P_9_05_UnitLbl.Text = "N"
            fm.P_9_10_UnitLbl.Text = "mm/s"
            fm.P_6_15_UnitLbl.Text = "mm/s"
        End If
        ' Same switch for the _Af column, driven by SndPara_ini(1), so the two columns can show
        ' different units when the two sets differ in Pr9.00.
        If SndPara_ini(1).Value = 2 Then
            fm.P_9_01_Lbl_Af.Text = "Pr9.01 Number of" & vbCrLf & "             scale pulses per rotation"
            fm.P_9_01_UnitLbl_Af.Text = "pulse"
            fm.P_9_02_Lbl_Af.Visible = False
            fm.P_9_02_Txtbx_Af.Visible = False
            fm.P_9_02_UnitLbl_Af.Visible = False
            fm.P_9_03_Lbl_Af.Visible = True
            fm.P_9_03_Txtbx_Af.Visible = True
            fm.P_9_03_UnitLbl_Af.Visible = True
            fm.P_9_04_Lbl_Af.Text = "Pr9.04 Motor inertia"
            fm.P_9_04_UnitLbl_Af.Text = "kgm^2"
            fm.P_9_05_Lbl_Af.Text = "Pr9.05 Rated motor torque"
            fm.P_9_05_UnitLbl_Af.Text = "Nm"
            fm.P_9_10_UnitLbl_Af.Text = "r/min"
            fm.P_6_15_UnitLbl_Af.Text = "r/min"
        Else
            fm.P_9_01_Lbl_Af.Text = "Pr9.01 Feedback scale resolution"
            fm.P_9_01_UnitLbl_Af.Text = "um"
            fm.P_9_02_Lbl_Af.Visible = True
            fm.P_9_02_Txtbx_Af.Visible = True
            fm.P_9_02_UnitLbl_Af.Visible = True
            fm.P_9_03_Lbl_Af.Visible = False
            fm.P_9_03_Txtbx_Af.Visible = False
            fm.P_9_03_UnitLbl_Af.Visible = False
            fm.P_9_04_Lbl_Af.Text = "Pr9.04 Weight of motor's " & vbCrLf & "                 movable section"
            fm.P_9_04_UnitLbl_Af.Text = "kg"
            fm.P_9_05_Lbl_Af.Text = "Pr9.05 Rated motor thrust"
            fm.P_9_05_UnitLbl_Af.Text = "N"
            fm.P_9_10_UnitLbl_Af.Text = "mm/s"
            fm.P_6_15_UnitLbl_Af.Text = "mm/s"
        End If
        ' Scale results and current-loop gains are held as whole numbers and shown without
        ' scaling.
        fm.TbxRcvScale1.Text = CStr(comparison_scale_para(0).Value)
        fm.TbxRcvScale3.Text = CStr(comparison_scale_para(1).Value)
        'P control
        fm.P_9_13_Txtbx.Text = CStr(comparison_scale_para(2).Value)
        'I control
        fm.P_9_14_Txtbx.Text = CStr(comparison_scale_para(3).Value)
        ' The combo text is looked up by using the stored value as an index into this form's
        ' matching combo items, so a value outside the item list throws.
        fm.P_3_23_Cmbox.Text = P_3_23_Cmbox.Items(Comparison_para(0).Value).ToString()
        fm.P_9_00_Cmbox.Text = P_9_00_Cmbox.Items(Comparison_para(1).Value).ToString()

        ' Each raw integer is divided by 10^DecP; for example, Value 12345 with DecP 3 gives
        ' 12.345. The comma-to-dot Replace keeps a dot separator when the current culture writes
        ' decimals with a comma.
        fm.P_9_01_Txtbx.Text = Replace(CDec(Comparison_para(2).Value / (10 ^ Comparison_para(2).DecP)), ",", ".")

        fm.P_9_02_Txtbx.Text = Replace(Comparison_para(3).Value / (10 ^ Comparison_para(3).DecP), ",", ".")

        fm.P_9_03_Txtbx.Text = Replace(Comparison_para(4).Value / (10 ^ Comparison_para(4).DecP), ",", ".")

        ' Pr9.04 is formatted in the cultures_en culture and reparsed as Decimal with
        ' NumberStyles.Float, so a small Double result written in exponent form, such as 1E-05, is
        ' shown as 0.00001.
        fm.P_9_04_Txtbx.Text = Replace(Decimal.Parse(Convert.ToString(Convert.ToDouble(CDec(Comparison_para(5).Value)) / (10 ^ Comparison_para(5).DecP), New Globalization.CultureInfo(cultures_en)), Globalization.NumberStyles.Float, New Globalization.CultureInfo(cultures_en)), ",", ".")

        fm.P_9_05_Txtbx.Text = Replace(Comparison_para(6).Value / (10 ^ Comparison_para(6).DecP), ",", ".")

        fm.P_9_06_Txtbx.Text = Replace(Comparison_para(7).Value / (10 ^ Comparison_para(7).DecP), ",", ".")

        fm.P_9_07_Txtbx.Text = Replace(Comparison_para(8).Value / (10 ^ Comparison_para(8).DecP), ",", ".")

        fm.P_9_10_Txtbx.Text = Replace(Comparison_para(9).Value / (10 ^ Comparison_para(9).DecP), ",", ".")

        fm.P_9_20_Cmbox.Text = P_9_20_Cmbox.Items(Comparison_para(10).Value).ToString()

        fm.P_0_13_Txtbx.Text = Replace(Comparison_para(11).Value / (10 ^ Comparison_para(11).DecP), ",", ".")

        fm.P_6_15_Txtbx.Text = Replace(Comparison_para(12).Value / (10 ^ Comparison_para(12).DecP), ",", ".")

        fm.P_9_30_Txtbx.Text = Replace(Comparison_para(13).Value / (10 ^ Comparison_para(13).DecP), ",", ".")

        ' The _Af scale values and gains come from this form's text boxes, filled by
        ' AutoSet_Scale_Exe and the gain tuning, not from SndPara_ini. P_9_13 takes the
        ' proportional gain and P_9_14 the integral gain, matching the P/I labels above.
        fm.TbxRcvScale1_Af.Text = TbxRcvScale1.Text
        fm.TbxRcvScale3_Af.Text = TbxRcvScale3.Text
        fm.P_9_14_Txtbx_Af.Text = Txtbx_Cur_inte_gain2.Text
        fm.P_9_13_Txtbx_Af.Text = Txtbx_Cur_prop_gain2.Text

        fm.P_3_23_Cmbox_Af.Text = P_3_23_Cmbox.Items(SndPara_ini(0).Value).ToString()
        fm.P_9_00_Cmbox_Af.Text = P_9_00_Cmbox.Items(SndPara_ini(1).Value).ToString()

        fm.P_9_01_Txtbx_Af.Text = Replace(CDec(SndPara_ini(2).Value / (10 ^ SndPara_ini(2).DecP)), ",", ".")

        fm.P_9_02_Txtbx_Af.Text = Replace(SndPara_ini(3).Value / (10 ^ SndPara_ini(3).DecP), ",", ".")

        fm.P_9_03_Txtbx_Af.Text = Replace(SndPara_ini(4).Value / (10 ^ SndPara_ini(4).DecP), ",", ".")

        fm.P_9_04_Txtbx_Af.Text = Replace(Decimal.Parse(Convert.ToString(Convert.ToDouble(CDec(SndPara_ini(5).Value)) / (10 ^ SndPara_ini(5).DecP), New Globalization.CultureInfo(cultures_en)), Globalization.NumberStyles.Float, New Globalization.CultureInfo(cultures_en)), ",", ".")

        fm.P_9_05_Txtbx_Af.Text = Replace(SndPara_ini(6).Value / (10 ^ SndPara_ini(6).DecP), ",", ".")

        fm.P_9_06_Txtbx_Af.Text = Replace(SndPara_ini(7).Value / (10 ^ SndPara_ini(7).DecP), ",", ".")

        fm.P_9_07_Txtbx_Af.Text = Replace(SndPara_ini(8).Value / (10 ^ SndPara_ini(8).DecP), ",", ".")

        fm.P_9_10_Txtbx_Af.Text = Replace(SndPara_ini(9).Value / (10 ^ SndPara_ini(9).DecP), ",", ".")


        fm.P_9_20_Cmbox_Af.Text = P_9_20_Cmbox.Items(SndPara_ini(10).Value).ToString()

        fm.P_0_13_Txtbx_Af.Text = Replace(SndPara_ini(11).Value / (10 ^ SndPara_ini(11).DecP), ",", ".")

        fm.P_6_15_Txtbx_Af.Text = Replace(SndPara_ini(12).Value / (10 ^ SndPara_ini(12).DecP), ",", ".")

        fm.P_9_30_Txtbx_Af.Text = Replace(SndPara_ini(13).Value / (10 ^ SndPara_ini(13).DecP), ",", ".")

        ' Clearing the local reference closes nothing; ShowDialog runs on the same ResultParam
        ' instance, so this method blocks until the dialog is closed.
        fm = Nothing
        ResultParam.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs one request/response round of the scale auto-setup for step code send_step and moves
    ''' StatusSenni according to the reply. The request is send_step, a zero byte, then each
    ''' NudSndScale value encoded by WordToByte in array order.
    ''' </summary>
    Private Sub AutoSet_Scale_Exe(ByVal send_step As Byte)
        Dim send_buf As New List(Of Byte)
        Dim rcv_buf As New List(Of Byte)
        Dim msgbuf As String
        Dim num As Integer
        Dim retry_electrical_angle As Integer
        Dim scale_move_A As Short
        Dim tmp_value As Short

        send_buf.Add(send_step)
        send_buf.Add(0)

        For num = 0 To (NudSndScale.Length - 1)
            ' With the stop-pulse option on, the third value is replaced by a retry amplitude of
            ' 1, 3, 9 or 18 times Ten_Electrical_angle, chosen by Dir_fail_count. For example, 500
            ' with two failures gives 4500, and 2000 with three gives 36000, which is clamped to
            ' 32767. A count outside 0 to 3 leaves 0, which the floor raises to 1.
            If num = &H2 And chkbx_AutoSetStopPulse.Checked = True Then
                Select Case Dir_fail_count
                    Case 0
                        retry_electrical_angle = CInt(Ten_Electrical_angle)
                    Case 1
                        retry_electrical_angle = CInt(Ten_Electrical_angle * 3)
                    Case 2
                        retry_electrical_angle = CInt(Ten_Electrical_angle * 9)
                    Case 3
                        retry_electrical_angle = CInt(Ten_Electrical_angle * 18)
                End Select
                If retry_electrical_angle = 0 Then
                    retry_electrical_angle = 1
                End If
                If retry_electrical_angle > 32767 Then
                    retry_electrical_angle = 32767
                End If
                ' The amplitude is written back into the control, so it is visible and is what
                ' gets encoded.
                NudSndScale(num).Value = retry_electrical_angle
            End If
            WordToByte(Convert.ToInt32(NudSndScale(num).Value), send_buf)
        Next

        ' COM_AutoSet returns True only when the access succeeded and the reply's last byte is 0.
        ' On False the state becomes ABNORMAL below, overriding the NONE that COM_AutoSet sets on
        ' a communication error.
        If COM_AutoSet(send_buf, rcv_buf) = True Then
            If rcv_buf(rcv_buf.Count - 1) <> 0 Then
                Timer_Dir.Enabled = False
                msgbuf = "ErrorMSG = " & rcv_buf(rcv_buf.Count - 1) & vbCrLf & "Abnormal response of the driver."
                MsgBox(msgbuf, MsgBoxStyle.Critical)
                ' Error_History is a ring: the write index wraps to 0 once it passes the last
                ' slot, and line breaks become spaces so each entry stays on one line.
                If New_History_Point > (Error_History.Length - 1) Then
                    New_History_Point = 0
                End If
                Error_History(New_History_Point) = Replace(msgbuf, vbCrLf, " ")
                New_History_Point += 1
                StatusSenni = STA.ABNORMAL
            Else
                ' Byte 2 of the reply is a progress code, read according to the current state;
                ' NextStatus moves on to the following state.
                Select Case StatusSenni
                    Case STA.INIT
                        ' In INIT, a code of 0 moves on; any other code leaves the state for the
                        ' next round.
                        If rcv_buf(2) = 0 Then
                            NextStatus()
                        End If
                    Case STA.MONITOR
                        ' In MONITOR, 1 moves on and 0 keeps waiting with nothing changed. Any
                        ' other code ends the sequence as ABNORMAL.
                        If rcv_buf(2) = 1 Then
                            NextStatus()
                        ElseIf rcv_buf(2) = 0 Then

                        Else
                            Timer_Dir.Enabled = False
                            StatusSenni = STA.ABNORMAL
                            msgbuf = "[Monitor Error]Abnormal response of the driver."
                            MsgBox(msgbuf, MsgBoxStyle.Critical)
                            If New_History_Point > (Error_History.Length - 1) Then
                                New_History_Point = 0
                            End If
                            Error_History(New_History_Point) = Replace(msgbuf, vbCrLf, " ")
                            New_History_Point += 1
                        End If
                    Case STA.CHECK
                        ' In CHECK, 2 means done and stops Timer_Dir before moving on, while 1
                        ' means still running. 3 is a failure whose detail code is in byte 3, and
                        ' any other code is an abnormal end.
                        Select Case rcv_buf(2)
                            Case 2
                                Timer_Dir.Enabled = False
                                NextStatus()
                            Case 3
                                ' ABNORMAL is set first; the retry branch below can still replace
                                ' it with RETRY.
                                StatusSenni = STA.ABNORMAL
                                If rcv_buf(3) = 0 Then
                                    Timer_Dir.Enabled = False
                                    msgbuf = "Abnormal termination." & vbCrLf & " More information = Nothing"
                                    MsgBox(msgbuf, MsgBoxStyle.Critical)
                                    If New_History_Point > (Error_History.Length - 1) Then
                                        New_History_Point = 0
                                    End If
                                    Error_History(New_History_Point) = Replace(msgbuf, vbCrLf, " ")
                                    New_History_Point += 1
                                Else
                                    ' With the stop-pulse option on, detail codes 2, 4, 8 and 10
                                    ' are retried: the code is stored under the current
                                    ' Dir_fail_count, the state becomes RETRY and Timer_Dir stays
                                    ' enabled. Any other detail ends the sequence and puts the
                                    ' code in the message.
                                    If ((chkbx_AutoSetStopPulse.Checked = True) And (rcv_buf(3) = 2 Or _
                                                                                    rcv_buf(3) = 4 Or _
                                                                                    rcv_buf(3) = 8 Or _
                                                                                    rcv_buf(3) = 10)) Then
                                        Retry_more_infomation(Dir_fail_count) = rcv_buf(3)
                                        StatusSenni = STA.RETRY
                                    Else
                                        Timer_Dir.Enabled = False
                                        msgbuf = "Abnormal termination." & vbCrLf & "More information = " & rcv_buf(3)
                                        MsgBox(msgbuf, MsgBoxStyle.Critical)
                                        If New_History_Point > (Error_History.Length - 1) Then
                                            New_History_Point = 0
                                        End If
                                        Error_History(New_History_Point) = Replace(msgbuf, vbCrLf, " ")
                                        New_History_Point += 1
                                    End If
                                End If
                            Case 1
                            Case Else
                                Timer_Dir.Enabled = False
                                StatusSenni = STA.ABNORMAL
                                msgbuf = "Abnormal termination."
                                MsgBox(msgbuf, MsgBoxStyle.Critical)
                                If New_History_Point > (Error_History.Length - 1) Then
                                    New_History_Point = 0
                                End If
                                Error_History(New_History_Point) = Replace(msgbuf, vbCrLf, " ")
                                New_History_Point += 1
                        End Select
                End Select
            End If
            ' The reply fields are decoded after any successful access, whichever state branch
            ' ran, so the reply needs at least 12 bytes. The words at bytes 4-5 and 6-7 are the
            ' scale and CS direction flags. TbxRcvScale1 gets scale + 2 × CS: flags of 1 and 1
            ' give 3, scale only gives 1 and CS only gives 2.
            scale_move_A = CType((ByteToWord(rcv_buf(4), rcv_buf(5)) + (ByteToWord(rcv_buf(6), rcv_buf(7)) * 2)), Short)
            If ByteToWord(rcv_buf(4), rcv_buf(5)) = 0 Then
                Lbl_scale_direction.Text = "Scale direction : Non reverse"
            Else
                Lbl_scale_direction.Text = "Scale direction : Reverse"
            End If
            If ByteToWord(rcv_buf(6), rcv_buf(7)) = 0 Then
                Lbl_cs_direction.Text = "CS direction : Non reverse"
            Else
                Lbl_cs_direction.Text = "CS direction : Reverse"
            End If
            TbxRcvScale1.Text = CStr(scale_move_A)
            ' Bytes 8-9 go to TbxRcvScale3 as a signed 16-bit value. Bytes 10-11 set the progress
            ' bar, which throws if the word lies outside its Minimum..Maximum.
            tmp_value = CType(ByteToWord(rcv_buf(8), rcv_buf(9)), Short)
            TbxRcvScale3.Text = CStr(tmp_value)
            ProgressBar1.Value = ByteToWord(rcv_buf(10), rcv_buf(11))
        Else
            StatusSenni = STA.ABNORMAL
        End If
    End Sub

    ''' <summary>
    ''' Sends send_buf to the driver with the STA_LINEAR_SETUP command for Axis and fills rcv_buf by
    ''' reference. Set_FuncEnable_Sys is on only for the duration of the access and is turned off on
    ''' both outcomes. Returns True only when the access succeeds and the reply's last byte is 0.
    ''' </summary>
    Private Function COM_AutoSet(ByVal send_buf As List(Of Byte), ByRef rcv_buf As List(Of Byte)) As Boolean
        Dim result As Boolean = False
        Dim msgbuf As String
        Dim buf As Byte
        Set_FuncEnable_Sys(True)
        If Not Usb.DriverAccess(CmdA5.STA_LINEAR_SETUP, Axis, send_buf, rcv_buf) = True Then
            Set_FuncEnable_Sys(False)
            ' On a communication failure, polling stops and StatusSenni drops back to NONE rather
            ' than ABNORMAL.
            Timer_Dir.Enabled = False
            StatusSenni = STA.NONE
            Timer_Dir.Enabled = False
            msgbuf = "Communication error."
            MsgBox(msgbuf, MsgBoxStyle.Critical)
            If New_History_Point > (Error_History.Length - 1) Then
                New_History_Point = 0
            End If
            Error_History(New_History_Point) = Replace(msgbuf, vbCrLf, " ")
            New_History_Point += 1
        Else
            Set_FuncEnable_Sys(False)
            ' A non-zero last byte is reported and logged but leaves StatusSenni as it is; the
            ' caller chooses the state from the False result.
            buf = rcv_buf(rcv_buf.Count - 1)
            If buf <> 0 Then
                Timer_Dir.Enabled = False
                msgbuf = "ErrorMSG = " & buf & vbCrLf & "Abnormal response of the driver."
                MsgBox(msgbuf, MsgBoxStyle.Critical)
                If New_History_Point > (Error_History.Length - 1) Then
                    New_History_Point = 0
                End If
                Error_History(New_History_Point) = Replace(msgbuf, vbCrLf, " ")
                New_History_Point += 1
            Else
                result = True
            End If
        End If
        COM_AutoSet = result
    End Function

    ''' <summary>
    ''' Stops Timer_Dir and sends a request whose only byte is step code 0. A progress code of 0 in
    ''' the reply clears the retry counter, sets ABNORMAL and releases the stop button; any other
    ''' code leaves the state unchanged. Returns True only when COM_AutoSet returns False, on either
    ''' a communication error or a non-zero error byte; then the state resets to NONE and the button
    ''' is released.
    ''' </summary>
    Private Function AutoSet_Stop() As Boolean
        Dim result As Boolean
        Dim snd_buf As New List(Of Byte)
        Dim rcv_buf As New List(Of Byte)
        Dim status As STA

        Timer_Dir.Enabled = False
        result = False
        status = StatusSenni

        snd_buf.Add(0)
        If COM_AutoSet(snd_buf, rcv_buf) = True Then
            If rcv_buf(rcv_buf.Count - 1) <> 0 Then
                StatusSenni = STA.ABNORMAL
            Else
                If rcv_buf(2) = 0 Then
                    Dir_fail_count = 0
                    StatusSenni = STA.ABNORMAL
                    Btn_AutoDirStop.Checked = False
                End If
            End If
        Else
            StatusSenni = STA.NONE
            result = True
            Btn_AutoDirStop.Checked = False
        End If
        Return result
    End Function

    ''' <summary>
    ''' Moves from the initial-parameter step to the graph step. Outside maker mode the write button
    ''' must have set Ini_write_flg first. Because Or does not short-circuit, Comparison_Amp is
    ''' called even in maker mode, where its result does not matter.
    ''' </summary>
    Private Sub Btn_NextPhase1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_NextPhase1.Click
        If MakerMode = False Then
            If Ini_write_flg = False Then
                MsgBox("Please press the write button.")
                Exit Sub
            End If
        End If
        If Comparison_Amp() Or MakerMode Then
            Panel_Tuuning_config.Visible = False
            ' Maker mode shows the FFT settings panel and builds the FFT graph; otherwise the gain
            ' tuning panel and the WAVE_Creater graph are used.
            If MakerMode = True Then
                btn_2nd_next.Visible = True
                SubPanel_Graph_GainTuning.Visible = False
                Debug_SubPanel_FFT_Set.Visible = True
                Panel_Graph_Result.Visible = True
                FFT_Creater()
            Else
                SubPanel_Graph_GainTuning.Visible = True
                Debug_SubPanel_FFT_Set.Visible = False
                Panel_Graph_Result.Visible = True
                WAVE_Creater()
            End If
            ' Axes other than SINGLE_AXIS_A5 that have the current-adjust parameters get taller
            ' side panels and the manual adjust sub-panels. The two adjust spinners take their
            ' range and precision from A6Add_condition.
            If Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5 And Pr_Cur_Adj_Exist = True Then
                SubPanel_Graph_GainTuning.Location = New Point(577, 37)
                SubPanel_Graph_GainTuning.Size = New Size(200, 378)
                Debug_SubPanel_FFT_Set.Location = New Point(577, 37)
                Debug_SubPanel_FFT_Set.Size = New Size(200, 378)
                Grp_Manual_GainTune.Size = New Size(193, 241)
                SubPanel_Adjust_Manual_Usr.Enabled = True
                SubPanel_Adjust_Manual_Usr.Visible = True
                SubPanel_Adjust_Manual_Maker.Enabled = True
                SubPanel_Adjust_Manual_Maker.Visible = True
                NumUD_CurAdjust1.Maximum = A6Add_condition(0).Max
                NumUD_CurAdjust1.Minimum = A6Add_condition(0).Min
                NumUD_CurAdjust1.DecimalPlaces = A6Add_condition(0).DecP
                ' The step is one unit in the last decimal place; for example, DecP 2 gives 0.01.
                NumUD_CurAdjust1.Increment = CType((1 / 10 ^ A6Add_condition(0).DecP), Decimal)
                NumUD_CurAdjust2.Maximum = A6Add_condition(1).Max
                NumUD_CurAdjust2.Minimum = A6Add_condition(1).Min
                NumUD_CurAdjust2.DecimalPlaces = A6Add_condition(1).DecP
                NumUD_CurAdjust2.Increment = CType((1 / 10 ^ A6Add_condition(1).DecP), Decimal)
            Else
                ' Otherwise the shorter layout is used and both adjust sub-panels are hidden and
                ' disabled.
                SubPanel_Graph_GainTuning.Location = New Point(577, 60)
                SubPanel_Graph_GainTuning.Size = New Size(200, 303)
                Debug_SubPanel_FFT_Set.Location = New Point(577, 60)
                Debug_SubPanel_FFT_Set.Size = New Size(200, 303)
                Grp_Manual_GainTune.Size = New Size(193, 160)
                SubPanel_Adjust_Manual_Usr.Enabled = False
                SubPanel_Adjust_Manual_Usr.Visible = False
                SubPanel_Adjust_Manual_Maker.Enabled = False
                SubPanel_Adjust_Manual_Maker.Visible = False
            End If
            ' Manual gain entry starts disabled each time this step is entered, until the enable
            ' box is ticked.
            Grp_Manual_GainTune.Enabled = False
            Chkbx_Manual_Gain_Enable.Checked = False
            Panel_IniPara.Visible = False
            Panel_Graph_Result.Visible = True
            ' Step indicator: the current step is light green with black text, and the others are
            ' dark gray with light gray text.
            Lbl_Step1.BackColor = Color.DarkGray
            Lbl_Step1.ForeColor = Color.LightGray
            Lbl_Step2.BackColor = Color.LightGreen
            Lbl_Step2.ForeColor = Color.Black
            Lbl_Step3.BackColor = Color.DarkGray
            Lbl_Step3.ForeColor = Color.LightGray
            Lbl_Finish.BackColor = Color.DarkGray
            Lbl_Finish.ForeColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' Goes back to the initial-parameter step unless a voltage detection, FFT or step-wave
    ''' measurement is running.
    ''' </summary>
    Private Sub Btn_Graph_Previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Graph_Previous.Click
        If CurAutoSetState = CurAutoSetMode.DetectVoltage Or _
            CurAutoSetState = CurAutoSetMode.FFT Or _
            CurAutoSetState = CurAutoSetMode.StepWave Then
            MsgBox("Is being measured." & vbCrLf & _
                   "Can transition.")
        Else
            ' Clearing Ini_write_flg makes Btn_NextPhase1 ask for another write outside maker
            ' mode. The gains, adjustments and decide state are zeroed so nothing from the graph
            ' step carries over.
            Ini_write_flg = False
            Panel_Graph_Result.Visible = False
            Panel_IniPara.Visible = True
            CurAutoSetState = CurAutoSetMode.NONE
            Txtbx_Cur_prop_gain.Text = "0"
            Txtbx_Cur_inte_gain.Text = "0"
            Txtbx_Cur_prop_gain2.Text = "0"
            Txtbx_Cur_inte_gain2.Text = "0"
            Txtbx_Cur_adjust1.Text = "0"
            Txtbx_Cur_adjust2.Text = "0"
            NumUD_CurAdjust1.Value = 0
            NumUD_CurAdjust2.Value = 0
            Btn_Decide.Enabled = False
            GainWrite_flg = False
            ' The indicator returns to step 1 as the current step.
            Lbl_Step1.BackColor = Color.LightGreen
            Lbl_Step1.ForeColor = Color.Black
            Lbl_Step2.BackColor = Color.DarkGray
            Lbl_Step2.ForeColor = Color.LightGray
            Lbl_Step3.BackColor = Color.DarkGray
            Lbl_Step3.ForeColor = Color.LightGray
            Lbl_Finish.BackColor = Color.DarkGray
            Lbl_Finish.ForeColor = Color.LightGray
        End If
    End Sub
#End Region

End Class
