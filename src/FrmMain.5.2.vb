' Reads and writes a set of setup parameters over USB, and runs a timer-driven automatic sequence.
' SendParas_Ini converts the form fields into scaled values in SndPara_ini and sends them.
' DspParas_Ini probes a few parameters, reads the parameter sets and fills the form. On its first
' successful run it also copies the values into Comparison_para and reads the amp codes through
' check_amp. Btn_AutoDirRun_Click locks communication and starts Timer_Dir. Each tick then runs
' AutoSet_Stop or AutoSet_Scale, which step the shared StatusSenni through the STA states until
' one of them returns True.
Imports System.Threading
Imports Microsoft.Win32
Imports System.Globalization
Imports System.Runtime.InteropServices

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Sennihattenyou
    'For Motor type S3,S5
    'amp's info 
    '--------------------------------------

    '--------------------------------------------------------------------
    'SendParas_Ini
    'Senni pinpointing mode initial parameters
    '--------------------------------------------------------------------
    Private Function SendParas_Ini() As Boolean
        ' Returns False if the driver isn't connected or the parameter send fails. Otherwise it
        ' returns only the Boolean from the closing 0x617 access, and the reply in recvUsb is
        ' never examined.
        Dim ret As Boolean = False
        Dim sendUsb As List(Of Byte)
        'Send parameter list
        sendUsb = New List(Of Byte)
        Dim recvUsb As New List(Of Byte)
        Dim i As Integer
        Dim j As Integer
        Dim prm_data As Byte
        'Connected confirm
        If Not Usb.Connection() Then
            MsgBox("Communication error." + vbCrLf, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Return False
        End If
        ' Combo boxes store their selected index. Text boxes are parsed with the cultures_en
        ' culture and scaled by 10^DecP, so "1.5" with DecP 3 is stored as 1500. A text that
        ' doesn't parse throws before anything is sent.
        SndPara_ini(0).Value = P_3_23_Cmbox.SelectedIndex
        SndPara_ini(1).Value = P_9_00_Cmbox.SelectedIndex
        SndPara_ini(2).Value = Convert.ToDouble(P_9_01_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(2).DecP)
        SndPara_ini(3).Value = Convert.ToDouble(P_9_02_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(3).DecP)
        SndPara_ini(4).Value = Convert.ToDouble(P_9_03_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(4).DecP)
        SndPara_ini(5).Value = Convert.ToDouble(P_9_04_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(5).DecP)
        SndPara_ini(6).Value = Convert.ToDouble(P_9_05_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(6).DecP)
        SndPara_ini(7).Value = Convert.ToDouble(P_9_06_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(7).DecP)
        SndPara_ini(8).Value = Convert.ToDouble(P_9_07_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(8).DecP)
        SndPara_ini(9).Value = Convert.ToDouble(P_9_10_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(9).DecP)
        SndPara_ini(10).Value = P_9_20_Cmbox.SelectedIndex
        SndPara_ini(11).Value = Convert.ToDouble(P_0_13_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(11).DecP)
        SndPara_ini(12).Value = Convert.ToDouble(P_6_15_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(12).DecP)

        SndPara_ini(13).Value = Convert.ToDouble(P_9_30_Txtbx.Text, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(13).DecP)
        ' Index 13 is filled above in both branches, but it is only sent when Pr9_30_Disen is
        ' False.
        If Not Pr9_30_Disen Then
            If Not COM_SendUserParas(SndPara_ini) Then
                Return False
            End If
        Else
            ' The upper bound Length-2 gives one slot fewer than SndPara_ini, which matches the
            ' single 9-30 entry the loop skips. For example, 14 entries are copied into 13 in
            ' their original order, with j tracking the next free slot.
            Dim SndParaA(SndPara_ini.Length - 2) As Para
            j = 0
            For i = 0 To SndPara_ini.Length - 1

                If SndPara_ini(i).Assortment = 9 And SndPara_ini(i).No = 30 Then
                    'In Step out ,no send 9-30
                Else
                    SndParaA(j) = SndPara_ini(i)
                    j += 1
                End If
            Next
            If Not COM_SendUserParas(SndParaA) Then
                Return False
            End If
        End If
        ' The payload after the parameter send is the bytes 9 and 12 followed by four zero data
        ' bytes, sent with command 0x617.
        sendUsb.Add(Convert.ToByte(9))
        sendUsb.Add(Convert.ToByte(12))
        prm_data = 0
        sendUsb.Add(prm_data)
        sendUsb.Add(prm_data)
        sendUsb.Add(prm_data)
        sendUsb.Add(prm_data)
        ret = Usb.DriverAccess(&H617, 0, sendUsb, recvUsb)
        Return ret
    End Function
    '--------------------------------------------------------------------
    'DspParas_Ini
    'Senni pinpointing mode initial parameters
    '--------------------------------------------------------------------
    Private Function DspParas_Ini() As Boolean
        ' Returns True only after the form is filled and the connection is released. A missing
        ' connection or a failed parameter read shows a message, unlocks, disconnects and closes
        ' the form. A failed 0x207 probe only shows a message and returns False, leaving the lock
        ' and connection as they are.
        Dim ret As Boolean = False
        ' This Static value keeps its value across calls. So only the first successful call copies
        ' SndPara_ini into Comparison_para and reads the amp codes. Later calls refresh the form
        ' but leave Comparison_para holding the first read.
        Static bActiveEvt As Boolean = False
        Dim sendUsb As List(Of Byte)
        Dim recvUsb As List(Of Byte)
        Dim r As Boolean
        Dim i As Integer
        'Connected confirm
        If Not Usb.Connection() Then
            MsgBox("Failed to read parameter." + vbCrLf + _
                     "Please start while it is connected driver.", _
                     MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            COM_Lock(False)
            Usb.Disconnection()
            Me.Close()
            Return False
        End If
        sendUsb = New List(Of Byte)
        recvUsb = New List(Of Byte)
        sendUsb.Clear()
        recvUsb.Clear()
        ' Each probe sends a group and number (here 9, 30) with command 0x207, then tests bit 0x08
        ' of reply byte 4. For 9-30 that bit sets Pr9_30_Disen, which this code never sets back to
        ' False. The reply must hold at least five bytes.
        sendUsb.Add(Convert.ToByte(9))
        sendUsb.Add(Convert.ToByte(30))
        If Not Usb.DriverAccess(&H207, 0, sendUsb, recvUsb) Then
            MsgBox("Communication error.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Return False
        End If
        If (recvUsb.Item(4) And &H8) Then
            Pr9_30_Disen = True
        End If
        ' r records whether the main parameter read succeeded. Which reader is used depends on the
        ' 9-30 probe just made.
        If Pr9_30_Disen Then
            'For S3
            r = COM_RecvUserParas_9_30_Disen(SndPara_ini)
        Else
            r = COM_RecvUserParas(SndPara_ini)
        End If
        ' The flag starts True, and either the 9-48 or the 9-49 probe can clear it.
        ' A6Add_condition is read only when neither probe has bit 0x08 set.
        Pr_Cur_Adj_Exist = True
        sendUsb.Clear()
        recvUsb.Clear()
        sendUsb.Add(Convert.ToByte(9))
        sendUsb.Add(Convert.ToByte(48))
        If Not Usb.DriverAccess(&H207, 0, sendUsb, recvUsb) Then
            MsgBox("Communication error.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Return False
        End If
        If (recvUsb.Item(4) And &H8) Then
            Pr_Cur_Adj_Exist = False
        End If
        sendUsb.Clear()
        recvUsb.Clear()
        sendUsb.Add(Convert.ToByte(9))
        sendUsb.Add(Convert.ToByte(49))
        If Not Usb.DriverAccess(&H207, 0, sendUsb, recvUsb) Then
            MsgBox("Communication error.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Return False
        End If
        If (recvUsb.Item(4) And &H8) Then
            Pr_Cur_Adj_Exist = False
        End If
        If Pr_Cur_Adj_Exist Then
            ' When this read runs, its result is combined with r, so the test below needs both
            ' reads to succeed.
            r = COM_RecvUserParas(A6Add_condition) And r
        End If

        If r Then

            ' A failed comparison_scale_para read closes the form even though the main read
            ' succeeded.
            If Not COM_RecvUserParas(comparison_scale_para) Then
                MsgBox("Failed to read parameter." + vbCrLf + _
                        "Please start while it is connected driver.", _
                        MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                COM_Lock(False)
                Usb.Disconnection()
                Me.Close()
                Return False
            End If

            If Not bActiveEvt Then
                ' Each field is copied by hand, so Comparison_para must have at least as many
                ' entries as SndPara_ini.
                For i = 0 To SndPara_ini.Length - 1
                    Comparison_para(i).Value = SndPara_ini(i).Value
                    Comparison_para(i).Assortment = SndPara_ini(i).Assortment
                    Comparison_para(i).No = SndPara_ini(i).No
                    Comparison_para(i).Max = SndPara_ini(i).Max
                    Comparison_para(i).Min = SndPara_ini(i).Min
                    Comparison_para(i).DecP = SndPara_ini(i).DecP
                    Comparison_para(i).Attr = SndPara_ini(i).Attr
                Next i

            End If
            ' The DecP of entries 2 and 5 follows the value of entry 1, the P_9_00 selection. A
            ' value of 2 gives 0 and 5, and any other value gives 3 and 2. Only Comparison_para is
            ' changed; the display below uses SndPara_ini's own DecP.
            If Comparison_para(1).Value = 2 Then
                Comparison_para(2).DecP = 0
                Comparison_para(5).DecP = 5
            Else
                Comparison_para(2).DecP = 3
                Comparison_para(5).DecP = 2
            End If
            '-------------------------------------------------------------
            '2015Oct14a
            If SndPara_ini(0).Max > P_3_23_Cmbox.Items.Count - 1 Then
                ' Pads the combo so the SelectedIndex assignment below can't fall outside its
                ' items. For example, 3 items (indexes 0 to 2) and a Max of 4 add "3:No support"
                ' and "4:No support".
                For i = P_3_23_Cmbox.Items.Count To SndPara_ini(0).Max
                    P_3_23_Cmbox.Items.Add(CStr(i) + ":No support")
                Next i
            End If
            If SndPara_ini(1).Max > P_9_00_Cmbox.Items.Count - 1 Then
                ' Same padding for P_9_00, driven by the Max of entry 1.
                For i = P_9_00_Cmbox.Items.Count To SndPara_ini(1).Max
                    P_9_00_Cmbox.Items.Add(CStr(i) + ":No support")
                Next i
            End If
            If SndPara_ini(10).Max > P_9_20_Cmbox.Items.Count - 1 Then
                ' Same padding for P_9_20, driven by the Max of entry 10.
                For i = P_9_20_Cmbox.Items.Count To SndPara_ini(10).Max
                    P_9_20_Cmbox.Items.Add(CStr(i) + ":No support")
                Next i
            End If
            '-------------------------------------------------------------
            P_3_23_Cmbox.SelectedIndex = Convert.ToInt32(SndPara_ini(0).Value)
            P_9_00_Cmbox.SelectedIndex = Convert.ToInt32(SndPara_ini(1).Value)
            ' Dividing by 10^DecP reverses the scaling in SendParas_Ini, so a stored 1500 with
            ' DecP 3 shows as "1.5". Setting ActiveControl after each box moves focus through
            ' every field in turn, so their focus-change events run with the new text. Focus
            ' finally rests on Panel_IniPara.
            P_9_01_Txtbx.Text = Convert.ToString(CDec(SndPara_ini(2).Value / (10 ^ SndPara_ini(2).DecP)), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_01_Txtbx
            P_9_02_Txtbx.Text = Convert.ToString(SndPara_ini(3).Value / (10 ^ SndPara_ini(3).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_02_Txtbx
            P_9_03_Txtbx.Text = Convert.ToString(SndPara_ini(4).Value / (10 ^ SndPara_ini(4).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_03_Txtbx
            'print Min.decimal (round half to even)
            P_9_04_Txtbx.Text = Convert.ToString(CDec(Convert.ToString(Convert.ToDouble(CDec(SndPara_ini(5).Value)) / (10 ^ SndPara_ini(5).DecP), New CultureInfo(cultures_en))), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_04_Txtbx
            P_9_05_Txtbx.Text = Convert.ToString(SndPara_ini(6).Value / (10 ^ SndPara_ini(6).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_05_Txtbx
            P_9_06_Txtbx.Text = Convert.ToString(SndPara_ini(7).Value / (10 ^ SndPara_ini(7).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_06_Txtbx
            P_9_07_Txtbx.Text = Convert.ToString(SndPara_ini(8).Value / (10 ^ SndPara_ini(8).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_07_Txtbx
            P_9_10_Txtbx.Text = Convert.ToString(SndPara_ini(9).Value / (10 ^ SndPara_ini(9).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_10_Txtbx
            P_9_20_Cmbox.SelectedIndex = Convert.ToInt32(SndPara_ini(10).Value)
            Me.ActiveControl = P_9_20_Cmbox
            P_0_13_Txtbx.Text = Convert.ToString(SndPara_ini(11).Value / (10 ^ SndPara_ini(11).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_0_13_Txtbx
            P_6_15_Txtbx.Text = Convert.ToString(SndPara_ini(12).Value / (10 ^ SndPara_ini(12).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_6_15_Txtbx
            If Not Pr9_30_Disen Then
                P_9_30_Txtbx.Text = Convert.ToString(SndPara_ini(13).Value / (10 ^ SndPara_ini(13).DecP), New CultureInfo(cultures_en))
                Me.ActiveControl = P_9_30_Txtbx
                ' The test is against the text "0", which is what a zero value produces after the
                ' division. Any other value unchecks chkbx_set_pole_pitch_sel.
                If (Not P_9_30_Txtbx.Text = "0") Then
                    chkbx_set_pole_pitch_sel.Checked = False
                End If
            Else
                ' When 9-30 isn't sent, its box, checkbox and labels are hidden rather than
                ' filled.
                P_9_30_Txtbx.Visible = False
                chkbx_set_pole_pitch_sel.Visible = False
                P_9_30_Lbl.Visible = False
                Label64.Visible = False
            End If
            Me.ActiveControl = Panel_IniPara

        Else
            ' Reached when the main read or the A6Add_condition read failed. Exit Function returns
            ' the default False.
            MsgBox("Failed to read parameter." + vbCrLf + _
                     "Please start while it is connected driver.", _
                     MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            COM_Lock(False)
            Usb.Disconnection()
            Me.Close()
            Exit Function
        End If
        If (Not bActiveEvt) Then
            ' The result of check_amp is ignored. If it fails it closes the form itself, yet
            ' bActiveEvt still becomes True.
            check_amp()
            bActiveEvt = True
        End If
        ' The success path also unlocks and disconnects, so the form is left idle after loading.
        COM_Lock(False)
        Usb.Disconnection()
        ret = True

        Return ret

    End Function
    Private Function check_amp()
        ' Command 0x50 with an empty payload fills Amp_ModelCode from the first 12 reply bytes.
        ' Command 0xA0 then fills Amp_SerialCode from the first 4. The result is True only when
        ' both reads succeed. With no declared return type, the function returns an Object holding
        ' the Boolean.
        Dim sendUsb As New List(Of Byte)
        Dim recvUsb As New List(Of Byte)
        Dim ret = False
        Dim i As Integer
        If Not Usb.DriverAccess(&H50, 0, sendUsb, recvUsb) Then
            MsgBox("Failed to read DriveProductNo." + vbCrLf + _
                         "Please start while it is connected driver.", _
                         MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            COM_Lock(False)
            Usb.Disconnection()
            Me.Close()
            Return ret
        End If
        For i = 0 To 11
            Amp_ModelCode(i) = recvUsb.Item(i)
        Next i
        ' Cleared so the serial reply starts at index 0 instead of after the model bytes.
        recvUsb.Clear()
        If Not Usb.DriverAccess(&HA0, 0, sendUsb, recvUsb) Then
            MsgBox("Failed to read DriveSerialNo." + vbCrLf + _
                         "Please start while it is connected driver.", _
                         MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            COM_Lock(False)
            Usb.Disconnection()
            Me.Close()
            Return ret
        End If
        For i = 0 To 3
            Amp_SerialCode(i) = recvUsb.Item(i)
        Next i
        Return True
    End Function
    '---------------------------------------------------------------------
    Private Sub NextStatus()
        ' FINISH and ABNORMAL wrap back to NONE. Any other state moves to the next declared STA
        ' member, so the sequence depends on the enum's declaration order.
        If StatusSenni = STA.FINISH Or StatusSenni = STA.ABNORMAL Then
            StatusSenni = STA.NONE
        Else
            StatusSenni = CType(StatusSenni + 1, STA)
        End If
    End Sub

    Private Sub Btn_AutoDirRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AutoDirRun.Click
        ' Nothing changes unless the user confirms with OK. A failed COM_Lock exits before any
        ' control is disabled.
        If (System.Windows.Forms.DialogResult.OK <> MessageBox.Show( _
            "The motor may run for a distance of one poll." + vbCrLf + _
            "Please make sure that you are ready to power off immediately for caution." _
            , "Caution!", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)) Then
            Exit Sub
        End If
        If Usb.Connection Then
            If Not COM_Lock(True) Then
                MsgBox("Communication error.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Btn_AutoDirRun.Enabled = False
            Btn_AutoDirStop.Enabled = True
            Btn_Scale_Previous.Enabled = False
            Grp_Scale_comu_conf.Enabled = False
            NudSndScale1.Enabled = False
            Btn_back_direction.Enabled = False
            Btn_direction_config.Enabled = False
            ' Resets the retry counter used by the RETRY case. An earlier ABNORMAL is cleared to
            ' NONE so that each run starts the sequence from the beginning.
            Dir_fail_count = 0
            If StatusSenni = STA.ABNORMAL Then
                StatusSenni = STA.NONE
            End If
            Timer_Dir.Enabled = True
        Else
            MsgBox("Communication error.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub Btn_AutoDirStop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_AutoDirStop.CheckedChanged
        ' The stop toggle can only stay checked while the timer runs, so checking it when idle is
        ' undone at once. Resetting it raises this event again, which then does nothing.
        If Timer_Dir.Enabled = False Then
            Btn_AutoDirStop.Checked = False
        End If
    End Sub


    Private Sub Timer_Dir_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Dir.Tick
        ' A stop request takes priority over the sequence. In both cases the timer is turned off
        ' once the called function returns True.
        If Btn_AutoDirStop.Checked Then
            Timer_Dir.Enabled = Not (AutoSet_Stop())
            Return
        End If
        Timer_Dir.Enabled = Not (AutoSet_Scale())
    End Sub

    Private Function AutoSet_Scale() As Boolean
        Dim ret As Boolean = False
        Dim msg As String
        ' Each tick handles one state. INIT and the DRIVE_AMP/BRAKE_SET pair call
        ' AutoSet_Scale_Exe without changing StatusSenni here. BEAR_CHK advances first and then
        ' calls AutoSet_Scale_Exe(2) in the same tick.
        Select Case StatusSenni
            Case STA.NONE
                NextStatus()
            Case STA.INIT
                AutoSet_Scale_Exe(0)
            Case STA.BEAR_CHK
                NextStatus()
                AutoSet_Scale_Exe(2)
            Case STA.DRIVE_AMP, STA.BRAKE_SET
                AutoSet_Scale_Exe(2)
            Case STA.FINISH
                ' Finishing releases the lock and disconnects, and NextStatus wraps the state to
                ' NONE. It restores the controls, greys the step labels and marks the finish label
                ' green. Returning True also stops the timer from the tick handler.
                COM_Lock(False)
                Usb.Disconnection()
                NextStatus()
                Timer_Dir.Enabled = False
                Lbl_Step1.BackColor = Color.DarkGray
                Lbl_Step1.ForeColor = Color.LightGray
                Lbl_Step2.BackColor = Color.DarkGray
                Lbl_Step2.ForeColor = Color.LightGray
                Lbl_Step3.BackColor = Color.DarkGray
                Lbl_Step3.ForeColor = Color.LightGray
                Lbl_Finish.BackColor = Color.LightGreen
                Lbl_Finish.ForeColor = Color.Black
                MsgBox("Finish.", MsgBoxStyle.OkOnly)
                Finish_ShowPrm()
                Btn_AutoDirRun.Enabled = True
                Btn_AutoDirStop.Enabled = False
                Btn_Scale_Previous.Enabled = True
                ret = True
                Grp_Scale_comu_conf.Enabled = True
                NudSndScale1.Enabled = True
                Btn_back_direction.Enabled = True
                Btn_direction_config.Enabled = True
                ProgressBar1.Value = 0
            Case STA.ABNORMAL
                ' Same teardown as FINISH but without the message or the label changes. NextStatus
                ' returns the state to NONE.
                COM_Lock(False)
                Usb.Disconnection()
                NextStatus()
                Timer_Dir.Enabled = False
                Btn_AutoDirRun.Enabled = True
                Btn_AutoDirStop.Enabled = False
                Btn_Scale_Previous.Enabled = True
                ret = True
                Grp_Scale_comu_conf.Enabled = True
                Btn_back_direction.Enabled = True
                Btn_direction_config.Enabled = True
                NudSndScale1.Enabled = True
                ProgressBar1.Value = 0
            Case STA.RETRY
                ' Dir_fail_count starts at 0 on each run, so RETRY returns to INIT three times
                ' (counts 0, 1 and 2). The fourth RETRY, at count 3, aborts. NextStatus moves the
                ' state forward, but the assignment below then overwrites it with ABNORMAL.
                If Dir_fail_count > 2 Then
                    COM_Lock(False)
                    Usb.Disconnection()
                    NextStatus()
                    Timer_Dir.Enabled = False
                    Btn_AutoDirRun.Enabled = True
                    Btn_AutoDirStop.Enabled = False
                    Btn_Scale_Previous.Enabled = True
                    ret = True
                    Grp_Scale_comu_conf.Enabled = True
                    Btn_back_direction.Enabled = True
                    Btn_direction_config.Enabled = True
                    NudSndScale1.Enabled = True
                    Dir_fail_count = 0
                    ' The four Retry_more_infomation values are shown comma-separated in the abort
                    ' message.
                    msg = "Abnormal termination." + vbCrLf + "More information = " + _
                          CStr(Retry_more_infomation(0)) + "," + _
                          CStr(Retry_more_infomation(1)) + "," + _
                          CStr(Retry_more_infomation(2)) + "," + _
                          CStr(Retry_more_infomation(3))
                    MsgBox(msg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                    ' Error_History is used as a ring buffer. The index wraps to 0 before the
                    ' write once it passes the last slot, and line breaks are turned into spaces
                    ' so each entry stays on one line.
                    If New_History_Point > Error_History.Length - 1 Then
                        New_History_Point = 0
                    End If
                    Error_History(New_History_Point) = Replace(msg, vbCrLf, " ")
                    New_History_Point += 1
                    StatusSenni = STA.ABNORMAL
                Else
                    StatusSenni = STA.INIT
                    Dir_fail_count += 1
                End If
                ' The progress bar is reset on every RETRY tick, both when retrying and when
                ' aborting.
                ProgressBar1.Value = 0
        End Select
        Return ret
    End Function

End Class
'-------------------------------------------------------------------
