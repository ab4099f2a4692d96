' Part of the main form that handles the drive-gain test. It writes a Shift_JIS, comma-separated
' debug dump of parameters, FFT data, current waveforms and error history. It filters and clamps
' the numeric text boxes: each TextChanged handler strips disallowed characters, and the matching
' Leave handler parses the text and clamps it to a range. It also resets chart zoom. It starts the
' Q-axis voltage-detection and FFT sequences after a confirmation dialog: each locks the COM link,
' sets CurAutoSetState, disables the controls that could start another run, and enables
' Timer_CurLoopDatPol.
Imports System.Text
Imports System.Windows.Forms.DataVisualization.Charting
Imports MotorAutoSetup.CalculationClass

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "デバッグデータ取り込み"
    ''' <summary>
    ''' デバッグデータ書き込み
    ''' </summary>
    ''' <param name="SaveFilePath">保存ファイル名</param>
    ''' <remarks></remarks>
    Private Sub write_debug_data(ByVal SaveFilePath As String)   ' デバッグデータをSaveFilePathに書き込む
        ' Declared outside the Try so the Catch block can dispose a writer that was opened before
        ' the failure.
        Dim dataOut As System.IO.StreamWriter = Nothing
        Try
            Dim shiftJisEnc As Encoding = Encoding.GetEncoding("Shift_JIS")
            ' False means an existing file at SaveFilePath is overwritten, not appended to.
            dataOut = New System.IO.StreamWriter(SaveFilePath, False, shiftJisEnc)
            dataOut.Write("MotorAutoSetUp  " + String.Format("Version {0}", My.Application.Info.Version.ToString) + ",")      'AutoSetupのバージョン
            ' The model code bytes are decoded with code page 932, the same Shift_JIS encoding as
            ' the file, then closed with a comma field separator.
            dataOut.Write(Encoding.GetEncoding(932).GetString(Amp_ModelCode) + ",")       ' CSV用
            ' Each serial byte is written as a decimal number with no separator between bytes, so
            ' bytes 12 and 3 come out as 123.
            For Dt = 0 To Amp_SerialCode.Length - 1
                dataOut.Write(CInt(Amp_SerialCode(Dt)))
            Next Dt
            dataOut.Write(vbCrLf)     'ドライバゲインテストSetup2
            ' Each parameter row is "Pr.xxx = ,value", and the first three rows carry a second
            ' pair. Most values come from SndPara_ini by index; Pr.326, Pr.913, Pr.914 and Pr.921
            ' are taken from the text boxes as currently shown.
            dataOut.Write("Pr.323 = ," & SndPara_ini(0).Value & ",Pr.013 = ," & SndPara_ini(11).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.326 = ," & TbxRcvScale1.Text & ",Pr.615 = ," & SndPara_ini(12).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.900 = ," & SndPara_ini(1).Value & ",Pr.930 = ," & SndPara_ini(13).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.901 = ," & SndPara_ini(2).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.902 = ," & SndPara_ini(3).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.903 = ," & SndPara_ini(4).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.904 = ," & SndPara_ini(5).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.905 = ," & SndPara_ini(6).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.906 = ," & SndPara_ini(7).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.907 = ," & SndPara_ini(8).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.910 = ," & SndPara_ini(9).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.913 = ," & Txtbx_Cur_prop_gain2.Text & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.914 = ," & Txtbx_Cur_inte_gain2.Text & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.920 = ," & SndPara_ini(10).Value & vbCrLf)     'ドライバゲインテストSetup2
            dataOut.Write("Pr.921 = ," & TbxRcvScale3.Text & vbCrLf)     'ドライバゲインテストSetup2
            ' Q-axis detection rating followed by the three FFT material inputs, each labelled by
            ' a short tag.
            dataOut.Write("QD," & Qaxis_voltage_detection_rating & ",SA," & Txtbx_FftMaterial1.Text _
            & ",OS," & Txtbx_FftMaterial2.Text & ",SR," & Txtbx_FftMaterial3.Text)   'ドライバゲインテストSetup2
            dataOut.Write(vbCrLf)
            dataOut.Write("Current proporational gain," & Txtbx_Cur_prop_gain.Text & ",Current integrative," & Txtbx_Cur_inte_gain.Text _
            & ",Rated motor effective current," & Arms & ",P-N Voltage," & PN_V & ",Actual proporational," & Txtbx_Cur_prop_gain2.Text _
            & ",Actual integrative," & Txtbx_Cur_inte_gain2.Text)   'ドライバゲインテストSetup2
            dataOut.Write(vbCrLf)
            ' Commas in the inductance and resistance text are turned into periods, so a decimal
            ' comma cannot split the value into two CSV fields.
            dataOut.Write("MPI," & Replace(txtbx_inductance.Text, ",", ".") & ",MPR," & _
                          Replace(txtbx_r.Text, ",", ".") & ",Carrier," & Carrier & ",Tuning ratio," & _
                          NumericUpDown1.Value)
            dataOut.Write(vbCrLf)
            Dim Dvf As Short
            Dim RValue As Integer
            ' 0 to &HFFF gives 4096 FREQ DATA rows, numbered 0001 to 4096 in the output.
            For i1 As Integer = 0 To &HFFF Step 1       'ドライバゲインテストSetup2
                ' Bit 0 of each raw word is written as its own flag column.
                Dvf = CShort(RD.RBuf(i1) And &H1)   'ドライバゲインテストSetup2
                RValue = RD.RBuf(i1)
                ' The remaining value is the raw word halved with truncating integer division.
                ' Words below 2 are first reduced by 1: raw 7 gives 3, raw 1 gives 0, raw -3
                ' becomes -4 and gives -2.
                If RValue < 2 Then
                    RValue -= 1
                End If
                RValue \= 2
                ' The hex column keeps the last four hex digits, so 0x1F prints as 001F. The
                ' frequency is divided by (Txtbx_FftMaterial3 + 1); its Leave handler clamps it to
                ' 0..7, giving a divisor of 1..8. Non-numeric text there makes CInt throw, which
                ' ends in the Catch.
                Dim M = "FREQ DATA," & Format(i1 + 1, "0000") & "," & CStr(Dvf) & "," & CStr(RValue) & _
                            ",#0x" & Strings.Right("0000" & Hex(RD.RBuf(i1)), 4) & _
                            ",FFT DATA," & Replace(CStr(m_fdLoad.GetFreq(i1) / (CInt(Txtbx_FftMaterial3.Text) + 1)), ",", ".") & _
                            "," & Replace(CStr(m_fdLoad.GetData(0, i1)), ",", ".") & "," & Replace(CStr(m_fdLoad.GetData(1, i1)), ",", ".") _
                            & ",O data&U data," & Replace(CStr(RD.IBuf(i1)), ",", ".") & "," & Replace(CStr(RD.OBuf(i1)), ",", ".")
                dataOut.Write(M)      'ドライバゲインテストSetup2
                ' Every row except the last (i1 = &HFFF) gets a trailing comma before the line
                ' break.
                If &HFFF > i1 Then
                    dataOut.Write(Chr(&H2C))     ' なんでだろう？無駄？
                End If
                dataOut.Write(vbCrLf)      'ドライバゲインテストSetup2
            Next i1
            dataOut.Write(",")     'ドライバゲインテストSetup2
            dataOut.Write(vbCrLf)
            dataOut.Write("Measured current data,Measurement proporational," + Measurement_proporational + _
                          ",Measurement integrative," + Measurement_integrative)
            dataOut.Write(vbCrLf)
            dataOut.Write("No,Actual current,Command current")
            dataOut.Write(vbCrLf)
            ' 0 to &H3FF gives 1024 rows of actual and command current from m_wdLoad channels 0
            ' and 1. These rows are numbered from 0, unlike the FREQ rows.
            For i2 As Integer = 0 To &H3FF Step 1       'ドライバゲインテストSetup2
                Dim M = CStr(i2) + "," + _
                            Replace(CStr(m_wdLoad.GetData(0, i2)), ",", ".") + "," + _
                            Replace(CStr(m_wdLoad.GetData(1, i2)), ",", ".")
                dataOut.Write(M)      'ドライバゲインテストSetup2
                dataOut.Write(vbCrLf)      'ドライバゲインテストSetup2
            Next i2
            dataOut.Write(vbCrLf)
            dataOut.Write("S3FC," & Dir_fail_count & ",S3MoreInfomation," & Retry_more_infomation(0) & "," & _
                          Retry_more_infomation(1) & "," & Retry_more_infomation(2) & "," & Retry_more_infomation(3) & _
                          ",10Electricalangle," & Ten_Electrical_angle)    'ドライバゲインテストSetup2
            ' Disp_GainTunefail_count is copied from GainTune_fail_count just before the Q-voltage
            ' button resets that count. This field therefore holds the count as it stood before
            ' the latest detection run.
            dataOut.Write(vbCrLf & "S2FC," & CStr(Disp_GainTunefail_count))    'ドライバゲインテストSetup2
            dataOut.Write(vbCrLf & vbCrLf)
            'エラー履歴追加
            dataOut.Write("New error history.," & CStr(New_History_Point) + vbCrLf)
            ' An empty last slot is treated as a history that has not wrapped, so slots
            ' 0..New_History_Point are written. Otherwise slots 0..255 are written in index order,
            ' not oldest-first.
            If Error_History(Error_History.Length - 1) = "" Then
                For History_Count = 0 To New_History_Point
                    dataOut.Write(Error_History(History_Count) + ",")
                Next
            Else
                For History_Count = 0 To 255
                    dataOut.Write(Error_History(History_Count) + ",")
                Next
            End If

            dataOut.Write(vbCrLf)

            ' Close flushes the buffered text; without it the tail of the file could be lost.
            dataOut.Close()
        Catch ex As Exception
            ' Any exception, including the CInt or an index error above, only releases the file
            ' and shows one generic message. Whatever was already flushed stays in the file.
            If dataOut IsNot Nothing Then dataOut.Dispose()
            MsgBox("Save failed.", MsgBoxStyle.Exclamation)       '保存失敗
        End Try
    End Sub
#End Region
    '------------------------------------------------------------------------------------------------------------------'

#Region "FFTグラフ全体表示ボタン"

    ''' <summary>
    ''' Clears all zoom on the FFT chart's X, Y and secondary Y axes through AllZoomReset.
    ''' </summary>
    Private Sub btn_FullView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_FullView.Click       'ドライバゲインテストSetup2（未定）
        '全体表示ボタン（仮）
        AllZoomReset(ChartFFT)
    End Sub

