' Starts up the main window and cleans up on exit. On load it creates the USB command, series and
' CSV objects, loads the DLL, marks step 1 as active, checks the amplifier and resolves its series
' from the model code. For multi-axis amplifiers it also asks for an axis before DSP setup. If the
' series or axis step fails, it unlocks communication, disconnects and closes. If check_amp or
' DspParas_Ini fails, it just returns.
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Public Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays disabled until every startup check passes, so any early Exit Sub leaves it
        ' disabled.
        Panel_IniPara.Enabled = False
        MakerMode = False
        Axis = AxisDifinition.X
        AxisName = ""

        'USB通信関連インスタンス作成
        Usb = New Cmd
        Series = New SeriesData
        FilLoad = New CsvFil

        ' On failure the form closes before the step labels, the scale array or the amplifier
        ' check are set up.
        If Usb.LoadDll = False Then
            'DLLが読み込めないので終了
            Me.Close()
            Exit Sub
        End If

        Lbl_Step1.BackColor = Color.LightGreen : Lbl_Step1.ForeColor = Color.Black

        Lbl_Step2.BackColor = Color.DarkGray : Lbl_Step2.ForeColor = Color.LightGray
        Lbl_Step3.BackColor = Color.DarkGray : Lbl_Step3.ForeColor = Color.LightGray
        Lbl_Finish.BackColor = Color.DarkGray : Lbl_Finish.ForeColor = Color.LightGray

        ' Grouped into an array so the six scale controls can be reached by index 0 to 5.
        NudSndScale = New NumericUpDown() {NudSndScale1, NudSndScale2, NudSndScale3, NudSndScale4, NudSndScale5, NudSndScale6}

        'パラメータ初期化処理
        Set_initialize_para()

        If check_amp() = False Then
            Exit Sub
        End If

        If Series.Exec_Series_AutoCheck(Amp_ModelCode) = False Then
            MsgBox("Failed to series setting." & vbCrLf & "Please check the series definition file.", MsgBoxStyle.Critical, Nothing)
            COM_Lock(False)
            Usb.Disconnection()
            Me.Close()
            Exit Sub
        End If

        ' Only multi-axis amplifiers need an axis choice; an empty AxisName after the dialog
        ' counts as failure.
        If Series.AxisType = SeriesData.AmpType.MULTI_AXIS_A6 Then
            Dim formAxis As New FrmAxis

            formAxis.ExecFirst(Axis, AxisName)

            formAxis.Dispose()

            If AxisName = "" Then
                MsgBox("Failed to axis setting." & vbCrLf & "Please check the axis setting.", MsgBoxStyle.Critical, Nothing)
                COM_Lock(False)
                Usb.Disconnection()
                Me.Close()
                Exit Sub
            End If
        End If

        'DSP初期処理
        If DspParas_Ini() = False Then
            Exit Sub
        End If

        '↓20191029追加 Start
        If Series.AxisType <> SeriesData.AmpType.SINGLE_AXIS_A5 Then
            ' The count check guards index 6, which needs at least seven items.
            If P_3_23_Cmbox.Items.Count > 6 Then
                P_3_23_Cmbox.Items(6) = "6:Serial communication type(absolute rotary)"
            End If
        End If
        '↑20191029追加 End

        If Series.AxisType = SeriesData.AmpType.MULTI_AXIS_A6 Then
            SetTitleBar()
            AxisType_Lbl.Text = AxisName
            Grp_AxisType.Visible = True
        Else
            SetTitleBar()
            Grp_AxisType.Visible = False
        End If

        Panel_IniPara.Enabled = True

        Set_SamplingCycle()
        CurrentLoop_load()
    End Sub

    ''' <summary>
    ''' Builds text such as "MotorAutoSetup(Maker mode)  S : P : A"; the mode and axis parts drop
    ''' out when maker mode is off or AxisName is empty.
    ''' </summary>
    Friend Sub SetTitleBar()
        Dim location As String

        location = "MotorAutoSetup"
        If MakerMode = True Then location = location & "(Maker mode)"

        location = location & "  " & Series.ComSeries & " : " & Series.ComProduct

        If AxisName <> "" Then location = location & " : " & AxisName

        Me.Text = location
    End Sub

    ''' <summary>
    ''' Also runs after each Me.Close in Load and the Exit menu, so unlock, disconnect and chart
    ''' disposal run again there.
    ''' </summary>
    Private Sub FrmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        COM_Lock(False)

        Usb.Disconnection()

        ChartFFT.Dispose()
    End Sub

    Private Sub MnuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuFileExit.Click
        COM_Lock(False)

        Usb.Disconnection()

        ChartFFT.Dispose()

        Me.Close()
    End Sub

    Private Sub MnuHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuHelpAbout.Click
        My.Forms.AboutBox.ShowDialog()
    End Sub

End Class
