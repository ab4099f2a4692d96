' Handles the main form's tuning wizard and the USB exchanges it relies on. Btn_Graph_Next moves
' from the gain-graph step to the scale/commutation step only after Comparison_Amp confirms that
' the connected amplifier's model and serial bytes match those held in Amp_ModelCode and
' Amp_SerialCode. Parameter reads and writes go through Usb.DriverAccess for the current Axis in
' fixed-size batches. Byte order is converted by the hex-string helpers at the end of the file. In
' each exchange here except the PCU2/PCU3/PCU5 reads, a reply whose last byte is non-zero is
' treated as a failure. Comparison_Amp takes the execution lock with COM_Lock(True) first, and on
' any later failure releases it and disconnects.
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Console
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private r As Boolean

    ''' <summary>
    ''' Outside maker mode, the step is blocked until the automatic gain estimation has reached
    ''' ALL_FINISH and the gains have been written (GainWrite_flg).
    ''' </summary>
    Private Sub Btn_Graph_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Graph_Next.Click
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
        ' Because VB's Or does not short-circuit, Comparison_Amp runs even in maker mode, so its
        ' checks and message boxes still happen there, but maker mode advances whatever it
        ' returns.
        If Comparison_Amp() Or MakerMode Then
            ' TbxRcvScale3 is editable only when the 9-20 combo box has index 1 selected; any
            ' other choice greys it out and disables it.
            If P_9_20_Cmbox.SelectedIndex <> 1 Then
                TbxRcvScale3.BackColor = Color.FromKnownColor(KnownColor.Control)
                TbxRcvScale3.Enabled = False
            Else
                TbxRcvScale3.BackColor = Color.FromKnownColor(KnownColor.Window)
                TbxRcvScale3.Enabled = True
            End If
            Panel_Graph_Result.Visible = False
            Panel_ScaleComutation.Visible = True
            ' Step labels show progress: the current step is light green with black text and the
            ' others are dark grey, so this marks step 3 as current.
            Lbl_Step1.BackColor = Color.DarkGray : Lbl_Step1.ForeColor = Color.LightGray
            Lbl_Step2.BackColor = Color.DarkGray : Lbl_Step2.ForeColor = Color.LightGray
            Lbl_Step3.BackColor = Color.LightGreen : Lbl_Step3.ForeColor = Color.Black
            Lbl_Finish.BackColor = Color.DarkGray : Lbl_Finish.ForeColor = Color.LightGray
        End If
    End Sub

    ''' <summary>
    ''' Returns from the scale/commutation panel to the graph panel and marks step 2 as current
    ''' again.
    ''' </summary>
    Private Sub Btn_Scale_Previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Scale_Previous.Click
        Panel_Graph_Result.Visible = True
        Panel_ScaleComutation.Visible = False
        Lbl_Step1.BackColor = Color.DarkGray : Lbl_Step1.ForeColor = Color.LightGray
        Lbl_Step2.BackColor = Color.LightGreen : Lbl_Step2.ForeColor = Color.Black
        Lbl_Step3.BackColor = Color.DarkGray : Lbl_Step3.ForeColor = Color.LightGray
        Lbl_Finish.BackColor = Color.DarkGray : Lbl_Finish.ForeColor = Color.LightGray
    End Sub

    ''' <summary>
    ''' Returns False at every failed check and True only when the driver reports no error and all
    ''' 12 model-code bytes and 4 serial bytes match. It has no declared return type, so the result
    ''' is an Object.
    ''' </summary>
    Private Function Comparison_Amp()
        Comparison_Amp = False

        If Usb.Connection() = False Then
            MsgBox("Communication error." & vbCrLf & "Please press the button to start the driver.", MsgBoxStyle.Critical)
            Exit Function
        End If

        ' If the lock cannot be taken, only Disconnection is called, because there is no lock to
        ' release yet.
        If COM_Lock(True) = False Then
            Usb.Disconnection()
            MsgBox("Communication error." & vbCrLf & "Please press the button to start the driver.", MsgBoxStyle.Critical)
            Exit Function
        End If

        Dim strSend As New List(Of Byte)
        Dim strRcv As New List(Of Byte)

        If Usb.DriverAccess(CmdCode.AccessPCU2, Axis, strSend, strRcv) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Exit Function
        Else
            ' Both of the first two bytes of the PCU2 reply must be zero; either one being
            ' non-zero is reported as a driver-side error.
            If strRcv(0) <> 0 Or strRcv(1) <> 0 Then
                MsgBox("Check the error occurrence on the driver.", MsgBoxStyle.Critical)
                COM_Lock(False)
                Usb.Disconnection()
                Exit Function
            End If
        End If

        If Usb.DriverAccess(CmdCode.AccessPCU3_All, Axis, strSend, strRcv) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Exit Function
        Else
            ' Reply bytes 0 to 11 are compared in order against Amp_ModelCode; the first mismatch
            ' aborts.
            For i = 0 To 11
                If Amp_ModelCode(i) <> strRcv(i) Then
                    MsgBox("Are connected to different amplifiers.")
                    COM_Lock(False)
                    Usb.Disconnection()
                    Exit Function
                End If
            Next
        End If
        strRcv.Clear()

        If Usb.DriverAccess(CmdCode.AccessPCU5_Serial, Axis, strSend, strRcv) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            COM_Lock(False)
            Usb.Disconnection()
            Exit Function
        Else
            ' Reply bytes 0 to 3 are compared against Amp_SerialCode in the same way.
            For i = 0 To 3
                If Amp_SerialCode(i) <> strRcv(i) Then
                    MsgBox("Are connected to different amplifiers.")
                    COM_Lock(False)
                    Usb.Disconnection()
                    Exit Function
                End If
            Next
        End If

        ' On success the lock taken above is still held and the USB connection is still open; only
        ' the failure paths release them.
        Comparison_Amp = True
    End Function

    Private Sub Btn_IniPara_Read_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_IniPara_Read.Click
        DspParas_Ini()
    End Sub

    Private Sub Btn_tuuning_config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_tuuning_config.Click
        Panel_Graph_Result.Visible = False
        Panel_Tuuning_config.Visible = True
    End Sub

    Private Sub Btn_back_tuuning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_back_tuuning.Click
        Panel_Graph_Result.Visible = True
        Panel_Tuuning_config.Visible = False
    End Sub

    Private Sub Btn_back_direction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_back_direction.Click
        Panel_ScaleComutation.Visible = True
        Panel_direction_config.Visible = False
    End Sub

    Private Sub Btn_direction_config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_direction_config.Click
        Panel_ScaleComutation.Visible = False
        Panel_direction_config.Visible = True
    End Sub

    ''' <summary>
    ''' The three radio buttons are presets for NudSndScale4: standard gives 0, short1 gives 360 and
    ''' short2 gives 180, all of which pass the Leave check below.
    ''' </summary>
    Private Sub Rdobtn_standard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdobtn_standard.CheckedChanged
        If (Rdobtn_standard.Checked = True) Then
            NudSndScale4.Value = 0
        End If
    End Sub

    Private Sub Rdobtn_short1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdobtn_short1.CheckedChanged
        If (Rdobtn_short1.Checked = True) Then
            NudSndScale4.Value = 360
        End If
    End Sub

    Private Sub Rdobtn_short2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdobtn_short2.CheckedChanged
        If (Rdobtn_short2.Checked = True) Then
            NudSndScale4.Value = 180
        End If
    End Sub

    ''' <summary>
    ''' The second set of current-loop gain boxes can be edited only while individual settings are
    ''' checked.
    ''' </summary>
    Private Sub Chkbx_gain_individual_settings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chkbx_gain_individual_settings.CheckedChanged
        Txtbx_Cur_prop_gain2.ReadOnly = Not (Chkbx_gain_individual_settings.Checked)
        Txtbx_Cur_inte_gain2.ReadOnly = Not (Chkbx_gain_individual_settings.Checked)
    End Sub

    ''' <summary>
    ''' When the automatic stop-pulse setting is checked, its manual entry control is disabled; the
    ''' s2 variant does the same for its own box.
    ''' </summary>
    Private Sub chkbx_AutoSetStopPulse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbx_AutoSetStopPulse.CheckedChanged
        NudSndScale3.Enabled = Not chkbx_AutoSetStopPulse.Checked
    End Sub
    Private Sub chkbx_s2_AutoSetStopPulse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbx_s2_AutoSetStopPulse.CheckedChanged
        txtbx_ause_m4_D4.Enabled = Not chkbx_s2_AutoSetStopPulse.Checked
    End Sub


    ''' <summary>
    ''' Rejects only values strictly between 0 and 180, so 0 and 180 pass and 90 is refused. Focus
    ''' is sent back so the user must correct the value before moving on.
    ''' </summary>
    Private Sub NudSndScale4_ValueLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NudSndScale4.Leave
        If NudSndScale4.Value > 0 And NudSndScale4.Value < 180 Then
            MsgBox("[Amount of CS change] range of 180 to 720 or 0. ", vbCritical)
            Me.ActiveControl = NudSndScale4 'frmの選択したコントロールにフォーカスを当てる
        End If
    End Sub

    ''' <summary>
    ''' Sends a single byte, 1 to take the execution right or 0 to release it. Success requires that
    ''' DriverAccess succeeds and the last reply byte is zero.
    ''' </summary>
    Private Function COM_Lock(ByVal mode As Boolean) As Boolean
        COM_Lock = False

        Dim strSend As New List(Of Byte)
        Dim strRecv As New List(Of Byte)

        If mode = True Then
            strSend.Add(1)
        Else
            strSend.Add(0)
        End If

        'Send and receive
        If Usb.DriverAccess(CmdCode.LockUp, Axis, strSend, strRecv) = False Then
            Exit Function
        End If

        If strRecv.Item(strRecv.Count - 1) <> 0 Then
            MsgBox("Execution right error.", vbCritical)
            Exit Function
        End If

        COM_Lock = True
    End Function

    ''' <summary>
    ''' Issues User_Save with an empty payload and treats a non-zero last reply byte as an error
    ''' code, which is shown in the message.
    ''' </summary>
    Private Function COM_EEPUser() As Boolean
        COM_EEPUser = False

        Dim strSend As New List(Of Byte)
        Dim strRecv As New List(Of Byte)

        If Usb.DriverAccess(CmdCode.User_Save, Axis, strSend, strRecv) = False Then
            MsgBox("Abnormal response of the driver.", vbCritical)
            Exit Function
        End If
        Dim result As Byte
        result = strRecv.Item(strRecv.Count - 1)

        If result <> &H0 Then
            MsgBox("ErrorMSG = " & result & vbCrLf & "Abnormal response of the driver.", vbCritical)
            Exit Function
        End If

        COM_EEPUser = True
    End Function

    ''' <summary>
    ''' Reads the value, min, max and attribute of each requested parameter, eight at a time, and
    ''' writes them back into paras in place.
    ''' </summary>
    Private Function COM_RecvUserParas(ByRef paras() As Para) As Boolean
        COM_RecvUserParas = False

        Dim strSend As New List(Of Byte)
        Dim strRecv As New List(Of Byte)
        Dim sB As Integer = 0
        Dim sN As Integer
        Dim sN_Amari As Integer
        Dim j As Integer

        For x = sB To paras.Length - 1
            strSend.Add(paras(x).Assortment)
            strSend.Add(paras(x).No)
            ' Each parameter adds two bytes (assortment, number), so a batch is sent every 16
            ' bytes, which is 8 parameters, or earlier when the array runs out.
            If strSend.Count Mod (64 \ 4) = 0 OrElse x = paras.Length - 1 Then
                sN_Amari = strSend.Count
                ' sN is the array index of the batch's first parameter. For example, with 10
                ' parameters the second batch flushes at x=9 with 4 bytes, so sN = 9 - (2 - 1) =
                ' 8.
                sN = x - ((sN_Amari / 2) - 1)
                If sN < 0 Then
                    sN = 0
                End If
                If COM_RecvUserParas2(strSend, strRecv) = False Then
                    Exit Function
                End If
                For y = 0 To sN_Amari \ 2 - 1
                    ' Each reply record is 16 bytes: echoed assortment and number, then value, min
                    ' and max as 4-byte little-endian values, then a 2-byte attribute.
                    j = 16 * y
                    ' A record updates the parameter only if it echoes that parameter's assortment
                    ' and number. sN advances either way, so reply order must match request order.
                    If paras(sN).Assortment = strRecv(j) AndAlso paras(sN).No = strRecv(j + 1) Then
                        paras(sN).Value = ByteToDWord(strRecv(j + 2), strRecv(j + 3), strRecv(j + 4), strRecv(j + 5))
                        paras(sN).Min = ByteToDWord(strRecv(j + 6), strRecv(j + 7), strRecv(j + 8), strRecv(j + 9))
                        paras(sN).Max = ByteToDWord(strRecv(j + 10), strRecv(j + 11), strRecv(j + 12), strRecv(j + 13))
                        paras(sN).Attr = ByteToWord(strRecv(j + 14), strRecv(j + 15))
                    End If
                    sN += 1
                Next
                strSend.Clear()
            End If
        Next

        COM_RecvUserParas = True
    End Function

    ''' <summary>
    ''' Same batching as COM_RecvUserParas, except that parameter 9-30 is never requested, so the
    ''' request and reply are one entry shorter than the index range they cover.
    ''' </summary>
    Private Function COM_RecvUserParas_9_30_Disen(ByRef paras() As Para) As Boolean
        COM_RecvUserParas_9_30_Disen = False

        Dim strSend As New List(Of Byte)
        Dim strRecv As New List(Of Byte)
        Dim i, sN, sN_Amari, j, y As Integer
        Dim chk_9_30 As Boolean
        chk_9_30 = False
        For i = 0 To paras.Length - 1
            If paras(i).Assortment = 9 And paras(i).No = 30 Then
                chk_9_30 = True
            Else
                strSend.Add(paras(i).Assortment)
                strSend.Add(paras(i).No)
                If strSend.Count Mod (64 \ 4) = 0 OrElse i = paras.Length - 1 Then
                    sN_Amari = strSend.Count
                    If chk_9_30 = True Then
                        ' When 9-30 was skipped inside this batch, the batch spans one more array
                        ' index than it has entries, so the start index is moved back by one.
                        sN = i - 1 - ((sN_Amari / 2) - 1)
                    Else
                        sN = i - ((sN_Amari / 2) - 1)
                    End If

                    If sN < 0 Then
                        sN = 0
                    End If

                    If COM_RecvUserParas2(strSend, strRecv) = False Then
                        Exit Function
                    End If
                    For y = 0 To sN_Amari \ 2 - 1
                        j = 16 * y
                        If paras(sN).Assortment = strRecv(j) AndAlso paras(sN).No = strRecv(j + 1) Then
                            paras(sN).Value = ByteToDWord(strRecv(j + 2), strRecv(j + 3), strRecv(j + 4), strRecv(j + 5))
                            paras(sN).Min = ByteToDWord(strRecv(j + 6), strRecv(j + 7), strRecv(j + 8), strRecv(j + 9))
                            paras(sN).Max = ByteToDWord(strRecv(j + 10), strRecv(j + 11), strRecv(j + 12), strRecv(j + 13))
                            paras(sN).Attr = ByteToWord(strRecv(j + 14), strRecv(j + 15))
                        End If
                        ' The jump from 12 to 14 steps the write index over 9-30. Replies
                        ' therefore map correctly only when 9-30 sits at index 13. The flag is
                        ' cleared so later batches use the plain formula.
                        If chk_9_30 = True And sN = 12 Then
                            sN = sN + 2
                            chk_9_30 = False
                        Else
                            sN += 1
                        End If

                    Next
                    strSend.Clear()
                End If
            End If
        Next

        COM_RecvUserParas_9_30_Disen = True
    End Function

    ''' <summary>
    ''' Pads the request to the fixed 16-byte size and performs the User_GetParameters exchange; the
    ''' last reply byte is the status code.
    ''' </summary>
    Private Function COM_RecvUserParas2(ByVal send_buf As List(Of Byte), ByRef rcv_buf As List(Of Byte)) As Boolean
        COM_RecvUserParas2 = False
        Dim result As Byte

        ' Padding bytes are 0xFF. send_buf is a List passed ByVal, so the padding is added to the
        ' caller's list, which the caller clears after each batch.
        If send_buf.Count < (64 \ 4) Then
            For i = send_buf.Count To (64 \ 4) - 1
                send_buf.Add(&HFF)
            Next
        End If

        'Send and receive
        If Usb.DriverAccess(CmdCode.User_GetParameters, Axis, send_buf, rcv_buf) = False Then
            MsgBox("Communication error.", vbCritical)
            Exit Function
        End If

        result = rcv_buf(rcv_buf.Count - 1)

        If result <> &H0 Then
            MsgBox("ErrorMSG = " & result & vbCrLf & "Abnormal response of the driver.", vbCritical)
            Exit Function
        End If

        COM_RecvUserParas2 = True
    End Function

    ''' <summary>
    ''' Writes each parameter's value as six bytes (assortment, number, 4-byte little-endian value).
    ''' A batch is flushed at 48 bytes, which is 8 parameters, or at the last element.
    ''' </summary>
    Private Function COM_SendUserParas(ByRef paras() As Para) As Boolean
        COM_SendUserParas = False

        Dim strSend As New List(Of Byte)
        Dim strRecv As New List(Of Byte)
        Dim end_max As Integer = (paras.Length - 1)

        For i = 0 To end_max
            strSend.Add(paras(i).Assortment)
            strSend.Add(paras(i).No)
            DWordToByte(paras(i).Value, strSend)

            If strSend.Count Mod (64 * 3 \ 4) = 0 OrElse i = end_max Then
                If COM_SendUserParas2(strSend, strRecv) = False Then
                    Exit Function
                End If
                strSend.Clear()
            End If
        Next

        COM_SendUserParas = True
    End Function

    Private Function COM_SendUserParas2(ByVal send_buf As List(Of Byte), ByRef rcv_buf As List(Of Byte)) As Boolean
        COM_SendUserParas2 = False
        Dim result As Byte

        If send_buf.Count < (64 * 3 \ 4) Then
            ' Fills the remaining 6-byte slots with FF FF 00 00 00 00 up to 8 slots. For example,
            ' 3 parameters (18 bytes) get slots 3 to 7 added, giving 48 bytes.
            For i = (send_buf.Count \ 6) To (64 * 3 \ 4 \ 6) - 1
                send_buf.Add(&HFF)
                send_buf.Add(&HFF)
                send_buf.Add(&H0)
                send_buf.Add(&H0)
                send_buf.Add(&H0)
                send_buf.Add(&H0)
            Next
        End If

        'Send and receive
        If Usb.DriverAccess(CmdCode.User_SetParameters, Axis, send_buf, rcv_buf) = False Then
            MsgBox("Communication error.", vbCritical)
            Exit Function
        End If

        result = rcv_buf(rcv_buf.Count - 1)

        If result <> &H0 Then
            MsgBox("ErrorMSG = " & result & vbCrLf & "Abnormal response of the driver.", vbCritical)
            Exit Function
        End If

        COM_SendUserParas2 = True
    End Function

    ''' <summary>
    ''' Appends the value low byte first by splitting its hex text into pairs from the right, so
    ''' &amp;H1234 gives &amp;H34 then &amp;H12. A negative or over-&amp;HFFFF value formats to more
    ''' than four digits, so more than two bytes are appended.
    ''' </summary>
    Private Sub WordToByte(ByVal W As Integer, ByRef B As List(Of Byte))
        Dim strHex As String
        strHex = W.ToString("X4")
        For i As Integer = strHex.Length - 2 To 0 Step -2
            Dim s As String = strHex.Substring(i, 2)
            B.Add(CByte(Int32.Parse(s, System.Globalization.NumberStyles.HexNumber)))
        Next
    End Sub

    ''' <summary>
    ''' Same right-to-left split over eight hex digits, so exactly four bytes are appended. For
    ''' example, 258 ("00000102") gives 02 01 00 00, and -1 gives FF FF FF FF.
    ''' </summary>
    Private Sub DWordToByte(ByVal DW As Integer, ByRef B As List(Of Byte))
        Dim strHex As String
        strHex = DW.ToString("X8")
        For i As Integer = strHex.Length - 2 To 0 Step -2
            Dim s As String = strHex.Substring(i, 2)
            B.Add(CByte(Int32.Parse(s, System.Globalization.NumberStyles.HexNumber)))
        Next
    End Sub

    ''' <summary>
    ''' Joins the high byte LH and low byte LL, so LL=&amp;H34 and LH=&amp;H12 give &amp;H1234
    ''' (4660). The result always lies in 0 to 65535.
    ''' </summary>
    Private Function ByteToWord(ByVal LL As Byte, ByVal LH As Byte) As Integer
        Dim strHex As String
        Dim result As Integer

        strHex = LH.ToString("X2") & LL.ToString("X2")
        result = Int32.Parse(strHex, System.Globalization.NumberStyles.HexNumber)

        Return result

    End Function

    ''' <summary>
    ''' Builds eight hex digits HH HL LH LL and parses them as Int32. A hex parse keeps
    ''' two's-complement bits, so HH of &amp;H80 or more yields a negative number; for example, all
    ''' bytes &amp;HFF give -1.
    ''' </summary>
    Private Function ByteToDWord(ByVal LL As Byte, ByVal LH As Byte, ByVal HL As Byte, ByVal HH As Byte) As Integer
        Dim strHex As String
        Dim result As Integer

        strHex = HH.ToString("X2") & HL.ToString("X2") & LH.ToString("X2") & LL.ToString("X2")
        result = Int32.Parse(strHex, System.Globalization.NumberStyles.HexNumber)

        Return result
    End Function
    Private Sub Mnu_SaveData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_SaveData.Click
        Dim myDirectory As String
        '保存先の初期フォルダへのパスを取得します。
        Dim SFD As New System.Windows.Forms.SaveFileDialog
        myDirectory = My.Application.Info.DirectoryPath.ToString
        ' Default name is DateString (month-day-year) with the dashes removed, followed by
        ' two-digit hour, minute and second, for example MMddyyyyHHmmss.csv.
        SFD.FileName = Replace(DateString, "-", "") _
                                & String.Format("{0:D2}", (TimeOfDay.Hour)) _
                                & String.Format("{0:D2}", (TimeOfDay.Minute)) _
                                & String.Format("{0:D2}", (TimeOfDay).Second) & ".csv"
        SFD.InitialDirectory = myDirectory
        SFD.Filter = "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        SFD.FilterIndex = 1
        SFD.Title = "保存先のファイルを選択してください"
        SFD.RestoreDirectory = True
        SFD.OverwritePrompt = True
        SFD.CheckPathExists = True

        ' write_debug_data runs only when the user confirms a file; cancelling writes nothing.
        If SFD.ShowDialog() = DialogResult.OK Then
            write_debug_data(SFD.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Switches between entering the pole pitch through 9-02 and through 9-30. The unused box is
    ''' zeroed and disabled, and the other is refilled from Comparison_para.
    ''' </summary>
    Private Sub chkbx_set_pole_pitch_sel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbx_set_pole_pitch_sel.CheckedChanged
        If chkbx_set_pole_pitch_sel.Checked = True Then
            P_9_30_Txtbx.Enabled = False
            P_9_30_Txtbx.Text = 0
            ' The 9-02 value is scaled by its decimal places; for example, Value 1500 with DecP 2
            ' shows 15. The 9-30 value in the other branch is shown unscaled.
            P_9_02_Txtbx.Text = Comparison_para(3).Value / (10 ^ Comparison_para(3).DecP)
            P_9_02_Txtbx.Enabled = True
            ' Both Leave handlers are called directly so that the rewritten texts go through the
            ' same handling as if the user had left each box.
            P_9_02_Txtbx_TextLeave(sender, e)
            P_9_30_Txtbx_Leave(sender, e)
            P_9_30_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Window)
        Else
            P_9_30_Txtbx.Enabled = True
            P_9_02_Txtbx.Text = 0
            P_9_30_Txtbx.Text = Comparison_para(13).Value
            P_9_02_Txtbx.Enabled = False
            P_9_02_Txtbx_TextLeave(sender, e)
            P_9_30_Txtbx_Leave(sender, e)
            P_9_02_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Window)
        End If

        Label64.Enabled = Not chkbx_set_pole_pitch_sel.Checked
        P_9_30_Lbl.Enabled = Not chkbx_set_pole_pitch_sel.Checked
        P_9_02_Lbl.Enabled = chkbx_set_pole_pitch_sel.Checked
    End Sub

    ''' <summary>
    ''' FrmAxis.Exec may change Axis and AxisName. The old Axis is kept so that the title, label and
    ''' displayed parameters are reloaded only when the axis actually changed.
    ''' </summary>
    Private Sub Btn_AxisType_Change_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_AxisType_Change.Click
        Dim frm As New FrmAxis
        Dim buf As Byte

        buf = Axis

        frm.Exec(Axis, AxisName)
        frm.Dispose()

        If buf <> Axis Then
            SetTitleBar()
            AxisType_Lbl.Text = AxisName
            DspParas_Ini()
        End If
    End Sub

    ''' <summary>
    ''' Within the graph step, the first page shows the FFT settings and the second shows gain
    ''' tuning. Next moves to the gain page and redraws through WAVE_Creater.
    ''' </summary>
    Private Sub btn_2nd_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2nd_next.Click
        If SubPanel_Graph_GainTuning.Visible = False Then
            btn_2nd_next.Visible = False
            Debug_SubPanel_FFT_Set.Visible = False
            SubPanel_Graph_GainTuning.Visible = True
            WAVE_Creater()
        End If
    End Sub

    ''' <summary>
    ''' On the FFT page, Previous leaves the graph step for the initial-parameter panel. On the gain
    ''' page, it returns to the FFT page and redraws through FFT_Creater.
    ''' </summary>
    Private Sub btn_2nd_previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_2nd_previous.Click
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

    ''' <summary>
    ''' Manual gain tuning is allowed only after automatic estimation has finished, or in maker
    ''' mode.
    ''' </summary>
    Private Sub Chkbx_Manual_Gain_Enable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chkbx_Manual_Gain_Enable.CheckedChanged
        If CurAutoSetState = CurAutoSetMode.ALL_FINISH Or MakerMode = True Then
            Grp_Manual_GainTune.Enabled = Chkbx_Manual_Gain_Enable.Checked
        Else
            If Chkbx_Manual_Gain_Enable.Checked = True Then
                ' Unchecking here raises this handler again with Checked False, which falls
                ' through without a second message.
                Chkbx_Manual_Gain_Enable.Checked = False
                MsgBox("Please estimate the gain.")
            End If
        End If
    End Sub

End Class