#End Region

#Region "パラメータチェックメソッド　TextBox1.TextChanged/Leave"

    Private Sub Txtbx_FftMaterial1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_FftMaterial1.TextChanged

        ' Each FFT and setup box is handled in pairs: TextChanged keeps only digits and '-', and
        ' Leave clamps the parsed value to the limits passed below.
        InTxt_LimitFFT(Txtbx_FftMaterial1)

    End Sub

    Private Sub Txtbx_FftMaterial1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_FftMaterial1.Leave
        ' Range 0..10000 with no decimal places (DecP 0).
        InTxt_FFTchg(Txtbx_FftMaterial1, 10000, 0, 0)
    End Sub

    Private Sub Txtbx_FftMaterial2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_FftMaterial2.TextChanged
        InTxt_LimitFFT(Txtbx_FftMaterial2)
    End Sub

    Private Sub Txtbx_FftMaterial2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_FftMaterial2.Leave
        ' The only box here that accepts negatives, -10000..10000.
        InTxt_FFTchg(Txtbx_FftMaterial2, 10000, -10000, 0)
    End Sub

    Private Sub Txtbx_FftMaterial3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_FftMaterial3.TextChanged
        InTxt_LimitFFT(Txtbx_FftMaterial3)
    End Sub

    Private Sub Txtbx_FftMaterial3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_FftMaterial3.Leave
        ' Clamped to 0..7. The debug file divides frequencies by this value plus one.
        InTxt_FFTchg(Txtbx_FftMaterial3, 7, 0, 0)
    End Sub

    Private Sub txtbx_ause_m1_D2_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D2.TextChanged
        InTxt_LimitFFT(txtbx_ause_m1_D2)
    End Sub

    Private Sub txtbx_ause_m1_D2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D2.Leave
        ' Upper limit 32767 is the largest 16-bit signed value.
        InTxt_FFTchg(txtbx_ause_m1_D2, 32767, 0, 0)
    End Sub

    Private Sub txtbx_ause_m1_D3_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D3.TextChanged
        InTxt_LimitFFT(txtbx_ause_m1_D3)
    End Sub

    Private Sub txtbx_ause_m1_D3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D3.Leave
        InTxt_FFTchg(txtbx_ause_m1_D3, 32767, 0, 0)
    End Sub

    Private Sub txtbx_ause_m1_D4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D4.TextChanged
        InTxt_LimitFFT(txtbx_ause_m1_D4)
    End Sub

    Private Sub txtbx_ause_m1_D4_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D4.Leave
        InTxt_FFTchg(txtbx_ause_m1_D4, 100, 0, 0)
    End Sub

    Private Sub txtbx_ause_m1_D5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D5.TextChanged
        InTxt_LimitFFT(txtbx_ause_m1_D5)
    End Sub

    Private Sub txtbx_ause_m1_D5_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D5.Leave
        InTxt_FFTchg(txtbx_ause_m1_D5, 100, 0, 0)
    End Sub

    Private Sub txtbx_ause_m1_D6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D6.TextChanged
        InTxt_LimitFFT(txtbx_ause_m1_D6)
    End Sub

    Private Sub txtbx_ause_m1_D6_Leaved(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D6.Leave
        InTxt_FFTchg(txtbx_ause_m1_D6, 5000, 0, 0)
    End Sub

    Private Sub txtbx_ause_m1_D7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D7.TextChanged
        InTxt_LimitFFT(txtbx_ause_m1_D7)
    End Sub

    Private Sub txtbx_ause_m1_D7_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m1_D7.Leave
        InTxt_FFTchg(txtbx_ause_m1_D7, 50, 0, 0)
    End Sub

    Private Sub txtbx_ause_m4_D2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m4_D2.TextChanged
        InTxt_LimitFFT(txtbx_ause_m4_D2)
    End Sub

    Private Sub txtbx_ause_m4_D2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m4_D2.Leave
        InTxt_FFTchg(txtbx_ause_m4_D2, 100, 0, 0)
    End Sub

    Private Sub txtbx_ause_m4_D3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m4_D3.TextChanged
        InTxt_LimitFFT(txtbx_ause_m4_D3)
    End Sub

    Private Sub txtbx_ause_m4_D3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m4_D3.Leave
        InTxt_FFTchg(txtbx_ause_m4_D3, 5000, 0, 0)
    End Sub

    Private Sub txtbx_ause_m4_D4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m4_D4.TextChanged
        InTxt_LimitFFT(txtbx_ause_m4_D4)
    End Sub

    Private Sub txtbx_ause_m4_D4_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbx_ause_m4_D4.Leave
        InTxt_FFTchg(txtbx_ause_m4_D4, 32767, 0, 0)
    End Sub

#End Region

#Region "Power on관련 텍스트 입력제한"
    ''' <summary>
    ''' 各テキストをテキストチェンジに連動し入力制限（）
    ''' </summary>
    ''' <param name="Reftxtbox">ref渡しによる入力済み値取得</param>
    ''' <remarks></remarks>
    Private Sub InTxt_LimitFFT(ByRef Reftxtbox As TextBox)
        Dim Limit_Bls As Boolean = False
        ' Assigning Text moves the caret, so its position is saved first and restored afterwards.
        Dim StarPo As Integer = Reftxtbox.SelectionStart
        Dim Len As Integer = Reftxtbox.Text.Length
        ' '-' is accepted anywhere, so text like "1-2" passes here and is handled on Leave.
        ' Setting Text raises TextChanged again, but that nested call finds nothing to remove and
        ' leaves the caret where it is.
        Reftxtbox.Text = Perm.GetDeleteNotPermString(Reftxtbox.Text, "0123456789-")
        ' Any removal moves the caret back by exactly one, which fits a single rejected keystroke.
        ' Example: typing 'a' into "123" at position 2 gives "12a3" with the caret at 3, which
        ' becomes "123" with the caret at 2.
        If Not (Len = Reftxtbox.Text.Length) Then
            StarPo = StarPo - 1
        End If
        If StarPo < 0 Then
            StarPo = 0
        End If
        Reftxtbox.SelectionStart = StarPo
    End Sub

    ''' <summary>
    ''' パワーオン範囲以外の値が入力されたときLeaveイベントで矯正
    ''' </summary>
    ''' <param name="Reftxtbox">テキストの実アドレス</param>
    ''' <param name="Max">最大値</param>
    ''' <param name="Min">最小値</param>
    ''' <remarks></remarks>
    Private Sub InTxt_FFTchg(ByRef Reftxtbox As TextBox, ByVal Max As Double, ByVal Min As Double, ByVal DecP As Integer)
        ' An empty box is treated as zero, so leaving a box blank never leaves it empty.
        If Reftxtbox.Text = "" Then
            Reftxtbox.Text = "0"
        End If
        Dim DecVal As Double = 0
        ' The text is parsed with the culture named by cultures_en. If parsing fails, TryParse
        ' sets DecVal to 0, so "1-2" becomes 0.
        Double.TryParse(Reftxtbox.Text, System.Globalization.NumberStyles.Float Or System.Globalization.NumberStyles.AllowThousands, New System.Globalization.CultureInfo(cultures_en), DecVal)
        Dim DecTxt As String = CStr(DecVal)
        '-------　範囲の定義
        Dim MaxLimit As Double
        Dim MiniLimit As Double
        ' Limits are scaled down by 10^DecP: Max 10000 with DecP 2 would give 100. A zero limit is
        ' kept at 0 without dividing. Every caller here passes DecP 0, so the limits equal Max and
        ' Min.
        If Not Max = 0 Then
            MaxLimit = Max / (10 ^ DecP)
        Else : MaxLimit = 0
        End If
        If Not Min = 0 Then
            MiniLimit = Min / (10 ^ DecP)
        Else : MiniLimit = 0
        End If
        '------範囲検査〜代入
        If CDbl(DecTxt) > MaxLimit Then
            ' Clamping happens before rounding, so the result stays inside the range. With limits
            ' 0..7, 7.6 becomes 7, while 6.6 rounds to 7.
            DecTxt = CStr(MaxLimit)
        ElseIf CDbl(DecTxt) < MiniLimit Then
            DecTxt = CStr(MiniLimit)
        End If
        ' The "f" format with DecP digits rounds to that many decimals, so with DecP 0, 12.6 shows
        ' as "13".
        DecTxt = String.Format("{0:f" & CStr(DecP) & "}", CDbl(DecTxt))
        ' String.Format uses the current culture, which may produce a decimal comma; it is turned
        ' back into a period so the next parse reads it correctly.
        Reftxtbox.Text = Replace(DecTxt, ",", ".")
    End Sub
#End Region
#Region "電流ループゲイン用テキスト"
    Private Sub Txtbx_Cur_prop_gain2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_Cur_prop_gain2.TextChanged
        InTxt_LimitGain(Txtbx_Cur_prop_gain2)
    End Sub

    Private Sub Txtbx_Cur_prop_gain2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_Cur_prop_gain2.Leave
        InTxt_Gainchg(Txtbx_Cur_prop_gain2, 32767, 0)

    End Sub

    Private Sub Txtbx_Cur_inte_gain2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_Cur_inte_gain2.TextChanged
        InTxt_LimitGain(Txtbx_Cur_inte_gain2)

    End Sub

    Private Sub Txtbx_Cur_inte_gain2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txtbx_Cur_inte_gain2.Leave
        InTxt_Gainchg(Txtbx_Cur_inte_gain2, 32767, 0)

    End Sub


    Private Sub Txtbx_Cur_adjust1_TextChanged(sender As Object, e As EventArgs) Handles Txtbx_Cur_adjust1.TextChanged
        InTxt_LimitGain(Txtbx_Cur_adjust1)

    End Sub

    Private Sub Txtbx_Cur_adjust1_Leave(sender As Object, e As EventArgs) Handles Txtbx_Cur_adjust1.Leave
        InTxt_Gainchg(Txtbx_Cur_adjust1, A6Add_condition(0).Max, A6Add_condition(0).Min)
    End Sub

    Private Sub Txtbx_Cur_adjust2_TextChanged(sender As Object, e As EventArgs) Handles Txtbx_Cur_adjust2.TextChanged
        InTxt_LimitGain(Txtbx_Cur_adjust2)
    End Sub


    Private Sub Txtbx_Cur_adjust2_Leave(sender As Object, e As EventArgs) Handles Txtbx_Cur_adjust2.Leave
        InTxt_Gainchg(Txtbx_Cur_adjust2, A6Add_condition(1).Max, A6Add_condition(1).Min)
    End Sub

    ''' <summary>
    ''' Same caret handling as InTxt_LimitFFT, but only digits are kept, so gain and adjust values
    ''' cannot be negative as typed.
    ''' </summary>
    Private Sub InTxt_LimitGain(ByRef Reftxtbox As TextBox)
        Dim Limit_Bls As Boolean = False
        Dim StarPo As Integer = Reftxtbox.SelectionStart
        Dim Len As Integer = Reftxtbox.Text.Length
        Reftxtbox.Text = Perm.GetDeleteNotPermString(Reftxtbox.Text, "0123456789")
        If Not (Len = Reftxtbox.Text.Length) Then
            StarPo = StarPo - 1
        End If
        If StarPo < 0 Then
            StarPo = 0
        End If
        Reftxtbox.SelectionStart = StarPo

    End Sub

    Private Sub InTxt_Gainchg(ByRef Reftxtbox As TextBox, Max As Integer, Min As Integer)
        If Reftxtbox.Text = "" Then
            Reftxtbox.Text = "0"
        End If

        ' The TextChanged filter leaves only digits, so this conversion normally succeeds. Unlike
        ' InTxt_FFTchg it uses Convert, which throws on text it cannot parse instead of falling
        ' back to 0.
        Dim DecTxt As String = CStr(Convert.ToDouble(Reftxtbox.Text, New System.Globalization.CultureInfo(cultures_en)))
        '-------　範囲の定義
        Dim MaxLimit As Double
        Dim MiniLimit As Double
        ' No decimal scaling here: the limits are used as given, and a zero limit is kept at 0.
        If Not Max = 0 Then
            MaxLimit = Max
        Else : MaxLimit = 0
        End If
        If Not Min = 0 Then
            MiniLimit = Min
        Else : MiniLimit = 0
        End If
        '------範囲検査〜代入
        If CDbl(DecTxt) > MaxLimit Then
            DecTxt = CStr(MaxLimit)
        ElseIf CDbl(DecTxt) < MiniLimit Then
            DecTxt = CStr(MiniLimit)
        End If

        ' No rounding or reformatting is done beyond the CStr of the parsed number. Leading zeros
        ' go away ("007" becomes "7"), and 40000 becomes "32767" under the gain limits.
        Reftxtbox.Text = DecTxt
    End Sub
#End Region

#Region "テスト方式　全体図リセットメソッド"

    '全体図リセットメソッド
    ''' <summary>
    ''' 'ALL図のリセット
    ''' </summary>
    ''' <remarks>ALL図のリセット2　（ドライバゲインテスト２）</remarks>
    Private Sub AllZoomReset(ByRef chart As System.Windows.Forms.DataVisualization.Charting.Chart)
        ' ZoomReset(0) drops every saved zoom level on that axis, not just the most recent one.
        chart.ChartAreas(0).AxisX.ScaleView.ZoomReset(0)
        chart.ChartAreas(0).AxisY.ScaleView.ZoomReset(0)
        chart.ChartAreas(0).AxisY2.ScaleView.ZoomReset(0)
    End Sub
#End Region

#Region "Quick Voltage Detection 電流ループゲイン計算等で使用（速度ループ)ボタン"

    Private Sub Btn_QVoltage_det_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_QVoltage_det.Click
        ' The state is cleared before the dialog, so a Cancel or a failed lock leaves it at NONE.
        CurAutoSetState = CurAutoSetMode.NONE
        If DialogResult.OK = MessageBox.Show("The motor works about the distance of one pole pitch." + vbCrLf + _
       "Please execute the setup in the condition that power-off can be made anytime as a precaution.", _
                        "Caution!", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) Then
            If Usb.Connection Then
                ' When the COM lock fails, the USB link is disconnected and error 1 is reported,
                ' the same message as when there is no connection.
                If COM_Lock(True) Then

                    ' The previous fail count is kept for display and the debug file, then the
                    ' counter restarts for this run.
                    Disp_GainTunefail_count = GainTune_fail_count
                    GainTune_fail_count = 0
                    Start_DetectQvoltage()
                    ' The state is set after the sequence is started, so the polling timer enabled
                    ' below sees DetectVoltage.
                    CurAutoSetState = CurAutoSetMode.DetectVoltage
                    ' Buttons are disabled and the adjust boxes made read-only so another sequence
                    ' cannot be started and inputs cannot be changed while detection runs.
                    Btn_tuuning_config.Enabled = False      '自動最適（未定）
                    Btn_Fft_sokutei.Enabled = False  'ボタンFFT測定（未定）
                    Btn_QVoltage_det.Enabled = False
                    Txtbx_Cur_adjust1.ReadOnly = True  '締め回数
                    Txtbx_Cur_adjust2.ReadOnly = True 'スパン率D 14
                    Btn_Decide.Enabled = False        ' 決定ボタン(x14）
                    NumUD_Cul_cmd.Enabled = False ' 波数（x2cm　x14）
                    ' The timer is enabled last and polls the running sequence according to
                    ' CurAutoSetState.
                    Timer_CurLoopDatPol.Enabled = True
                Else
                    Usb.Disconnection()
                    MsgBox("Error = " & CStr(1) & vbCrLf & "Communication error." + vbCrLf, MsgBoxStyle.Critical)
                End If

            Else
                MsgBox("Error = " & CStr(1) & vbCrLf & "Communication error." + vbCrLf, MsgBoxStyle.Critical)
            End If
        End If


    End Sub

#End Region

#Region "ドライバゲインテスト終了(FFT測定)ボタン"
    Private Sub Btn_Fft_sokutei_Click(sender As Object, e As EventArgs) Handles Btn_Fft_sokutei.Click '（ボタンFFT測定）

        ' Same confirmation and COM-lock flow as the Q-voltage button, but it starts the FFT
        ' sequence and leaves the fail counters untouched.
        CurAutoSetState = CurAutoSetMode.NONE
        If DialogResult.OK = MessageBox.Show("The motor works about the distance of one pole pitch." + vbCrLf + _
       "Please execute the setup in the condition that power-off can be made anytime as a precaution.", _
       "Caution!", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) Then

            If Usb.Connection Then
                If COM_Lock(True) Then
                    Start_FFT()
                    CurAutoSetState = CurAutoSetMode.FFT
                    ' The state is set to FFT before the polling timer starts, for the same reason
                    ' as in the voltage path.
                    Timer_CurLoopDatPol.Enabled = True
                    Btn_Fft_sokutei.Enabled = False 'ボタンFFT測定（未定）
                    Btn_QVoltage_det.Enabled = False
                    Btn_Decide.Enabled = False        ' 決定ボタン(x14）
                    NumUD_Cul_cmd.Enabled = False ' 波数（x2cm　x14）
                    Txtbx_Cur_adjust1.ReadOnly = True  '締め回数
                    Txtbx_Cur_adjust2.ReadOnly = True   'スパン率D 14
                    Btn_tuuning_config.Enabled = False      '自動最適（未定）
                Else
                    Usb.Disconnection()
                    MsgBox("Error = " & CStr(1) & vbCrLf & "Communication error." + vbCrLf, MsgBoxStyle.Critical)
                End If
            Else : MsgBox("Error = " & CStr(1) & vbCrLf & "Communication error." + vbCrLf, MsgBoxStyle.Critical)
            End If
        End If

    End Sub

#End Region


End Class
