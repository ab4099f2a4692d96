' Drives a USB-connected drive from the form's setup pages. It reads the initial parameters into
' text boxes and combo boxes, writes edited values back, reads the drive's model and serial codes,
' and runs a timer-paced automatic direction sequence. Parameter values travel as integers scaled
' by 10^DecP, and the screen shows them divided back. Each exchange opens with Usb.Connection and
' is closed with COM_Lock(False) and Usb.Disconnection, and read failures during startup close the
' form. SndPara_ini, Pr9_30_Disen, StatusSenni and Dir_fail_count are shared between these
' methods.
Option Explicit On

Imports System.Math
Imports System.Globalization


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '*************************************
    '*************************************
    '*************************************   Error retry

    Private Sub nud_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NudSndScale1.Leave, NudSndScale4.Leave, NudSndScale3.Leave, NudSndScale2.Leave, NudSndScale6.Leave, NudSndScale5.Leave
        ' sender is typed Object, so Text and Value are resolved late-bound at run time. A numeric
        ' box whose text was cleared gets the text back from its Value when it loses focus, so it
        ' is never left blank.
        If sender.text = "" Then
            sender.text = sender.value
        End If
    End Sub

    ''' <summary>
    ''' True shows the maker controls and hides the auto-set run button and progress bar. False does
    ''' the reverse and always switches to the gain-tuning graph.
    ''' </summary>
    Sub Makermode_Visible(ByVal mode As Boolean)
        btn_2nd_next.Visible = mode
        btn_2nd_previous.Visible = mode
        Btn_CurAutoSet_Run.Visible = Not mode
        Btn_QVoltage_det.Visible = mode
        ' btn_2nd_next stays visible only when mode is True and the gain-tuning panel was hidden.
        ' Every other path hides it.
        If SubPanel_Graph_GainTuning.Visible = False Then
            If mode = True Then
                Debug_SubPanel_FFT_Set.Visible = True
            Else
                ' Whenever mode is False, the FFT debug panel is replaced by the gain-tuning panel
                ' and WAVE_Creater is called after that panel is shown. The same happens at 42-44.
                btn_2nd_next.Visible = False

                Debug_SubPanel_FFT_Set.Visible = False
                SubPanel_Graph_GainTuning.Visible = True
                WAVE_Creater()
            End If
        Else
            If mode = True Then
                btn_2nd_next.Visible = False
            Else
                btn_2nd_next.Visible = False

                Debug_SubPanel_FFT_Set.Visible = False
                SubPanel_Graph_GainTuning.Visible = True
                WAVE_Creater()
            End If
        End If
        ProgressBar.Visible = Not mode
        LblSndScale6_1.Visible = mode
        NudSndScale6.Visible = mode
    End Sub

    '******************************************************************************
    '   機能：階数パラメータの送信、書き込みボタン処理
    '   引数：なし
    '   戻値：なし
    '******************************************************************************
    Private Sub Btn_IniPara_Write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_IniPara_Write.Click
        ' The panel is disabled for the whole transfer so values cannot be edited mid-write. Both
        ' outcomes re-enable it at 79.
        Panel_IniPara.Enabled = False
        If SendParas_Ini() Then
            'パラメータの保存
            COM_EEPUser()
            COM_Lock(False)
            Usb.Disconnection()
            ResetMsgBox.RstMsgBox(0)
            ' Ten_Electrical_angle is derived from the scaled values just sent. Example: selection
            ' 1, checkbox checked, (3)=3600, (2)=1000 gives 3600*10000/1000/36 = 1000. Selections
            ' other than 1 and 2 leave it unchanged.
            If SndPara_ini(1).Value = 1 Then
                If chkbx_set_pole_pitch_sel.Checked = True Then
                    Ten_Electrical_angle = SndPara_ini(3).Value * 10000 / SndPara_ini(2).Value / 36
                Else
                    ' This formula is used when the pole-pitch checkbox is cleared. DspParas_Ini
                    ' clears that box whenever the 9-30 text is not "0".
                    Ten_Electrical_angle = SndPara_ini(13).Value / 36
                End If
            ElseIf SndPara_ini(1).Value = 2 Then
                Ten_Electrical_angle = SndPara_ini(2).Value / SndPara_ini(4).Value / 36
            End If
            ' Set only after a successful send and save.
            Ini_write_flg = True
        Else
            ' On failure the lock is released and USB disconnected here, because SendParas_Ini's
            ' early exits leave the connection open.
            COM_Lock(False)
            Usb.Disconnection()
        End If
        Panel_IniPara.Enabled = True
    End Sub

    '******************************************************************************
    '   機能：階数パラメータの送信、書き込み
    '   引数：Para() --> パラメータ配列
    '   戻値：true  --> 正常 
    '　　　　：false  -->　異常
    '******************************************************************************
    Private Function SendParas_Ini() As Boolean
        ' Fills SndPara_ini from the controls and sends it with COM_SendUserParas. When
        ' Pr9_30_Disen is True, the Pr9-30 entry is left out. It then issues one single-write
        ' command and returns its result. Every earlier exit returns False.
        Dim sendBuf As List(Of Byte)
        Dim recvBuf As List(Of Byte)
        Dim tmpByte As Byte

        '関数初期値
        SendParas_Ini = False

        sendBuf = New List(Of Byte)
        recvBuf = New List(Of Byte)

        'USB通信接続
        If Usb.Connection() = False Then
            ' A failed connection returns False, and the caller still calls Disconnection.
            MsgBox("Communication error." + vbNewLine, MsgBoxStyle.Critical)
            Exit Function
        End If

        ' Combo indexes are sent as the values themselves. An empty selection gives -1.
        SndPara_ini(0).Value = P_3_23_Cmbox.SelectedIndex
        SndPara_ini(1).Value = P_9_00_Cmbox.SelectedIndex
        ' Text is parsed with the cultures_en culture and scaled to an integer by 10^DecP, so
        ' "1.25" with DecP 3 becomes 1250. CInt rounds halves to the nearest even integer. A blank
        ' or non-numeric box throws FormatException, which is caught below and returns False.
        Try
            ' A scaled value outside the Integer range raises OverflowException, which the
            ' FormatException handler does not catch.
            SndPara_ini(2).Value = CInt(Convert.ToDouble(P_9_01_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(2).DecP))
            SndPara_ini(3).Value = CInt(Convert.ToDouble(P_9_02_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(3).DecP))
            SndPara_ini(4).Value = CInt(Convert.ToDouble(P_9_03_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(4).DecP))
            SndPara_ini(5).Value = CInt(Convert.ToDouble(P_9_04_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(5).DecP))
            SndPara_ini(6).Value = CInt(Convert.ToDouble(P_9_05_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(6).DecP))
            SndPara_ini(7).Value = CInt(Convert.ToDouble(P_9_06_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(7).DecP))
            SndPara_ini(8).Value = CInt(Convert.ToDouble(P_9_07_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(8).DecP))
            SndPara_ini(9).Value = CInt(Convert.ToDouble(P_9_10_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(9).DecP))
            ' Index order must match SndPara_ini's layout. Btn_IniPara_Write_Click reads entries
            ' 1, 2, 3, 4 and 13 by position.
            SndPara_ini(10).Value = P_9_20_Cmbox.SelectedIndex
            SndPara_ini(11).Value = CInt(Convert.ToDouble(P_0_13_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(11).DecP))
            SndPara_ini(12).Value = CInt(Convert.ToDouble(P_6_15_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(12).DecP))
            SndPara_ini(13).Value = CInt(Convert.ToDouble(P_9_30_Txtbx.Text, New CultureInfo(cultures_en)) * Pow(10, SndPara_ini(13).DecP))
        Catch ex As FormatException
            MsgBox("Invalid parameter value.", MsgBoxStyle.Critical)
            Exit Function
        End Try

        ' Pr9_30_Disen is set by DspParas_Ini from the drive's status byte for 9-30.
        If Pr9_30_Disen = False Then '9-30 enable
            'パラメータ送信
            If COM_SendUserParas(SndPara_ini) = False Then
                Exit Function   'EEPに保存されていない
            End If

        Else '9-30 disable
            ' The array is sized one smaller than SndPara_ini. It holds every entry except the one
            ' with Assortment 9 and No 30, in the original order.
            Dim SndPara_ini_NO9_30(0 To SndPara_ini.Length - 2) As Para
            Dim com_add As Integer = 0
            For i As Integer = 0 To SndPara_ini.Length - 1
                If (SndPara_ini.ElementAt(i).Assortment = 9 And SndPara_ini.ElementAt(i).No = 30) Then    'search Pr9-30
                    Dim cur_adj_word As Integer = 12 * 2                                                  'Current adjustment Axis1
                Else
                    SndPara_ini_NO9_30(com_add) = SndPara_ini.ElementAt(i)
                    com_add += 1
                End If
            Next
            'パラメータ送信
            If COM_SendUserParas(SndPara_ini_NO9_30) = False Then
                Exit Function   'EEPに保存されていない
            End If
        End If

        'EEPROM書き込み
        sendBuf.Add(9)
        ' Uses the same group-then-number byte layout as the single reads in DspParas_Ini,
        ' followed by four zero bytes.
        sendBuf.Add(12)
        tmpByte = 0
        sendBuf.Add(tmpByte)
        sendBuf.Add(tmpByte)
        sendBuf.Add(tmpByte)
        sendBuf.Add(tmpByte)

        SendParas_Ini = Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_WRITE, Axis, sendBuf, recvBuf)
    End Function

    '******************************************************************************
    '   機能：各画面に初期パラメータを表示
    '   引数：なし
    '   戻値：true  --> 正常 
    '　　　　：false  -->　異常
    '******************************************************************************
    Private Function DspParas_Ini() As Boolean
        ' A Static local keeps its value across calls. It is set only when a full read reaches
        ' 355, so Comparison_para is copied from the first successful read and kept afterwards.
        Static DspParas_Ini_Once As Boolean = False
        Dim recvBuf As List(Of Byte)
        Dim sendBuf As List(Of Byte)
        Dim result As Boolean

        DspParas_Ini = False

        sendBuf = New List(Of Byte)
        recvBuf = New List(Of Byte)

        result = True
        '通信チェック
        If Usb.Connection = False Then
            MsgBox("Failed to read parameter." & vbNewLine & _
                   "Please start while it is connected driver.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Close()
            Exit Function
        End If

        sendBuf.Clear()
        recvBuf.Clear()

        'ドライブの状態中学問わず固定するパラメータ取得
        sendBuf.Add(9)
        sendBuf.Add(30)
        If Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_READ, Axis, sendBuf, recvBuf) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            Exit Function
        Else
            ' The last reply byte is a status. Bit &H8 set (e.g. &H08 or &H0C) marks 9-30 as
            ' disabled, 0 leaves the flag as it is, and anything else (e.g. &H01) fails the read.
            ' Nothing here resets the flag to False.
            Dim tmp_byte As Byte = recvBuf(recvBuf.Count - 1)
            If (tmp_byte And &H8) <> 0 Then
                Pr9_30_Disen = True
            ElseIf tmp_byte = 0 Then
            Else
                result = False
            End If
        End If

        ' The disabled path reads with COM_RecvUserParas_9_30_Disen whatever the status was. The
        ' enabled path reads only when the status byte was 0.
        If Pr9_30_Disen = True Then '9-30 invalid
            result = COM_RecvUserParas_9_30_Disen(SndPara_ini)
        Else
            If result = True Then
                result = COM_RecvUserParas(SndPara_ini)
            End If
        End If

        ' Current adjustment is assumed present and is cleared if either 9-48 or 9-49 reports bit
        ' &H8. Those two reads use the same status rules as 9-30.
        Pr_Cur_Adj_Exist = True 'pre-initial for following

        If result = True Then 'reading 9-48
            sendBuf.Clear()
            recvBuf.Clear()

            sendBuf.Add(9)
            sendBuf.Add(48)
            If Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_READ, Axis, sendBuf, recvBuf) = False Then
                MsgBox("Communication error.", MsgBoxStyle.Critical)
                Exit Function
            Else
                Dim tmp_byte As Byte = recvBuf(recvBuf.Count - 1)
                If (tmp_byte And &H8) <> 0 Then
                    Pr_Cur_Adj_Exist = False
                ElseIf tmp_byte = 0 Then
                Else
                    result = False
                End If
            End If
        End If

        If result = True Then 'reading 9-49
            sendBuf.Clear()
            recvBuf.Clear()

            sendBuf.Add(9)
            sendBuf.Add(49)
            If Usb.DriverAccess(CmdA5.PAR_USR_SINGLE_READ, Axis, sendBuf, recvBuf) = False Then
                MsgBox("Communication error.", MsgBoxStyle.Critical)
                Exit Function
            Else
                Dim tmp_byte As Byte = recvBuf(recvBuf.Count - 1)
                If (tmp_byte And &H8) <> 0 Then
                    Pr_Cur_Adj_Exist = False
                ElseIf tmp_byte = 0 Then
                Else
                    result = False
                End If
            End If
        End If

        ' A6Add_condition is read only when both 9-48 and 9-49 exist.
        If Pr_Cur_Adj_Exist = True Then
            If result = True Then 'reading  pr driver occupied axis
                result = COM_RecvUserParas(A6Add_condition)
            End If
        End If

        If result = True Then 'reading  pr driver occupied axis
            ' comparison_scale_para is read on every successful pass. A failure here closes the
            ' form just as the connection check does.
            result = COM_RecvUserParas(comparison_scale_para)

            If result = False Then
                MsgBox("Failed to read parameter." & vbNewLine & _
                       "Please start while it is connected driver.", MsgBoxStyle.Critical)
                COM_Lock(False)
                Usb.Disconnection()
                Close()
                Exit Function
            End If
            Dim idx As Integer
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            If DspParas_Ini_Once = False Then
                ' Copying field by field means that later edits to SndPara_ini do not change this
                ' snapshot.
                For idx = 0 To SndPara_ini.Length - 1
                    Comparison_para(idx).Value = SndPara_ini(idx).Value
                    Comparison_para(idx).Assortment = SndPara_ini(idx).Assortment
                    Comparison_para(idx).No = SndPara_ini(idx).No
                    Comparison_para(idx).Max = SndPara_ini(idx).Max
                    Comparison_para(idx).Min = SndPara_ini(idx).Min
                    Comparison_para(idx).DecP = SndPara_ini(idx).DecP
                    Comparison_para(idx).Attr = SndPara_ini(idx).Attr
                Next
            End If
            '1:リニア速度、2：回転速度と選択された影響
            If Comparison_para(1).Value = 2 Then
                Comparison_para(2).DecP = 0
                Comparison_para(5).DecP = 5
            Else
                Comparison_para(2).DecP = 3
                Comparison_para(5).DecP = 2
            End If
            '位置、速度、トルクパラメータのコンボボックスはデフォルト(0--no support)としての、互換性最大値まで、リストを追加
            If SndPara_ini(0).Max > P_3_23_Cmbox.Items.Count - 1 Then
                For i = P_3_23_Cmbox.Items.Count To SndPara_ini(0).Max
                    P_3_23_Cmbox.Items.Add(i & ":No support")
                Next
            End If
            If SndPara_ini(1).Max > P_9_00_Cmbox.Items.Count - 1 Then
                For j = P_9_00_Cmbox.Items.Count To SndPara_ini(1).Max
                    P_9_00_Cmbox.Items.Add(j & ":No support")
                Next
            End If
            If SndPara_ini(10).Max > P_9_20_Cmbox.Items.Count - 1 Then
                For k = P_9_20_Cmbox.Items.Count To SndPara_ini(10).Max
                    P_9_20_Cmbox.Items.Add(k & ":No support")
                Next
            End If

            P_3_23_Cmbox.SelectedIndex = SndPara_ini(0).Value
            P_9_00_Cmbox.SelectedIndex = SndPara_ini(1).Value
            ' Values are shown unscaled in en culture. Example: 1250 with DecP 3 shows "1.25".
            P_9_01_Txtbx.Text = Convert.ToString(CDec(SndPara_ini(2).Value / Pow(10, SndPara_ini(2).DecP)), New CultureInfo(cultures_en))
            ' Focus moves to each control in turn as its value is filled in, so their focus events
            ' run. Focus finally rests on Panel_IniPara at 354.
            Me.ActiveControl = P_9_01_Txtbx
            P_9_02_Txtbx.Text = Convert.ToString(SndPara_ini(3).Value / Pow(10, SndPara_ini(3).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_02_Txtbx
            P_9_03_Txtbx.Text = Convert.ToString(SndPara_ini(4).Value / Pow(10, SndPara_ini(4).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_03_Txtbx
            ' The text goes through Decimal so that small values avoid exponent notation. Example:
            ' 1 with DecP 5 becomes Double "1E-05", which parses to Decimal and displays as
            ' "0.00001".
            P_9_04_Txtbx.Text = Convert.ToString(Decimal.Parse(Convert.ToString(CDec(SndPara_ini(5).Value) / Pow(10, SndPara_ini(5).DecP), New CultureInfo(cultures_en)), NumberStyles.Float, New CultureInfo(cultures_en)), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_04_Txtbx
            P_9_05_Txtbx.Text = Convert.ToString(SndPara_ini(6).Value / Pow(10, SndPara_ini(6).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_05_Txtbx
            P_9_06_Txtbx.Text = Convert.ToString(SndPara_ini(7).Value / Pow(10, SndPara_ini(7).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_06_Txtbx
            P_9_07_Txtbx.Text = Convert.ToString(SndPara_ini(8).Value / Pow(10, SndPara_ini(8).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_07_Txtbx
            P_9_10_Txtbx.Text = Convert.ToString(SndPara_ini(9).Value / Pow(10, SndPara_ini(9).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_9_10_Txtbx
            P_9_20_Cmbox.SelectedIndex = SndPara_ini(10).Value
            Me.ActiveControl = P_9_20_Cmbox
            P_0_13_Txtbx.Text = Convert.ToString(SndPara_ini(11).Value / Pow(10, SndPara_ini(11).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_0_13_Txtbx
            P_6_15_Txtbx.Text = Convert.ToString(SndPara_ini(12).Value / Pow(10, SndPara_ini(12).DecP), New CultureInfo(cultures_en))
            Me.ActiveControl = P_6_15_Txtbx
            If Pr9_30_Disen = False Then
                P_9_30_Txtbx.Text = Convert.ToString(SndPara_ini(13).Value / Pow(10, SndPara_ini(13).DecP), New CultureInfo(cultures_en))
                Me.ActiveControl = P_9_30_Txtbx
                ' Any non-zero 9-30 value unchecks the pole-pitch box, which switches the write
                ' handler to the formula that uses entry 13.
                If P_9_30_Txtbx.Text <> "0" Then
                    chkbx_set_pole_pitch_sel.Checked = False
                End If
            Else
                ' With 9-30 disabled, its text box, checkbox and labels are hidden instead of
                ' filled.
                P_9_30_Txtbx.Visible = False
                chkbx_set_pole_pitch_sel.Visible = False
                P_9_30_Lbl.Visible = False
                Label64.Visible = False
            End If

            Me.ActiveControl = Panel_IniPara
            If DspParas_Ini_Once = False Then
                DspParas_Ini_Once = True
            End If
        Else
            MsgBox("Failed to read parameter." & vbNewLine & _
                   "Please start while it is connected driver.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Close()
            Exit Function
        End If

        ' Only the fully successful path reaches this point to release the lock and disconnect
        ' before returning True.
        COM_Lock(False)
        Usb.Disconnection()

        DspParas_Ini = True
    End Function

    '******************************************************************************
    '   機能：ドライブの機種名、製造番号の読み込み
    '   引数：なし
    '   戻値： True  --> 正常 
    '          False  -->　異常
    '******************************************************************************
    Private Function check_amp() As Boolean
        ' Reads the drive's 12-byte model code into Amp_ModelCode and its 4-byte serial code into
        ' Amp_SerialCode. Any failure reports the problem and closes the form. On success the USB
        ' connection is not closed here.
        Dim recvBuf As List(Of Byte)
        Dim sendBuf As List(Of Byte)
        Dim i As Integer

        check_amp = False

        '通信チェック
        If Usb.Connection() = False Then            '通信
            MsgBox("Communication error." + vbNewLine + "Please start while it is connected driver.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Close()
            Exit Function
        End If

        sendBuf = New List(Of Byte)
        recvBuf = New List(Of Byte)
        '機種名
        If Not Usb.DriverAccess(CmdA5.NOP_AMP_CODE_READ, Axis, sendBuf, recvBuf) Then
            MsgBox("Failed to read DriveProductNo." + vbNewLine + "Please start while it is connected driver.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Close()
            Exit Function
        Else
            ' A reply shorter than 12 bytes makes Item throw ArgumentOutOfRangeException. The
            ' serial loop needs 4 bytes in the same way.
            For i = 0 To 11
                Amp_ModelCode(i) = recvBuf.Item(i)
            Next
        End If
        ' The buffer is cleared so the serial reply starts at index 0. sendBuf stays empty for
        ' both commands.
        recvBuf.Clear()
        '製造番号
        If Not Usb.DriverAccess(CmdA5.NOP_AMP_SERIAL_READ, Axis, sendBuf, recvBuf) Then
            MsgBox("Failed to read DriveSerialNo." + vbNewLine + "Please start while it is connected driver.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Close()
            Exit Function
        Else
            For i = 0 To 3
                Amp_SerialCode(i) = recvBuf.Item(i)
            Next
        End If

        check_amp = True
    End Function

    Private Sub NextStatus()
        ' FINISH and ABNORMAL wrap back to NONE, and every other state advances by one. The
        ' declared order of STA therefore defines the sequence, e.g. NONE then INIT.
        If StatusSenni = STA.FINISH Or StatusSenni = STA.ABNORMAL Then
            StatusSenni = STA.NONE
        Else
            StatusSenni += 1
        End If
    End Sub

    Private Sub Btn_AutoDirRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AutoDirRun.Click
        ' Nothing happens unless the user confirms with OK.
        If Windows.Forms.DialogResult.OK = MessageBox.Show("The motor may run for a distance of one poll." & vbNewLine & _
                                                           "Please make sure that you are ready to power off immediately for caution.", _
                                                           "Caution!", _
                                                           MessageBoxButtons.OKCancel, _
                                                           MessageBoxIcon.Warning) Then

            If Usb.Connection() Then

                ' If the lock cannot be taken, the handler disconnects and aborts before any
                ' control is disabled.
                If COM_Lock(True) = False Then
                    Usb.Disconnection()
                    MsgBox("Communication error.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                Btn_AutoDirRun.Enabled = False
                Btn_AutoDirStop.Enabled = True

                Btn_Scale_Previous.Enabled = False
                Grp_Scale_comu_conf.Enabled = False
                NudSndScale1.Enabled = False
                Btn_back_direction.Enabled = False
                Btn_direction_config.Enabled = False
                ' Each run starts with a zero retry count. The timer then steps the sequence one
                ' state per tick.
                Dir_fail_count = 0
                Timer_Dir.Enabled = True
            Else
                MsgBox("Communication error.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    Private Sub Btn_AutoDirStop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_AutoDirStop.CheckedChanged
        ' The stop box can be checked only while the sequence is running; otherwise it unchecks
        ' itself straight away.
        If Timer_Dir.Enabled = False Then
            Btn_AutoDirStop.Checked = False
        End If
    End Sub


    Private Sub Timer_Dir_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Dir.Tick
        ' Each step returns True when the sequence ends, which turns the timer off. While stop is
        ' checked, ticks run AutoSet_Stop instead of the scale steps.
        If Btn_AutoDirStop.Checked = True Then
            Timer_Dir.Enabled = Not AutoSet_Stop()
        Else
            Timer_Dir.Enabled = Not AutoSet_Scale()
        End If
    End Sub

    Private Function AutoSet_Scale() As Boolean
        ' Returns False to keep ticking. FINISH, ABNORMAL and the final RETRY return True. INIT,
        ' MONITOR and CHECK rely on AutoSet_Scale_Exe to move StatusSenni on.
        AutoSet_Scale = False
        Select Case StatusSenni
            Case STA.NONE
                NextStatus()
            Case STA.INIT
                AutoSet_Scale_Exe(0)
            Case STA.WRITE
                NextStatus()
                AutoSet_Scale_Exe(2)
            Case STA.MONITOR, STA.CHECK
                AutoSet_Scale_Exe(2)
            Case STA.FINISH
                ' On finish the lock is released, USB disconnected and the state wrapped to NONE.
                ' The finish label is highlighted, the resulting parameters are shown and the
                ' controls locked at the start are re-enabled.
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

                MsgBox("Finish.")
                Finish_ShowPrm()

                Btn_AutoDirRun.Enabled = True
                Btn_AutoDirStop.Enabled = False


                Btn_Scale_Previous.Enabled = True
                AutoSet_Scale = True
                Grp_Scale_comu_conf.Enabled = True
                NudSndScale1.Enabled = True
                Btn_back_direction.Enabled = True
                Btn_direction_config.Enabled = True

                ProgressBar1.Value = 0

            ' Ends the same way as FINISH but without step labels, a message or the parameter
            ' display.
            Case STA.ABNORMAL
                COM_Lock(False)
                Usb.Disconnection()
                NextStatus()
                Timer_Dir.Enabled = False

                Btn_AutoDirRun.Enabled = True
                Btn_AutoDirStop.Enabled = False

                Btn_Scale_Previous.Enabled = True
                AutoSet_Scale = True
                Grp_Scale_comu_conf.Enabled = True
                Btn_back_direction.Enabled = True
                Btn_direction_config.Enabled = True
                NudSndScale1.Enabled = True
                ProgressBar1.Value = 0

            Case STA.RETRY
                ' Each RETRY restarts from INIT and increments the count. Counts 0, 1 and 2
                ' restart, so the fourth RETRY (count 3) ends the run.
                If Dir_fail_count > 2 Then
                    COM_Lock(False)
                    Usb.Disconnection()
                    ' The state set by NextStatus is overwritten by the assignment to STA.NONE
                    ' further down.
                    NextStatus()
                    Timer_Dir.Enabled = False
                    Btn_AutoDirRun.Enabled = True
                    Btn_AutoDirStop.Enabled = False

                    Btn_Scale_Previous.Enabled = True
                    AutoSet_Scale = True
                    Grp_Scale_comu_conf.Enabled = True

                    Btn_back_direction.Enabled = True
                    Btn_direction_config.Enabled = True
                    NudSndScale1.Enabled = True
                    Dir_fail_count = 0
                    ' The four Retry_more_infomation values are appended to the message and also
                    ' stored in the history.
                    Dim msg As String = "Abnormal termination." + vbNewLine + "More information = " + CStr(Retry_more_infomation(0)) + "," + CStr(Retry_more_infomation(1)) + "," + CStr(Retry_more_infomation(2)) + "," + CStr(Retry_more_infomation(3))
                    MsgBox(msg, MsgBoxStyle.Critical)

                    ' Error_History is used as a ring. The index wraps before writing, so after
                    ' the last slot is filled it holds Length until the next write.
                    If New_History_Point > Error_History.Length - 1 Then
                        New_History_Point = 0
                    End If
                    ' Newlines are replaced so each history entry stays on one line.
                    Error_History(New_History_Point) = Replace(msg, vbNewLine, " ")
                    New_History_Point += 1
                    StatusSenni = STA.NONE
                Else
                    StatusSenni = STA.INIT
                    Dir_fail_count += 1
                End If
                ProgressBar1.Value = 0
            ' Any other state does nothing and keeps the timer running.
            Case Else
        End Select
    End Function

End Class
