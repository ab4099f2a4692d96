' Runs the auto-set wizard of the main form. It exchanges auto-set frames with the driver over
' USB, moves the wizard state on from the replies, switches between the phase panels and shows a
' before/after parameter summary. AutoSet_Scale_Exe builds each request and sends it through
' COM_AutoSet, which wraps the USB access and succeeds only when the reply's trailing result byte
' is zero. The reply's status byte then either calls NextStatus or sets StatusSenni to ABNORMAL or
' RETRY, and AutoSet_Stop sends its one-byte frame through the same path. Error paths stop
' Timer_Dir, show a message box and write into the Error_History ring, whose index
' New_History_Point wraps to zero. Ini_write_flg links the phase buttons: going back clears it,
' and outside maker mode phase 1 cannot be left until it is set again.
Imports System.IO.Ports
Imports System.Threading
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '***********************************************************************
    '　Dispアプリで表示する自動設定のパラメータ表示
    '***********************************************************************
    Private Sub Finish_ShowPrm()
        ' ResultParam is used as the form's default instance. The local alias only shortens the
        ' assignments, so clearing it at the end does not discard the filled form.
        Dim ResultForm As ResultParam
        ResultForm = ResultParam
        ' A value of 2 in element 1 selects rotary captions and units (pulse, kgm^2, Nm, r/min)
        ' and shows the Pr9.03 row. Any other value selects linear ones (um, kg, N, mm/s) and
        ' shows the Pr9.02 row instead. This block sets the controls without the _Af suffix.
        If Me.Comparison_para(1).Value = 2 Then
            ResultForm.P_9_01_Lbl.Text = "Pr9.01 Number of" & vbCrLf & "             scale pulses per rotation"
            ResultForm.P_9_01_UnitLbl.Text = "pulse"
            ResultForm.P_9_02_Lbl.Visible = False
            ResultForm.P_9_02_Txtbx.Visible = False
            ResultForm.P_9_02_UnitLbl.Visible = False
            ResultForm.P_9_03_Lbl.Visible = True
            ResultForm.P_9_03_Txtbx.Visible = True
            ResultForm.P_9_03_UnitLbl.Visible = True
            ResultForm.P_9_04_Lbl.Text = "Pr9.04 Motor inertia"
            ResultForm.P_9_04_UnitLbl.Text = "kgm^2"
            ResultForm.P_9_05_Lbl.Text = "Pr9.05 Rated motor torque"
            ResultForm.P_9_05_UnitLbl.Text = "Nm"

            ResultForm.P_9_10_UnitLbl.Text = "r/min"
            ResultForm.P_6_15_UnitLbl.Text = "r/min"
        Else
            ResultForm.P_9_01_Lbl.Text = "Pr9.01 Feedback scale resolution"
            ResultForm.P_9_01_UnitLbl.Text = "um"
            ResultForm.P_9_02_Lbl.Visible = True
            ResultForm.P_9_02_Txtbx.Visible = True
            ResultForm.P_9_02_UnitLbl.Visible = True
            ResultForm.P_9_03_Lbl.Visible = False
            ResultForm.P_9_03_Txtbx.Visible = False
            ResultForm.P_9_03_UnitLbl.Visible = False
            ResultForm.P_9_04_Lbl.Text = "Pr9.04 Weight of motor's " & vbCrLf & "                 movable section"
            ResultForm.P_9_04_UnitLbl.Text = "kg"
            ResultForm.P_9_05_Lbl.Text = "Pr9.05 Rated motor thrust"
            ResultForm.P_9_05_UnitLbl.Text = "N"

            ResultForm.P_9_10_UnitLbl.Text = "mm/s"
            ResultForm.P_6_15_UnitLbl.Text = "mm/s"
        End If
        ' Same switch for the _Af controls, decided separately from SndPara_ini(1), so the two
        ' columns show different unit sets when that element differs between the two arrays.
        If Me.SndPara_ini(1).Value = 2 Then
            ResultForm.P_9_01_Lbl_Af.Text = "Pr9.01 Number of" & vbCrLf & "             scale pulses per rotation"
            ResultForm.P_9_01_UnitLbl_Af.Text = "pulse"
            ResultForm.P_9_02_Lbl_Af.Visible = False
            ResultForm.P_9_02_Txtbx_Af.Visible = False
            ResultForm.P_9_02_UnitLbl_Af.Visible = False
            ResultForm.P_9_03_Lbl_Af.Visible = True
            ResultForm.P_9_03_Txtbx_Af.Visible = True
            ResultForm.P_9_03_UnitLbl_Af.Visible = True
            ResultForm.P_9_04_Lbl_Af.Text = "Pr9.04 Motor inertia"
            ResultForm.P_9_04_UnitLbl_Af.Text = "kgm^2"
            ResultForm.P_9_05_Lbl_Af.Text = "Pr9.05 Rated motor torque"
            ResultForm.P_9_05_UnitLbl_Af.Text = "Nm"

            ResultForm.P_9_10_UnitLbl_Af.Text = "r/min"
            ResultForm.P_6_15_UnitLbl_Af.Text = "r/min"
        Else
            ResultForm.P_9_01_Lbl_Af.Text = "Pr9.01 Feedback scale resolution"
            ResultForm.P_9_01_UnitLbl_Af.Text = "um"
            ResultForm.P_9_02_Lbl_Af.Visible = True
            ResultForm.P_9_02_Txtbx_Af.Visible = True
            ResultForm.P_9_02_UnitLbl_Af.Visible = True
            ResultForm.P_9_03_Lbl_Af.Visible = False
            ResultForm.P_9_03_Txtbx_Af.Visible = False
            ResultForm.P_9_03_UnitLbl_Af.Visible = False
            ResultForm.P_9_04_Lbl_Af.Text = "Pr9.04 Weight of motor's " & vbCrLf & "                 movable section"
            ResultForm.P_9_04_UnitLbl_Af.Text = "kg"
            ResultForm.P_9_05_Lbl_Af.Text = "Pr9.05 Rated motor thrust"
            ResultForm.P_9_05_UnitLbl_Af.Text = "N"

            ResultForm.P_9_10_UnitLbl_Af.Text = "mm/s"
            ResultForm.P_6_15_UnitLbl_Af.Text = "mm/s"
        End If
        ' The four scale fields of the first column are copied from comparison_scale_para as they
        ' are, without the DecP scaling used for the parameters below.
        ResultForm.TbxRcvScale1.Text = Me.comparison_scale_para(0).Value
        ResultForm.TbxRcvScale3.Text = Me.comparison_scale_para(1).Value
        ResultForm.P_9_13_Txtbx.Text = Me.comparison_scale_para(2).Value
        ResultForm.P_9_14_Txtbx.Text = Me.comparison_scale_para(3).Value

        ' A stored value is shown by using it as an index into the main form's own combo item
        ' list, so a value outside that list's range throws.
        ResultForm.P_3_23_Cmbox.Text = P_3_23_Cmbox.Items(Me.Comparison_para(0).Value).ToString
        ResultForm.P_9_00_Cmbox.Text = P_9_00_Cmbox.Items(Me.Comparison_para(1).Value).ToString
        ' Stored values are fixed-point integers, and dividing by 10^DecP gives the display value:
        ' Value 12345 with DecP 3 becomes 12.345. The Replace turns a comma decimal separator into
        ' a dot, so the text reads the same under any culture. Pr9.01 goes through Decimal, the
        ' others through Double.
        ResultForm.P_9_01_Txtbx.Text = Replace(CType(Me.Comparison_para(2).Value / Math.Pow(10, Me.Comparison_para(2).DecP), Decimal), ",", ".")
        ResultForm.P_9_02_Txtbx.Text = Replace(CType(Me.Comparison_para(3).Value / Math.Pow(10, Me.Comparison_para(3).DecP), Double), ",", ".")
        ResultForm.P_9_03_Txtbx.Text = Replace(CType(Me.Comparison_para(4).Value / Math.Pow(10, Me.Comparison_para(4).DecP), Double), ",", ".")

        ' Pr9.04 takes a longer route. The scaled Double is formatted and parsed back as Decimal
        ' under the cultures_en culture, and that Decimal is then turned into text with any comma
        ' replaced by a dot.
        ResultForm.P_9_04_Txtbx.Text = Replace(Decimal.Parse(System.Convert.ToString(System.Convert.ToDouble(CDec(Me.Comparison_para(5).Value)) / Math.Pow(10, Me.Comparison_para(5).DecP), New System.Globalization.CultureInfo(cultures_en)), System.Globalization.NumberStyles.Float, New System.Globalization.CultureInfo(cultures_en)), ",", ".")

        ResultForm.P_9_05_Txtbx.Text = Replace(CType(Me.Comparison_para(6).Value / Math.Pow(10, Me.Comparison_para(6).DecP), Double), ",", ".")
        ResultForm.P_9_06_Txtbx.Text = Replace(CType(Me.Comparison_para(7).Value / Math.Pow(10, Me.Comparison_para(7).DecP), Double), ",", ".")
        ResultForm.P_9_07_Txtbx.Text = Replace(CType(Me.Comparison_para(8).Value / Math.Pow(10, Me.Comparison_para(8).DecP), Double), ",", ".")
        ResultForm.P_9_10_Txtbx.Text = Replace(CType(Me.Comparison_para(9).Value / Math.Pow(10, Me.Comparison_para(9).DecP), Double), ",", ".")
        ResultForm.P_9_20_Cmbox.Text = P_9_20_Cmbox.Items(Me.Comparison_para(10).Value).ToString

        ResultForm.P_0_13_Txtbx.Text = Replace(CType(Me.Comparison_para(11).Value / Math.Pow(10, Me.Comparison_para(11).DecP), Double), ",", ".")
        ResultForm.P_6_15_Txtbx.Text = Replace(CType(Me.Comparison_para(12).Value / Math.Pow(10, Me.Comparison_para(12).DecP), Double), ",", ".")
        ResultForm.P_9_30_Txtbx.Text = Replace(CType(Me.Comparison_para(13).Value / Math.Pow(10, Me.Comparison_para(13).DecP), Double), ",", ".")

        ' The _Af scale fields come from the main form's current text boxes rather than an array.
        ' P_9_14_Txtbx_Af takes Txtbx_Cur_inte_gain2 and P_9_13_Txtbx_Af takes
        ' Txtbx_Cur_prop_gain2, matching the first column, where index 2 feeds Pr9.13 and index 3
        ' feeds Pr9.14.
        ResultForm.TbxRcvScale1_Af.Text = Me.TbxRcvScale1.Text
        ResultForm.TbxRcvScale3_Af.Text = Me.TbxRcvScale3.Text
        ResultForm.P_9_14_Txtbx_Af.Text = Me.Txtbx_Cur_inte_gain2.Text
        ResultForm.P_9_13_Txtbx_Af.Text = Me.Txtbx_Cur_prop_gain2.Text


        ' The _Af column repeats the first column's index-to-control layout, elements 0 to 13 of
        ' SndPara_ini, and also reads its combo entries from the main form's lists.
        ResultForm.P_3_23_Cmbox_Af.Text = P_3_23_Cmbox.Items(Me.SndPara_ini(0).Value).ToString
        ResultForm.P_9_00_Cmbox_Af.Text = P_9_00_Cmbox.Items(Me.SndPara_ini(1).Value).ToString
        ResultForm.P_9_01_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(2).Value / Math.Pow(10, Me.SndPara_ini(2).DecP), Decimal), ",", ".")
        ResultForm.P_9_02_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(3).Value / Math.Pow(10, Me.SndPara_ini(3).DecP), Double), ",", ".")
        ResultForm.P_9_03_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(4).Value / Math.Pow(10, Me.SndPara_ini(4).DecP), Double), ",", ".")

        ResultForm.P_9_04_Txtbx_Af.Text = Replace(Decimal.Parse(System.Convert.ToString(System.Convert.ToDouble(CDec(Me.SndPara_ini(5).Value)) / Math.Pow(10, Me.SndPara_ini(5).DecP), New System.Globalization.CultureInfo(cultures_en)), System.Globalization.NumberStyles.Float, New System.Globalization.CultureInfo(cultures_en)), ",", ".")

        ResultForm.P_9_05_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(6).Value / Math.Pow(10, Me.SndPara_ini(6).DecP), Double), ",", ".")
        ResultForm.P_9_06_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(7).Value / Math.Pow(10, Me.SndPara_ini(7).DecP), Double), ",", ".")
        ResultForm.P_9_07_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(8).Value / Math.Pow(10, Me.SndPara_ini(8).DecP), Double), ",", ".")
        ResultForm.P_9_10_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(9).Value / Math.Pow(10, Me.SndPara_ini(9).DecP), Double), ",", ".")
        ResultForm.P_9_20_Cmbox_Af.Text = P_9_20_Cmbox.Items(Me.SndPara_ini(10).Value).ToString

        ResultForm.P_0_13_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(11).Value / Math.Pow(10, Me.SndPara_ini(11).DecP), Double), ",", ".")
        ResultForm.P_6_15_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(12).Value / Math.Pow(10, Me.SndPara_ini(12).DecP), Double), ",", ".")
        ResultForm.P_9_30_Txtbx_Af.Text = Replace(CType(Me.SndPara_ini(13).Value / Math.Pow(10, Me.SndPara_ini(13).DecP), Double), ",", ".")
        ResultForm = Nothing


        ' The dialog is modal, so this method returns only after the result form closes.
        ResultParam.ShowDialog()
    End Sub
    '***********************************************************************
    '　スケール信号の自動設定－実行
    '***********************************************************************
    Private Sub AutoSet_Scale_Exe(ByVal send_step As Byte)
        ' Sends one auto-set frame for send_step and interprets the reply. The frame is the step
        ' byte, a zero status byte, then every NudSndScale value as a word in array order. Reply
        ' byte 2 drives StatusSenni, and bytes 4 to 11 refresh the direction labels, the scale
        ' boxes and the progress bar.
        Dim send_buf As New List(Of Byte)
        Dim rcv_buf As New List(Of Byte)
        Dim ErrorMsg As String
        Dim ip As Integer
        Dim scale As Int16
        Dim scale3 As Int16
        Dim SpecSet As Integer

        send_buf.Add(send_step)     '# send 20.05.13
        send_buf.Add(&H0)           '# status

        ip = Me.NudSndScale.Length - 1

        For i = 0 To ip

            ' With the stop-pulse option on, element 2 is replaced before sending by a value that
            ' grows with the number of direction failures: Ten_Electrical_angle times 1, 3, 9 or
            ' 18 for Dir_fail_count 0 to 3. The value is also written back to the numeric control,
            ' so the form shows what was sent.
            If (i = 2) And (Me.chkbx_AutoSetStopPulse.Checked = True) Then
                Select Case Dir_fail_count
                    Case 0
                        SpecSet = Ten_Electrical_angle
                    Case 1
                        SpecSet = Ten_Electrical_angle * 3
                    Case 2
                        SpecSet = Ten_Electrical_angle * 9
                    Case 3
                        SpecSet = Ten_Electrical_angle * 18
                End Select

                ' A count outside 0 to 3 leaves SpecSet at 0, which becomes 1 here. The upper
                ' clamp keeps the value within Int16: Ten_Electrical_angle 5000 at count 2 gives
                ' 45000, which is clamped to 32767.
                If SpecSet = 0 Then
                    SpecSet = 1
                End If
                If SpecSet > 32767 Then
                    SpecSet = 32767
                End If

                Me.NudSndScale(i).Value = SpecSet
            End If
            ' WordToByte appends each value as two bytes, so the order of the NudSndScale array is
            ' the order of the words in the frame.
            WordToByte(Me.NudSndScale(i).Value, send_buf)
        Next


        ' COM_AutoSet returns False both on a USB failure and on a non-zero trailing result byte.
        ' Either way the state ends as ABNORMAL here, replacing the NONE that COM_AutoSet sets
        ' after a USB failure.
        If COM_AutoSet(send_buf, rcv_buf) = True Then
            If rcv_buf(rcv_buf.Count - 1) <> &H0 Then
                Timer_Dir.Enabled = False
                ErrorMsg = "ErrorMSG = " & rcv_buf(rcv_buf.Count - 1) & vbCrLf & "Abnormal response of the driver."
                MsgBox(ErrorMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

                ' Error_History is a ring buffer. The write index wraps to 0 once it has passed
                ' the last slot, and line breaks become spaces so each entry stays on one line.
                If New_History_Point > Error_History.Length - 1 Then
                    New_History_Point = 0
                End If
                Error_History(New_History_Point) = Replace(ErrorMsg, vbCrLf, " ")
                New_History_Point = New_History_Point + 1

                StatusSenni = STA.ABNORMAL

            Else
                ' Reply byte 2 is a progress code, read according to the current state. A code
                ' that matches no case leaves StatusSenni unchanged, so a later call checks again.
                Select Case StatusSenni
                    Case STA.SETTING            ' 設定
                        If rcv_buf(2) = &H0 Then
                            Call NextStatus()
                        End If

                    ' In M1_EXE, code 1 advances and code 0 waits. Any other code aborts with a
                    ' monitor error.
                    Case STA.M1_EXE

                        If rcv_buf(2) = &H1 Then
                            Call NextStatus()

                        ElseIf rcv_buf(2) <> &H0 Then
                            Timer_Dir.Enabled = False

                            StatusSenni = STA.ABNORMAL
                            ErrorMsg = "[Monitor Error]Abnormal response of the driver."
                            MsgBox(ErrorMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

                            If New_History_Point > Error_History.Length - 1 Then
                                New_History_Point = 0
                            End If
                            Error_History(New_History_Point) = Replace(ErrorMsg, vbCrLf, " ")
                            New_History_Point = New_History_Point + 1
                        End If

                    ' While executing, code 2 completes the run (the timer stops and the state
                    ' advances) and code 1 means still running, so nothing changes. Code 3 is an
                    ' abnormal end with a detail code in byte 3, and any other code aborts.
                    Case Is = STA.EXCUTING             ' 自動設定実行中
                        Select Case rcv_buf(2)
                            Case &H2
                                Timer_Dir.Enabled = False
                                Call NextStatus()
                            Case &H3
                                StatusSenni = STA.ABNORMAL
                                ' Detail 0 carries no further information and ends the run.
                                If rcv_buf(3) = &H0 Then
                                    Timer_Dir.Enabled = False

                                    ErrorMsg = "Abnormal termination." & vbCrLf & " More information = Nothing"
                                    MsgBox(ErrorMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

                                    If New_History_Point > Error_History.Length - 1 Then
                                        New_History_Point = 0
                                    End If
                                    Error_History(New_History_Point) = Replace(ErrorMsg, vbCrLf, " ")
                                    New_History_Point = New_History_Point + 1

                                ElseIf (Me.chkbx_AutoSetStopPulse.Checked = True) And ((rcv_buf(3) = &H2) Or (rcv_buf(3) = &H4) Or (rcv_buf(3) = &H8) Or (rcv_buf(3) = &HA)) Then
                                    Retry_more_infomation(Dir_fail_count) = rcv_buf(3)
                                    StatusSenni = STA.RETRY
                                Else
                                    Timer_Dir.Enabled = False
                                    ErrorMsg = "Abnormal termination." & vbCrLf & "More information = " & rcv_buf(3)
                                    MsgBox(ErrorMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

                                    If New_History_Point > Error_History.Length - 1 Then
                                        New_History_Point = 0
                                    End If
                                    Error_History(New_History_Point) = Replace(ErrorMsg, vbCrLf, " ")
                                    New_History_Point = New_History_Point + 1
                                End If

                            Case &H1
                            Case Else
                                Timer_Dir.Enabled = False

                                StatusSenni = STA.ABNORMAL
                                ErrorMsg = "Abnormal termination."
                                MsgBox(ErrorMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

                                If New_History_Point > Error_History.Length - 1 Then
                                    New_History_Point = 0
                                End If
                                Error_History(New_History_Point) = Replace(ErrorMsg, vbCrLf, " ")
                                New_History_Point = New_History_Point + 1

                        End Select

                End Select


                ' With each direction word 0 or 1, the value packs as scale + 2 * CS: scale
                ' reversed alone gives 1, CS reversed alone gives 2 and both give 3. These fields
                ' are parsed after every successful exchange, whatever the state switch decided.
                scale = ByteToWord(rcv_buf(4), rcv_buf(5)) + (ByteToWord(rcv_buf(6), rcv_buf(7)) * 2)
                If (ByteToWord(rcv_buf(4), rcv_buf(5))) = 0 Then
                    Lbl_scale_direction.Text = "Scale direction : Non reverse"
                Else
                    Lbl_scale_direction.Text = "Scale direction : Reverse"
                End If

                If (ByteToWord(rcv_buf(6), rcv_buf(7))) = 0 Then
                    Lbl_cs_direction.Text = "CS direction : Non reverse"
                Else
                    Lbl_cs_direction.Text = "CS direction : Reverse"
                End If


                Me.TbxRcvScale1.Text = scale
                scale3 = CType(ByteToWord(rcv_buf(8), rcv_buf(9)), Int16)
                Me.TbxRcvScale3.Text = scale3

                ' ProgressBar.Value throws if the word from bytes 10 and 11 lies outside the bar's
                ' Minimum to Maximum range.
                ProgressBar1.Value = ByteToWord(rcv_buf(10), rcv_buf(11))

            End If
        Else
            StatusSenni = STA.ABNORMAL
        End If
    End Sub
    '-----------------------------------------------------------------------
    '　自動設定用　通信コマンド
    '-----------------------------------------------------------------------
    Private Function COM_AutoSet(ByVal send_buf As List(Of Byte), ByRef rcv_buf As List(Of Byte)) As Boolean

        ' Wraps one AUTOSET driver access over USB, with Set_FuncEnable_Sys(True) before it and
        ' Set_FuncEnable_Sys(False) after it on both outcomes. The result is True only when the
        ' access succeeds and the reply's last byte is 0. Otherwise the error is shown and logged
        ' and False is returned.
        Dim ret As Boolean = False
        Dim ErrorMsg As String
        Dim result As Byte

        Set_FuncEnable_Sys(True)
        ' On a USB failure the timer stops and the state drops to NONE, though callers may
        ' overwrite that state afterwards.
        If Usb.DriverAccess(DisCmd.AUTOSET, 0, send_buf, rcv_buf) = False Then                          ' USB経由のドライブアクセス
            Set_FuncEnable_Sys(False)
            Timer_Dir.Enabled = False
            StatusSenni = STA.NONE
            Timer_Dir.Enabled = False
            ErrorMsg = "Communication error."
            MsgBox(ErrorMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

            If New_History_Point > Error_History.Length - 1 Then
                New_History_Point = 0
            End If
            Error_History(New_History_Point) = Replace(ErrorMsg, vbCrLf, " ")
            New_History_Point = New_History_Point + 1
        Else
            Set_FuncEnable_Sys(False)
            ' The last reply byte is the driver's result code. On a non-zero code this function
            ' leaves StatusSenni to the caller.
            result = rcv_buf(rcv_buf.Count - 1)

            If result <> &H0 Then
                Timer_Dir.Enabled = False
                ErrorMsg = "ErrorMSG = " & result & vbCrLf & "Abnormal response of the driver."
                MsgBox(ErrorMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)

                If New_History_Point > Error_History.Length - 1 Then
                    New_History_Point = 0
                End If
                Error_History(New_History_Point) = Replace(ErrorMsg, vbCrLf, " ")
                New_History_Point = New_History_Point + 1
            Else
                ret = True
            End If
        End If

        Return ret
    End Function
    '-----------------------------------------------------------------------
    '　オートチューニングの中止
    '-----------------------------------------------------------------------
    Private Function AutoSet_Stop() As Boolean
        ' Halts Timer_Dir before the stop frame is sent, then sends a frame holding a single 0
        ' byte through COM_AutoSet.
        Dim ret As Boolean = False
        Dim send_buf As New List(Of Byte)
        Dim rcv_buf As New List(Of Byte)
        Dim State_buf As STA

        Timer_Dir.Enabled = False

        State_buf = StatusSenni

        send_buf.Add(&H0)   'デフォルトでCount 29が設定されるため消す
        ' A reply byte 2 of 0 confirms the stop. The failure counter resets, so the next
        ' stop-pulse run starts again from the times-1 multiplier; the state becomes ABNORMAL and
        ' the toggle button is released. Any other byte 2 leaves the state and the button as they
        ' were.
        If COM_AutoSet(send_buf, rcv_buf) = True Then
            If rcv_buf(rcv_buf.Count - 1) <> &H0 Then       ' 通信エラ－の時
                StatusSenni = STA.ABNORMAL
            Else
                If rcv_buf(2) = &H0 Then
                    Dir_fail_count = 0

                    StatusSenni = STA.ABNORMAL
                    Me.Btn_AutoDirStop.Checked = False      ' 20.06.28
                End If
            End If
        Else
            ' The return value is True only on this path, when COM_AutoSet reported failure (a USB
            ' error or a non-zero result byte). The state is then NONE and the button is released.
            StatusSenni = STA.NONE
            ret = True
            Me.Btn_AutoDirStop.Checked = False              ' 20.06.28
        End If

        Return ret
    End Function

    '***********************************************************************
    '　Phase1が終わった時の処理
    '***********************************************************************
    Private Sub Btn_NextPhase1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_NextPhase1.Click
        ' Outside maker mode, leaving phase 1 requires Ini_write_flg, which
        ' Btn_Graph_Previous_Click clears.
        If (MakerMode = False) Then
            If Ini_write_flg = False Then
                MsgBox("Please press the write button.")
                Exit Sub
            End If
        End If

        ' VB's Or evaluates both sides, so Comparison_Amp() runs even in maker mode, but in maker
        ' mode its result cannot block the move to phase 2.
        If (Comparison_Amp() Or MakerMode) Then   ' ISD試運転モード　か　サーボゲインが同じの時　次（Phase2）へ
            Me.Panel_Tuuning_config.Visible = False

            ' Maker mode shows the FFT settings panel and builds the view with FFT_Creater.
            ' Otherwise the gain-tuning panel is shown and WAVE_Creater builds the view.
            If MakerMode Then

                Me.btn_2nd_next.Visible = True
                Me.SubPanel_Graph_GainTuning.Visible = False
                Me.Debug_SubPanel_FFT_Set.Visible = True
                Me.Panel_Graph_Result.Visible = True
                Call FFT_Creater()
            Else
                Me.SubPanel_Graph_GainTuning.Visible = True
                Me.Debug_SubPanel_FFT_Set.Visible = False
                Me.Panel_Graph_Result.Visible = True

                Call WAVE_Creater()

            End If

            ' The current-adjust controls appear only for an A6-mode series with Pr_Cur_Adj_Exist.
            ' In that case both side panels start higher and are taller. The two numeric controls
            ' take their range and precision from A6Add_condition, with a step of one unit in the
            ' last decimal place: DecP 2 gives 0.01.
            If (Series.ModeA6 And Pr_Cur_Adj_Exist) Then
                Me.SubPanel_Graph_GainTuning.Location = New System.Drawing.Point(577, 37)
                Me.SubPanel_Graph_GainTuning.Size = New System.Drawing.Size(200, 378)
                Me.Debug_SubPanel_FFT_Set.Location = New System.Drawing.Point(577, 37)
                Me.Debug_SubPanel_FFT_Set.Size = New System.Drawing.Size(200, 378)

                Me.Grp_Manual_GainTune.Size = New System.Drawing.Size(193, 241)
                Me.SubPanel_Adjust_Manual_Usr.Enabled = True
                Me.SubPanel_Adjust_Manual_Usr.Visible = True

                Me.SubPanel_Adjust_Manual_Maker.Enabled = True
                Me.SubPanel_Adjust_Manual_Maker.Visible = True

                NumUD_CurAdjust1.Maximum = A6Add_condition(0).Max
                NumUD_CurAdjust1.Minimum = A6Add_condition(0).Min
                NumUD_CurAdjust1.DecimalPlaces = A6Add_condition(0).DecP
                NumUD_CurAdjust1.Increment = 1 / (10 ^ A6Add_condition(0).DecP)
                NumUD_CurAdjust2.Maximum = A6Add_condition(1).Max
                NumUD_CurAdjust2.Minimum = A6Add_condition(1).Min
                NumUD_CurAdjust2.DecimalPlaces = A6Add_condition(1).DecP
                NumUD_CurAdjust2.Increment = 1 / (10 ^ A6Add_condition(1).DecP)
            Else
                Me.SubPanel_Graph_GainTuning.Location = New System.Drawing.Point(577, 60)
                Me.SubPanel_Graph_GainTuning.Size = New System.Drawing.Size(200, 303)
                Me.Debug_SubPanel_FFT_Set.Location = New System.Drawing.Point(577, 60)
                Me.Debug_SubPanel_FFT_Set.Size = New System.Drawing.Size(200, 303)

                Me.Grp_Manual_GainTune.Size = New System.Drawing.Size(193, 160)
                Me.SubPanel_Adjust_Manual_Usr.Enabled = False
                Me.SubPanel_Adjust_Manual_Usr.Visible = False

                Me.SubPanel_Adjust_Manual_Maker.Enabled = False
                Me.SubPanel_Adjust_Manual_Maker.Visible = False
            End If

            ' Manual gain editing starts disabled and unchecked each time phase 2 is entered,
            ' whichever layout was chosen.
            Me.Grp_Manual_GainTune.Enabled = False
            Me.Chkbx_Manual_Gain_Enable.Checked = False

            Me.Panel_IniPara.Visible = False
            Me.Panel_Graph_Result.Visible = True

            ' Only Step2 is highlighted in the step indicator.
            Me.Lbl_Step1.BackColor = Color.DarkGray
            Me.Lbl_Step1.ForeColor = Color.LightGray
            Me.Lbl_Step2.BackColor = Color.LightGreen
            Me.Lbl_Step2.ForeColor = Color.Black
            Me.Lbl_Step3.BackColor = Color.DarkGray
            Me.Lbl_Step3.ForeColor = Color.LightGray
            Me.Lbl_Finish.BackColor = Color.DarkGray
            Me.Lbl_Finish.ForeColor = Color.LightGray

        End If

    End Sub

    '***********************************************************************
    '　自動設定の再設定をする
    '***********************************************************************
    Private Sub Btn_Graph_Previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Graph_Previous.Click
        ' Going back is refused while a measurement state (DetectVoltage, FFT or StepWave) is
        ' active.
        If (CurAutoSetState = CurAutoSetMode.DetectVoltage) Or (CurAutoSetState = CurAutoSetMode.FFT) Or (CurAutoSetState = CurAutoSetMode.StepWave) Then
            MsgBox("Is being measured." & vbCrLf & "Can transition.")
            Exit Sub
        Else
            ' Clearing Ini_write_flg means that, outside maker mode, another write is needed
            ' before Btn_NextPhase1_Click lets phase 1 be left again.
            Ini_write_flg = False
            Me.Panel_Graph_Result.Visible = False
            Me.Panel_IniPara.Visible = True
            CurAutoSetState = CurAutoSetMode.NONE

            ' Every gain and adjust field returns to 0, and Btn_Decide is disabled with
            ' GainWrite_flg cleared, so values from the previous pass are not left in the fields.
            Me.Txtbx_Cur_prop_gain.Text = "0"
            Me.Txtbx_Cur_inte_gain.Text = "0"
            Me.Txtbx_Cur_prop_gain2.Text = "0"
            Me.Txtbx_Cur_inte_gain2.Text = "0"
            Me.Txtbx_Cur_adjust1.Text = "0"
            Me.Txtbx_Cur_adjust2.Text = "0"
            Me.NumUD_CurAdjust1.Value = 0
            Me.NumUD_CurAdjust2.Value = 0

            Me.Btn_Decide.Enabled = False
            GainWrite_flg = False

            ' The step indicator returns to Step1 alone.
            Me.Lbl_Step1.BackColor = Color.LightGreen
            Me.Lbl_Step1.ForeColor = Color.Black
            Me.Lbl_Step2.BackColor = Color.DarkGray
            Me.Lbl_Step2.ForeColor = Color.LightGray
            Me.Lbl_Step3.BackColor = Color.DarkGray
            Me.Lbl_Step3.ForeColor = Color.LightGray
            Me.Lbl_Finish.BackColor = Color.DarkGray
            Me.Lbl_Finish.ForeColor = Color.LightGray
        End If
    End Sub

End Class
