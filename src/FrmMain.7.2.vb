' Runs part of a step-by-step tuning wizard on the main form, where button handlers switch panels
' between gain results, scale and commutation, direction settings and response settings, and
' recolor the step labels to show the current step. Before the scale step is shown, Comparison_Amp
' takes the execution right with COM_Lock and checks, through Usb.DriverAccess, that the connected
' amplifier's model and serial bytes match Amp_ModelCode and Amp_SerialCode. Parameters are read
' with command 4215 in batches of up to eight IDs padded to 16 bytes, and each reply is decoded as
' 16-byte records. They are written with command 12423 in frames of up to eight 6-byte entries
' padded to 48 bytes. Multi-byte values go to and from the driver in little-endian order through
' the WordToByte, DWordToByte, ByteToWord and ByteToDWord helpers.
Option Explicit On

Imports System


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Outside MakerMode, moving on needs the auto gain estimation to have reached ALL_FINISH and
    ''' the write button to have set GainWrite_flg. Because the condition uses Or rather than
    ''' OrElse, Comparison_Amp always runs, with its driver traffic and message boxes, even in
    ''' MakerMode.
    ''' </summary>
    Private Sub Btn_Graph_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Graph_Next.Click
        '調整結果から、スケール・方向確定画面への遷移　（画面環境から、コマンド未使用）

        If MakerMode = False Then
            If CurAutoSetState <> CurAutoSetMode.ALL_FINISH Then
                MsgBox("Please estimate the gain.")
                Exit Sub
            End If

            If GainWrite_flg = False Then
                MsgBox("Please press the write button.")
                Exit Sub
            End If
        End If

        ' TbxRcvScale3 can be edited only when the second entry (index 1) of P_9_20_Cmbox is
        ' selected, and it is grayed out for every other selection.
        If Comparison_Amp() Or MakerMode Then '現在接続中のアンプと、このプログラムで扱うアンプの比較
            If P_9_20_Cmbox.SelectedIndex <> 1 Then
                TbxRcvScale3.BackColor = Color.FromKnownColor(KnownColor.Control)
                TbxRcvScale3.Enabled = False
            Else
                TbxRcvScale3.BackColor = Color.FromKnownColor(KnownColor.Window)
                TbxRcvScale3.Enabled = True
            End If
            Panel_Graph_Result.Visible = False
            Panel_ScaleComutation.Visible = True
            'レーベルSTEPの背景色を設定"
            Lbl_Step1.BackColor = Color.DarkGray
            Lbl_Step1.ForeColor = Color.LightGray
            Lbl_Step2.BackColor = Color.DarkGray
            Lbl_Step2.ForeColor = Color.LightGray
            Lbl_Step3.BackColor = Color.LightGreen
            Lbl_Step3.ForeColor = Color.Black
            Lbl_Finish.BackColor = Color.DarkGray
            Lbl_Finish.ForeColor = Color.LightGray
        End If

    End Sub

    ''' <summary>
    ''' Does the reverse of Btn_Graph_Next_Click by showing the result panel again and highlighting
    ''' step 2 instead of step 3.
    ''' </summary>
    Private Sub Btn_Scale_Previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Scale_Previous.Click
        '調整結果へ戻る　（画面遷移のみであり、コマンド未使用）
        Panel_Graph_Result.Visible = True
        Panel_ScaleComutation.Visible = False
        Lbl_Step1.BackColor = Color.DarkGray
        Lbl_Step1.ForeColor = Color.LightGray
        Lbl_Step2.BackColor = Color.LightGreen
        Lbl_Step2.ForeColor = Color.Black
        Lbl_Step3.BackColor = Color.DarkGray
        Lbl_Step3.ForeColor = Color.LightGray
        Lbl_Finish.BackColor = Color.DarkGray
        Lbl_Finish.ForeColor = Color.LightGray

    End Sub

    ''' <summary>
    ''' No return type is declared, so the result is an Object that holds False until every check
    ''' passes. Every failure path releases the execution right and disconnects, except when the
    ''' lock itself fails. On success the lock taken by COM_Lock(True) is still held, because this
    ''' function never calls COM_Lock(False) on that path.
    ''' </summary>
    Private Function Comparison_Amp() '現在接続中のアンプと、このプログラムで扱うアンプの比較
        Dim res_buf As List(Of Byte)
        Dim send_buf As List(Of Byte)

        Comparison_Amp = False

        'コマンド　使用禁止中か？
        If Usb.Connection = False Then
            '           上位装置による通信が無効か？
            MsgBox("Communication error." & ControlChars.CrLf & _
                 "Please press the button to start the driver.", MsgBoxStyle.Critical)
            Exit Function
        End If
        If COM_Lock(True) = False Then
            '           上位装置による通信が無効を、"有効"に設定する事が失敗か？
            MsgBox("Communication error." & ControlChars.CrLf & _
                 "Please press the button to start the driver.", MsgBoxStyle.Critical)
            Exit Function       '※冒頭で使用禁止がかかっているので、Disconnectionしない
        End If
        'Para0x0900～　モデルコード及び通信コードを取得
        send_buf = New List(Of Byte)
        res_buf = New List(Of Byte)
        ' The first two response bytes of command 9 must both be zero. Any other value is reported
        ' as an error on the driver.
        If Usb.DriverAccess(9, 0, send_buf, res_buf) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Exit Function
        End If
        If res_buf(0) <> 0 Or res_buf(1) <> 0 Then
            MsgBox("Check the error occurrence on the driver.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Exit Function
        End If
        ' The first 12 bytes of the command 80 response are compared one by one with
        ' Amp_ModelCode, and the first mismatch ends the check.
        If Usb.DriverAccess(80, 0, send_buf, res_buf) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Exit Function
        End If
        For i As Integer = 0 To 11
            If Amp_ModelCode(i) <> res_buf(i) Then
                MsgBox("Are connected to different amplifiers.", MsgBoxStyle.OkOnly)
                COM_Lock(False)
                Usb.Disconnection()
                Exit Function
            End If
        Next

        ' res_buf is emptied before command 160 so that indexes 0 to 3 of its response are
        ' compared with Amp_SerialCode.
        res_buf.Clear()
        If Usb.DriverAccess(160, 0, send_buf, res_buf) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Exit Function
        End If

        For i As Integer = 0 To 3
            If Amp_SerialCode(i) <> res_buf(i) Then
                MsgBox("Are connected to different amplifiers.", MsgBoxStyle.OkOnly)
                COM_Lock(False)
                Usb.Disconnection()
                Exit Function
            End If
        Next

        Return True

    End Function


    Private Sub Btn_IniPara_Read_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_IniPara_Read.Click
        '初期パラメータの読込　（コマンド使用はDspParas_Ini関数内で使用）

        DspParas_Ini()

    End Sub

    Private Sub Btn_tuuning_config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_tuuning_config.Click
        '応答設定パネルの呼び出し　（画面遷移のみであり、コマンド未使用）

        Panel_Graph_Result.Visible = False

        Panel_Tuuning_config.Visible = True

    End Sub

    Private Sub Btn_back_tuuning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_back_tuuning.Click
        '応答設定パネルから前の画面に戻る　（画面遷移のみであり、コマンド未使用）
        Panel_Graph_Result.Visible = True
        Panel_Tuuning_config.Visible = False

    End Sub

    Private Sub Btn_back_direction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_back_direction.Click
        '方向設定パネルから前の画面に戻る　（画面遷移のみであり、コマンド未使用）

        Panel_ScaleComutation.Visible = True
        Panel_direction_config.Visible = False

    End Sub

    Private Sub Btn_direction_config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_direction_config.Click
        '方向設定パネルの呼び出し　（画面遷移のみであり、コマンド未使用）

        Panel_ScaleComutation.Visible = False
        Panel_direction_config.Visible = True

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button that turns off and the button that turns on, so
    ''' only the newly checked one writes its preset to NudSndScale4. The three presets 0, 360 and
    ''' 180 all pass the range check in NudSndScale4_ValueLeave.
    ''' </summary>
    Private Sub Rdobtn_standard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdobtn_standard.CheckedChanged
        'ラジオボタンの「択一的」設定　及び　対応する値をテキストボックスへ設定
        If Rdobtn_standard.Checked = True Then
            NudSndScale4.Value = 0
        End If
    End Sub

    Private Sub Rdobtn_short1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdobtn_short1.CheckedChanged
        'ラジオボタンの「択一的」設定　及び　対応する値をテキストボックスへ設定
        If Rdobtn_short1.Checked = True Then
            NudSndScale4.Value = 360
        End If
    End Sub

    Private Sub Rdobtn_short2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdobtn_short2.CheckedChanged
        'ラジオボタンの「択一的」設定　及び　対応する値をテキストボックスへ設定
        If Rdobtn_short2.Checked = True Then
            NudSndScale4.Value = 180
        End If
    End Sub


    Private Sub Chkbx_gain_individual_settings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chkbx_gain_individual_settings.CheckedChanged
        '「比例ゲイン」　「積分ゲイン」テキストボックスの読取り専用の切り替え　（画面環境のみであり、コマンド未使用）
        Txtbx_Cur_prop_gain2.ReadOnly = Not (Chkbx_gain_individual_settings.Checked)
        Txtbx_Cur_inte_gain2.ReadOnly = Not (Chkbx_gain_individual_settings.Checked)
    End Sub

    ''' <summary>
    ''' When the stop pulse is set automatically, the manual entry NudSndScale3 is disabled so that
    ''' it cannot be changed.
    ''' </summary>
    Private Sub chkbx_AutoSetStopPulse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbx_AutoSetStopPulse.CheckedChanged
        'パルスマスク距離（手動設定）の「1ピッチ内最大パルス数」テキストボックスの表示の切り替え　（画面環境のみであり、コマンド未使用）
        NudSndScale3.Enabled = Not (chkbx_AutoSetStopPulse.Checked)
    End Sub

    Private Sub chkbx_s2_AutoSetStopPulse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbx_s2_AutoSetStopPulse.CheckedChanged
        'パルスマスク距離（手動設定）の「1ピッチ内最大パルス数」テキストボックスの読取り専用の設定の切り替え　（画面環境のみであり、コマンド未使用）
        txtbx_ause_m4_D4.Enabled = Not (chkbx_s2_AutoSetStopPulse.Checked)
    End Sub

    ''' <summary>
    ''' Values from 1 to 179 are rejected on leaving the control, and focus is put back on it, so
    ''' the user must correct the value before moving on. A value of 0, or of 180 and above, passes
    ''' this check.
    ''' </summary>
    Private Sub NudSndScale4_ValueLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NudSndScale4.Leave
        '「[デバイス]CS変化量」　の値設定が正常か？
        If NudSndScale4.Value > 0 And NudSndScale4.Value < 180 Then
            MsgBox("[Amount of CS change] range of 180 to 720 or 0. ", MsgBoxStyle.Critical)
            Me.ActiveControl = NudSndScale4
        End If

    End Sub

    ''' <summary>
    ''' Sends one byte, 1 to take the execution right or 0 to release it. It returns False without a
    ''' message when the transfer fails, and shows an execution right error when the last response
    ''' byte is not zero.
    ''' </summary>
    Private Function COM_Lock(ByVal mode As Boolean) As Boolean
        '   上位装置による通信を有効化/無効化する（コマンド番号　369）
        Dim send_buf As List(Of Byte)
        Dim rcv_buf As List(Of Byte)

        COM_Lock = False
        send_buf = New List(Of Byte)
        rcv_buf = New List(Of Byte)
        If mode = True Then
            send_buf.Add(1)
        Else
            send_buf.Add(0)
        End If
        If Usb.DriverAccess(369, 0, send_buf, rcv_buf) = False Then
            Exit Function
        End If
        If rcv_buf(rcv_buf.Count - 1) <> 0 Then
            MsgBox("Execution right error.", MsgBoxStyle.Critical)
            Exit Function
        End If
        Return True

    End Function

    ''' <summary>
    ''' Sends command 39 with no data. The last response byte is treated as the driver's error code,
    ''' and any value other than 0 is shown to the user and makes the function return False.
    ''' </summary>
    Private Function COM_EEPUser() As Boolean
        'EEPへ書き込み（コマンド番号　39）
        Dim send_buf As List(Of Byte)
        Dim rcv_buf As List(Of Byte)
        Dim ErrorMsg As Byte

        COM_EEPUser = False
        send_buf = New List(Of Byte)
        rcv_buf = New List(Of Byte)
        If Usb.DriverAccess(39, 0, send_buf, rcv_buf) = False Then
            MsgBox("Abnormal response of the driver.", MsgBoxStyle.Critical)
            Exit Function
        End If
        ErrorMsg = rcv_buf(rcv_buf.Count - 1)
        If ErrorMsg <> 0 Then
            MsgBox("ErrorMSG = " & ErrorMsg & ControlChars.CrLf & "Abnormal response of the driver.", MsgBoxStyle.Critical)
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' Each parameter adds its 2-byte ID (Assortment, No) to send_buf, and a request is sent when
    ''' 16 bytes (eight IDs) have built up or the last parameter is reached. Results are written
    ''' back into paras in place, and the function returns False at the first failed batch.
    ''' </summary>
    Private Function COM_RecvUserParas(ByRef paras() As Para) As Boolean
        ' ユーザーパラメータ（任意のパラメータ）の取得 （コマンド番号　4215）
        Dim send_buf As List(Of Byte)
        Dim rcv_buf As List(Of Byte)
        Dim ParaCount As Integer
        Dim ReqCount As Integer
        Dim Offset As Integer
        Dim BufCount As Integer
        Dim i As Integer
        Dim j As Integer

        COM_RecvUserParas = False
        send_buf = New List(Of Byte)
        rcv_buf = New List(Of Byte)
        ParaCount = 0

        For i = ParaCount To paras.Length - 1
            send_buf.Add(paras(i).Assortment)
            send_buf.Add(paras(i).No)
            If send_buf.Count Mod 16 <> 0 AndAlso i <> paras.Length - 1 Then Continue For
            ReqCount = send_buf.Count
            ' Offset is the index of the first parameter in the current batch. For example, with
            ' 10 parameters, at i = 7 ReqCount is 16 and Offset is 7 - 7 = 0, and at i = 9
            ' ReqCount is 4 and Offset is 9 - 1 = 8. ReqCount is always even, so the division is
            ' exact.
            Offset = CInt(i - (ReqCount / 2 - 1))
            If Offset < 0 Then Offset = 0  '余計な要求を省くため
            If COM_RecvUserParas2(send_buf, rcv_buf) = False Then Exit Function
            ' Only as many 16-byte records are read as IDs were requested, so the records for the
            ' padding IDs are ignored. Each record holds the ID (2 bytes), Value, Min and Max (4
            ' bytes each, little-endian) and Attr (2 bytes), and it is stored only when the echoed
            ' ID matches the expected parameter.
            For j = 0 To ReqCount \ 2 - 1
                BufCount = 16 * j
                If paras(Offset).Assortment = rcv_buf(BufCount) AndAlso paras(Offset).No = rcv_buf(BufCount + 1) Then
                    paras(Offset).Value = ByteToDWord(rcv_buf(BufCount + 2), rcv_buf(BufCount + 3), rcv_buf(BufCount + 4), rcv_buf(BufCount + 5))
                    paras(Offset).Min = ByteToDWord(rcv_buf(BufCount + 6), rcv_buf(BufCount + 7), rcv_buf(BufCount + 8), rcv_buf(BufCount + 9))
                    paras(Offset).Max = ByteToDWord(rcv_buf(BufCount + 10), rcv_buf(BufCount + 11), rcv_buf(BufCount + 12), rcv_buf(BufCount + 13))
                    paras(Offset).Attr = ByteToWord(rcv_buf(BufCount + 14), rcv_buf(BufCount + 15))
                End If
                Offset += 1
            Next
            send_buf.Clear()
        Next

        Return True

    End Function

    ''' <summary>
    ''' Works like COM_RecvUserParas, but the entry with Assortment 9 and No 30 is never requested,
    ''' so its fields in paras are not updated here.
    ''' </summary>
    Private Function COM_RecvUserParas_9_30_Disen(ByRef paras() As Para) As Boolean
        ' ユーザーパラメータ（任意のパラメータ）の取得 --- 「偏平角」と「極間ピッチ」対応（コマンド番号　4215）
        Dim send_buf As List(Of Byte)
        Dim rcv_buf As List(Of Byte)
        Dim ParaCount As Integer
        Dim ReqCount As Integer
        Dim Offset As Integer
        Dim BufCount As Integer
        Dim i, j As Integer
        Dim distinc As Boolean

        COM_RecvUserParas_9_30_Disen = False
        send_buf = New List(Of Byte)
        rcv_buf = New List(Of Byte)
        ParaCount = 0
        distinc = False
        For i = ParaCount To paras.Length - 1
            If paras(i).Assortment = 9 And paras(i).No = 30 Then
                distinc = True
                Continue For
            End If
            send_buf.Add(paras(i).Assortment)
            send_buf.Add(paras(i).No)
            If send_buf.Count Mod 16 <> 0 AndAlso i <> paras.Length - 1 Then Continue For
            ReqCount = send_buf.Count
            ' A batch that skipped the (9,30) entry covers one more array index than it has IDs,
            ' so its first index moves back by one. For example, if (9,30) is at index 13, the
            ' second batch is flushed at i = 16 and Offset = 16 - 1 - 7 = 8.
            If distinc = True Then
                Offset = CInt(i - 1 - (ReqCount / 2 - 1)) '1 - が、「極間ピッチ」
            Else
                Offset = CInt(i - (ReqCount / 2 - 1))
            End If
            If Offset < 0 Then Offset = 0  '余計な要求を省くため
            If COM_RecvUserParas2(send_buf, rcv_buf) = False Then Exit Function
            For j = 0 To ReqCount \ 2 - 1
                BufCount = 16 * j
                If paras(Offset).Assortment = rcv_buf(BufCount) AndAlso paras(Offset).No = rcv_buf(BufCount + 1) Then
                    paras(Offset).Value = ByteToDWord(rcv_buf(BufCount + 2), rcv_buf(BufCount + 3), rcv_buf(BufCount + 4), rcv_buf(BufCount + 5))
                    paras(Offset).Min = ByteToDWord(rcv_buf(BufCount + 6), rcv_buf(BufCount + 7), rcv_buf(BufCount + 8), rcv_buf(BufCount + 9))
                    paras(Offset).Max = ByteToDWord(rcv_buf(BufCount + 10), rcv_buf(BufCount + 11), rcv_buf(BufCount + 12), rcv_buf(BufCount + 13))
                    paras(Offset).Attr = ByteToWord(rcv_buf(BufCount + 14), rcv_buf(BufCount + 15))
                End If
                '"偏平角"と"極間ピッチ"の要求を入れ替える
                If (distinc = True And Offset = 12) Then
                    Offset = Offset + 2
                    distinc = False
                Else
                    Offset += 1
                End If
            Next
            send_buf.Clear()
        Next

        Return True

    End Function

    ''' <summary>
    ''' send_buf is a List, so the padding added here also changes the caller's list, which the
    ''' caller then clears. Short requests are filled with &amp;HFF up to 16 bytes. For example, a
    ''' 4-byte request (two IDs) gets 12 bytes of &amp;HFF.
    ''' </summary>
    Private Function COM_RecvUserParas2(ByVal send_buf As List(Of Byte), ByRef rcv_buf As List(Of Byte)) As Boolean
        ' ユーザーパラメータ（任意のパラメータ）の取得（コマンド番号　4215）　※COM_RecvUserParasから呼ばれる
        Dim ErrorMsg As Byte
        '   ダミーデータの追加
        If send_buf.Count < 16 Then
            For i As Integer = send_buf.Count To 15
                send_buf.Add(&HFF)
            Next
        End If

        If Usb.DriverAccess(4215, 0, send_buf, rcv_buf) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            Exit Function
        End If

        ' The last response byte is the driver's error code, and 0 means success.
        ErrorMsg = rcv_buf(rcv_buf.Count - 1)
        If ErrorMsg <> 0 Then
            MsgBox("ErrorMSG = " & ErrorMsg & ControlChars.CrLf & "Abnormal response of the driver.", MsgBoxStyle.Critical)
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' Each entry is 6 bytes: Assortment, No and the 4-byte little-endian Value. A frame is sent
    ''' when 48 bytes (eight entries) have built up or the last parameter is added. paras is only
    ''' read here, and the function returns False at the first failed frame.
    ''' </summary>
    Private Function COM_SendUserParas(ByRef paras() As Para) As Boolean
        ' ユーザーパラメータ（任意のパラメータ）の設定　（コマンド番号　12423）
        Dim send_buf As List(Of Byte)
        Dim rcv_buf As List(Of Byte)
        Dim BufCount As Integer
        Dim i, j As Integer

        COM_SendUserParas = False
        send_buf = New List(Of Byte)
        rcv_buf = New List(Of Byte)
        BufCount = paras.Length - 1
        j = 0
        For i = j To BufCount
            send_buf.Add(paras(i).Assortment)
            send_buf.Add(paras(i).No)
            DWordToByte(paras(i).Value, send_buf)
            If send_buf.Count Mod 48 <> 0 AndAlso i <> BufCount Then Continue For
            If COM_SendUserParas2(send_buf, rcv_buf) = False Then Exit Function
            send_buf.Clear()
        Next

        Return True

    End Function

    ''' <summary>
    ''' Short frames are padded with whole 6-byte dummy entries (FF FF 00 00 00 00) until they reach
    ''' 48 bytes. For example, 18 bytes (three entries) gives Count \ 6 = 3, so the loop from 3 to 7
    ''' adds five entries and the frame becomes 48 bytes.
    ''' </summary>
    Private Function COM_SendUserParas2(ByVal send_buf As List(Of Byte), ByRef rcv_buf As List(Of Byte)) As Boolean
        ' ユーザーパラメータ（任意のパラメータ）の設定　（コマンド番号　12423）　※　COM_SendUserParasから呼ばれる
        Dim ErrorMsg As Byte

        '   ダミーデータの追加
        If send_buf.Count < 48 Then
            For i As Integer = send_buf.Count \ 6 To 7
                send_buf.Add(&HFF)
                send_buf.Add(&HFF)
                send_buf.Add(&H0)
                send_buf.Add(&H0)
                send_buf.Add(&H0)
                send_buf.Add(&H0)
            Next
        End If

        If Usb.DriverAccess(12423, 0, send_buf, rcv_buf) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            Exit Function
        End If

        ErrorMsg = rcv_buf(rcv_buf.Count - 1)
        If ErrorMsg <> 0 Then
            MsgBox("ErrorMSG = " & ErrorMsg & ControlChars.CrLf & "Abnormal response of the driver.", MsgBoxStyle.Critical)
            Exit Function
        End If

        Return True

    End Function
    ''' <summary>
    ''' Appends the two bytes of W with the low byte first, for values from 0 to &amp;HFFFF. For
    ''' example, &amp;H1234 is formatted as "1234", and the loop takes the pairs from the right, so
    ''' 34 is added and then 12.
    ''' </summary>
    Private Sub WordToByte(ByVal W As Integer, ByRef B As List(Of Byte))
        Dim s As String
        Dim x As Integer

        'レジスタアドレス部をリトルエンディアンに並び替える。
        '（コマンド命令群や送信データ部はビッグエンディアン）
        s = W.ToString("X4")
        For x = s.Length - 2 To 0 Step -2
            Dim sub_s As String
            sub_s = s.Substring(x, 2)
            B.Add(CByte(Integer.Parse(sub_s, Globalization.NumberStyles.HexNumber)))
        Next

    End Sub

    ''' <summary>
    ''' Appends the four bytes of DW with the least significant byte first. For example,
    ''' &amp;H12345678 gives 78 56 34 12. Negative values are formatted as 8-digit two's complement
    ''' hex, so -1 gives FF FF FF FF.
    ''' </summary>
    Private Sub DWordToByte(ByVal DW As Integer, ByRef B As List(Of Byte))
        Dim s As String
        Dim x As Integer

        'データ部をリトルエンディアンに並び変える
        '（コマンド命令群や送信データ部はビッグエンディアン）
        s = DW.ToString("X8")
        For x = s.Length - 2 To 0 Step -2
            Dim sub_s As String
            sub_s = s.Substring(x, 2)
            B.Add(CByte(Integer.Parse(sub_s, Globalization.NumberStyles.HexNumber)))
        Next

    End Sub
    ''' <summary>
    ''' Builds the hex text with the high byte first and parses it. For example, LL = &amp;H34 and
    ''' LH = &amp;H12 give "1234", which is 4660. The result is always in the range 0 to 65535.
    ''' </summary>
    Private Function ByteToWord(ByVal LL As Byte, ByVal LH As Byte) As Integer
        Dim s As String

        s = LH.ToString("X2") & LL.ToString("X2")
        Return Integer.Parse(s, Globalization.NumberStyles.HexNumber)

    End Function
    ''' <summary>
    ''' Puts the bytes together in the order HH HL LH LL. Int32.Parse reads hex text as two's
    ''' complement, so an HH of &amp;H80 or more gives a negative Integer. For example, four
    ''' &amp;HFF bytes give -1.
    ''' </summary>
    Private Function ByteToDWord(ByVal LL As Byte, ByVal LH As Byte, ByVal HL As Byte, ByVal HH As Byte) As Integer
        Dim s As String

        s = HH.ToString("X2") & HL.ToString("X2") & LH.ToString("X2") & LL.ToString("X2")
        Return Integer.Parse(s, Globalization.NumberStyles.HexNumber)

    End Function


    ''' <summary>
    ''' Offers a CSV file name made from the digits of DateString (month, day and year, with the
    ''' hyphens removed) followed by the two-digit hour, minute and second, in the application
    ''' folder. write_debug_data is called only when the user confirms with OK.
    ''' </summary>
    Private Sub Mnu_SaveData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_SaveData.Click

        Dim fd As New SaveFileDialog
        Dim iniPath As String

        iniPath = My.Application.Info.DirectoryPath.ToString

        'はじめのファイル名を指定する
        fd.FileName = String.Concat(Replace(DateString, "-", ""),
                                     (String.Format("{0:D2}", TimeOfDay.Hour)),
                                     (String.Format("{0:D2}", TimeOfDay.Minute)),
                                     (String.Format("{0:D2}", TimeOfDay.Second)),
                                     ".csv")

        '  初期表示するディレクトリを指定する
        fd.InitialDirectory = iniPath

        'ファイルフィルタ
        fd.Filter = "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"

        '初期表示フィルタ指定
        fd.FilterIndex = 1

        'タイトルを設定する
        fd.Title = "保存先のファイルを選択してください"

        'ダイアログボックスを閉じる前にカレントディレクトリを復元する
        fd.RestoreDirectory = True

        '既に存在するファイル名を指定したときに警告する。
        '既定値はTrue
        fd.OverwritePrompt = True

        '存在しないパスが指定されたときに警告を表示する
        '既定値はTrue
        fd.CheckPathExists = True

        'ダイアログボックスを表示する
        If fd.ShowDialog() = DialogResult.OK Then
            'OKボタンがクリックされたとき
            write_debug_data((fd.FileName))
        End If
    End Sub

    Private Sub chkbx_set_pole_pitch_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    chkbx_set_pole_pitch_sel.CheckedChanged


        ' Exactly one of the two fields is active at a time. The inactive one is set to 0, and the
        ' active one is filled from Comparison_para. P_9_02 is scaled by 10 to the power DecP
        ' (Value 1234 with DecP 2 shows as 12.34), while P_9_30 takes the raw Value of entry 13.
        If chkbx_set_pole_pitch_sel.Checked Then
            P_9_30_Txtbx.Enabled = False
            P_9_30_Txtbx.Text = CStr(0)
            P_9_02_Txtbx.Text = CStr(Comparison_para(3).Value / Math.Pow(10, Comparison_para(3).DecP))
            P_9_02_Txtbx.Enabled = True

            ' Both leave handlers are called so that each field is processed with its new text
            ' right away, without waiting for a focus change.
            Call P_9_02_Txtbx_TextLeave(sender, e)
            Call P_9_30_Txtbx_Leave(sender, e)

            ' After the leave handlers have run, the box that was just disabled gets its normal
            ' window background back.
            P_9_30_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Window)
        Else
            P_9_30_Txtbx.Enabled = True
            P_9_02_Txtbx.Text = CStr(0)
            P_9_30_Txtbx.Text = CStr(Comparison_para(13).Value)
            P_9_02_Txtbx.Enabled = False

            Call P_9_02_Txtbx_TextLeave(sender, e)
            Call P_9_30_Txtbx_Leave(sender, e)

            P_9_02_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

        ' The labels follow the active field: Label64 and P_9_30_Lbl are enabled in the unchecked
        ' (P_9_30) mode, and P_9_02_Lbl in the checked mode.
        Label64.Enabled = Not chkbx_set_pole_pitch_sel.Checked
        P_9_30_Lbl.Enabled = Not chkbx_set_pole_pitch_sel.Checked
        P_9_02_Lbl.Enabled = chkbx_set_pole_pitch_sel.Checked
    End Sub

    Private Sub btn_2nd_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2nd_next.Click

        ' Only acts while the gain-tuning sub-panel is hidden. It swaps the FFT settings for the
        ' gain-tuning view, hides this button, and redraws with WAVE_Creater.
        If SubPanel_Graph_GainTuning.Visible = False Then
            btn_2nd_next.Visible = False
            Debug_SubPanel_FFT_Set.Visible = False
            SubPanel_Graph_GainTuning.Visible = True
            WAVE_Creater()
        End If
    End Sub

    Private Sub btn_2nd_previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2nd_previous.Click

        ' This button has two jobs. From the FFT view it leaves the results panel for the
        ' initial-parameter panel. From the gain-tuning view it goes back to the FFT view and
        ' redraws with FFT_Creater.
        If SubPanel_Graph_GainTuning.Visible = False Then
            Panel_Graph_Result.Visible = False
            Panel_IniPara.Visible = True
        Else
            Debug_SubPanel_FFT_Set.Visible = True
            SubPanel_Graph_GainTuning.Visible = False
            btn_2nd_next.Visible = True
            FFT_Creater()
        End If

    End Sub


    Private Sub Chkbx_Manual_Gain_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chkbx_Manual_Gain_Enable.CheckedChanged

        ' Manual gain tuning is allowed only after auto estimation has reached ALL_FINISH, or in
        ' MakerMode.
        If CurAutoSetState = CurAutoSetMode.ALL_FINISH Or MakerMode Then
            Grp_Manual_GainTune.Enabled = Chkbx_Manual_Gain_Enable.Checked
        Else
            If Chkbx_Manual_Gain_Enable.Checked Then

                ' Clearing the box raises CheckedChanged again. That second call finds the box
                ' unchecked and does nothing, so the message box appears only once.
                Chkbx_Manual_Gain_Enable.Checked = False

                MsgBox("Please estimate the gain.")
            End If
        End If

    End Sub


End Class
