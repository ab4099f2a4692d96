' Drives the main window of a motor setup tool over a USB command link. Load builds the link,
' series and CSV helpers, loads the DLL, then reads the initial parameters; the parameter panel is
' enabled only if that read and the series check both pass. Writing parameters sends them, stores
' them to EEPROM, releases the lock, disconnects and prompts for a reset before deriving the
' electrical-angle value. Every exit path unlocks and disconnects before the window goes away.
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Math
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

' ●-------------------------------------------------
' |
' | Motor Auto Setup
' |
' |  2010.10.04
' |
' ●-------------------------------------------------

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "グローバル変数定義"

#Region "Continue instance variable declarations from Form1.Designer.vb"

#End Region

#End Region

#Region "フォーム表示ロード"
    ''' <summary>
    ''' Any failure before the parameter read leaves the panel disabled or closes the form, so later
    ''' handlers can assume Usb, Series and FilLoad exist.
    ''' </summary>
    Public Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Panel_IniPara.Enabled = False
        MakerMode = False

        Usb = New Cmd
        Series = New SeriesData
        FilLoad = New CsvFil

        'dll読み込み
        If Usb.LoadDll() = False Then
            Me.Close()
            Exit Sub
        End If

        ' Step 1 is shown as the active step; the remaining step labels are greyed out.
        Lbl_Step1.BackColor = Color.LightGreen
        Lbl_Step1.ForeColor = Color.Black
        Lbl_Step2.BackColor = Color.DarkGray
        Lbl_Step2.ForeColor = Color.LightGray
        Lbl_Step3.BackColor = Color.DarkGray
        Lbl_Step3.ForeColor = Color.LightGray
        Lbl_Finish.BackColor = Color.DarkGray
        Lbl_Finish.ForeColor = Color.LightGray

        'UpDownコントロール配列化
        NudSndScale = {NudSndScale1, NudSndScale2, NudSndScale3, NudSndScale4, NudSndScale5, NudSndScale6}

        'パラメータ編集用
        Set_initialize_para()

        '通信定義
        If DspParas_Ini() = True Then                                    'Drive時の構成設定データ表示

            ' The model code comes from the parameter read above, so the series check must come
            ' after DspParas_Ini.
            If Series.Exec_Series_AutoCheck(Amp_ModelCode) = False Then
                MsgBox("Failed to series setting." & vbCrLf & "Please check the series definition file.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                Call COM_Lock(False)        'Lock解除
                Usb.Disconnection()
                Me.Close()
                Exit Sub
            End If

            ' The count test guards the fixed index 6 when the combo list is shorter.
            If Series.ModeA6 = True AndAlso P_3_23_Cmbox.Items.Count > 6 Then
                P_3_23_Cmbox.Items.Item(6) = "6:Serial communication type(absolute rotary)"
            End If

            Me.Text = Me.Text & "  " & Series.ComSeries & ":" & Series.ComProduct

            ' The panel is enabled only after a successful parameter read and series check.
            Panel_IniPara.Enabled = True

            '調整＆データサンプリングサイクルの表示指定
            Call Set_SamplingCycle()

            '初期電流値取得
            CurrentLoop_load()

        End If

    End Sub

    ''' <summary>
    ''' Unlocks and disconnects before the chart is disposed, so every close path leaves the device
    ''' released.
    ''' </summary>
    Private Sub FrmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        COM_Lock(False)      'Lock解除
        Usb.Disconnection()
        ChartFFT.Dispose()
    End Sub


    Private Sub MnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFileExit.Click
        COM_Lock(False)      'Lock解除
        Usb.Disconnection()
        ChartFFT.Dispose()
        Me.Close()
    End Sub

    Private Sub MnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHelpAbout.Click
        AboutBox.ShowDialog()
    End Sub

    ''=========================================================================================
    '''<summary>Leave事象でのイベントハンドラ（UpDown）</summary>
    ''=========================================================================================
    Private Sub nud_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NudSndScale1.Leave, _
                                                                                              NudSndScale2.Leave, _
                                                                                              NudSndScale3.Leave, _
                                                                                              NudSndScale4.Leave, _
                                                                                              NudSndScale5.Leave, _
                                                                                              NudSndScale6.Leave
        ' A cleared box would otherwise stay blank; its text is refilled from the control's held
        ' value.
        If sender.text = "" Then
            sender.text = sender.value
        End If
    End Sub
#End Region

    ''' <summary>
    ''' After all branches, btn_2nd_next stays visible only when mode is True and the gain-tuning
    ''' panel was hidden. Leaving maker mode always shows the gain-tuning panel and rebuilds its
    ''' waveform.
    ''' </summary>
    Public Sub Makermode_Visible(ByVal mode As Boolean)
        btn_2nd_next.Visible = mode
        btn_2nd_previous.Visible = mode
        Btn_CurAutoSet_Run.Visible = Not mode
        Btn_QVoltage_det.Visible = mode

        If SubPanel_Graph_GainTuning.Visible = False Then
            If mode = True Then
                Debug_SubPanel_FFT_Set.Visible = True
            Else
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

    Private Sub Btn_IniPara_Write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_IniPara_Write.Click
        ' Disabled during the send so the values cannot be edited mid-write; it is re-enabled
        ' whether or not the send succeeds.
        Panel_IniPara.Enabled = False

        '●指定されたパラメータのダウンロード
        If SendParas_Ini() = True Then

            '数値をＥＥＰＲＯＭ書込
            Call COM_EEPUser()

            ' The link is released before the reset prompt so the device can restart without a
            ' held session.
            Call COM_Lock(False)      'Lock解除
            Usb.Disconnection()

            '■recall動作を行うために，RESETを実行する
            ResetMsgBox.RstMsgBox(0)

            'if(p1-00 = 1)and(p1-01 = 1)則
            If SndPara_ini(1).Value = 1 Then
                'and p6-15 = 1
                If chkbx_set_pole_pitch_sel.Checked = True Then
                    ' Example: SndPara_ini(3)=36 and SndPara_ini(2)=1000 give 360000/1000=360,
                    ' then 360/36=10.
                    Ten_Electrical_angle = CDbl(SndPara_ini(3).Value * 10000) / CDbl(SndPara_ini(2).Value) / 36                  'p9-30の値にするための計算  p4-09(10^-4) 0.1度の変数に変換
                Else
                    Ten_Electrical_angle = SndPara_ini(13).Value / 36
                End If

                'if(p1-00 = 1)and(p1-01 = 2)則
            ElseIf SndPara_ini(1).Value = 2 Then
                ' Example: SndPara_ini(2)=7200 and SndPara_ini(4)=20 give 360, then 360/36=10.
                Ten_Electrical_angle = CDbl(SndPara_ini(2).Value) / CDbl(SndPara_ini(4).Value) / 36                          'p9-30の値にするための計算　p8-42(10^-4) 
            End If
            ' Set only after a successful send, so it marks that the initial parameters were
            ' written.
            Ini_write_flg = True
        End If
        Panel_IniPara.Enabled = True
    End Sub

End Class
