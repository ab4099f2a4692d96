Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend
        Dim resources As System.ComponentModel.ComponentResourceManager
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title
        Dim Title2 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title
        Dim Title3 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title
        Dim Title4 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title
        resources = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.Btn_CurAutoSet_Run = New System.Windows.Forms.Button
        Me.btn_FullView = New System.Windows.Forms.Button
        Me.ChartFFT = New System.Windows.Forms.DataVisualization.Charting.Chart
        Me.btn_2nd_previous = New System.Windows.Forms.Button
        Me.btn_2nd_next = New System.Windows.Forms.Button
        Me.Btn_Decide = New System.Windows.Forms.Button
        Me.chkbx_cmt_visible2 = New System.Windows.Forms.CheckBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.NumUD_StepComCur = New System.Windows.Forms.NumericUpDown
        Me.Label44 = New System.Windows.Forms.Label
        Me.Txtbx_Cur_inte_gain2 = New System.Windows.Forms.TextBox
        Me.Txtbx_Cur_prop_gain2 = New System.Windows.Forms.TextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.Label32 = New System.Windows.Forms.Label
        Me.Btn_Hakei_Sokutei = New System.Windows.Forms.Button
        Me.NudSndScale6 = New System.Windows.Forms.NumericUpDown
        Me.NudSndScale5 = New System.Windows.Forms.NumericUpDown
        Me.LblSndScale5_2 = New System.Windows.Forms.Label
        Me.LblSndScale6_1 = New System.Windows.Forms.Label
        Me.LblSndScale5_1 = New System.Windows.Forms.Label
        Me.NudSndScale4 = New System.Windows.Forms.NumericUpDown
        Me.NudSndScale3 = New System.Windows.Forms.NumericUpDown
        Me.NudSndScale2 = New System.Windows.Forms.NumericUpDown
        Me.NudSndScale1 = New System.Windows.Forms.NumericUpDown
        Me.LblRcvScale3_2 = New System.Windows.Forms.Label
        Me.TbxRcvScale1 = New System.Windows.Forms.TextBox
        Me.LblRcvScale3_1 = New System.Windows.Forms.Label
        Me.LblRcvScale1_1 = New System.Windows.Forms.Label
        Me.LblSndScale4_2 = New System.Windows.Forms.Label
        Me.LblSndScale3_2 = New System.Windows.Forms.Label
        Me.LblSndScale2_2 = New System.Windows.Forms.Label
        Me.LblSndScale1_2 = New System.Windows.Forms.Label
        Me.LblSndScale4_1 = New System.Windows.Forms.Label
        Me.LblSndScale3_1 = New System.Windows.Forms.Label
        Me.LblSndScale2_1 = New System.Windows.Forms.Label
        Me.Grp_Other = New System.Windows.Forms.GroupBox
        Me.P_0_13_Txtbx = New System.Windows.Forms.TextBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.P_6_15_Txtbx = New System.Windows.Forms.TextBox
        Me.P_6_15_UnitLbl = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.P_9_10_Txtbx = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.P_9_10_UnitLbl = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.P_9_20_Cmbox = New System.Windows.Forms.ComboBox
        Me.Grp_LR = New System.Windows.Forms.GroupBox
        Me.chkbx_set_pole_pitch_sel = New System.Windows.Forms.CheckBox
        Me.P_9_30_UnitLbl = New System.Windows.Forms.Label
        Me.P_9_30_Txtbx = New System.Windows.Forms.TextBox
        Me.P_9_30_Lbl = New System.Windows.Forms.Label
        Me.P_9_04_Lbl = New System.Windows.Forms.Label
        Me.Lbl_estmated_thrast = New System.Windows.Forms.Label
        Me.P_9_07_Txtbx = New System.Windows.Forms.TextBox
        Me.P_9_06_Txtbx = New System.Windows.Forms.TextBox
        Me.P_9_05_Txtbx = New System.Windows.Forms.TextBox
        Me.P_9_04_Txtbx = New System.Windows.Forms.TextBox
        Me.P_9_02_Lbl = New System.Windows.Forms.Label
        Me.P_9_02_UnitLbl = New System.Windows.Forms.Label
        Me.P_9_03_Txtbx = New System.Windows.Forms.TextBox
        Me.P_9_04_UnitLbl = New System.Windows.Forms.Label
        Me.P_9_05_Lbl = New System.Windows.Forms.Label
        Me.P_9_05_UnitLbl = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.P_9_03_UnitLbl = New System.Windows.Forms.Label
        Me.P_9_03_Lbl = New System.Windows.Forms.Label
        Me.P_9_02_Txtbx = New System.Windows.Forms.TextBox
        Me.Label64 = New System.Windows.Forms.Label
        Me.Grp_scale = New System.Windows.Forms.GroupBox
        Me.P_9_01_Txtbx = New System.Windows.Forms.TextBox
        Me.P_3_23_Cmbox = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.P_9_01_Lbl = New System.Windows.Forms.Label
        Me.P_9_01_UnitLbl = New System.Windows.Forms.Label
        Me.Grp_debug_current = New System.Windows.Forms.GroupBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.txtbx_ause_m1_D7 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtbx_ause_m1_D6 = New System.Windows.Forms.TextBox
        Me.txtbx_ause_m1_D5 = New System.Windows.Forms.TextBox
        Me.txtbx_ause_m1_D4 = New System.Windows.Forms.TextBox
        Me.txtbx_ause_m1_D3 = New System.Windows.Forms.TextBox
        Me.txtbx_ause_m1_D2 = New System.Windows.Forms.TextBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.txtbx_ause_m4_D4 = New System.Windows.Forms.TextBox
        Me.txtbx_ause_m4_D3 = New System.Windows.Forms.TextBox
        Me.txtbx_ause_m4_D2 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_SaveData = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer_CurLoopDatPol = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_IniPara = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Btn_IniPara_Read = New System.Windows.Forms.Button
        Me.Btn_IniPara_Write = New System.Windows.Forms.Button
        Me.Btn_NextPhase1 = New System.Windows.Forms.Button
        Me.P_9_00_Cmbox = New System.Windows.Forms.ComboBox
        Me.Panel_Tuuning_config = New System.Windows.Forms.Panel
        Me.Label50 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Btn_back_tuuning = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkbx_Enable_lock_operation = New System.Windows.Forms.CheckBox
        Me.chkbx_s2_AutoSetStopPulse = New System.Windows.Forms.CheckBox
        Me.chkbx_Mecha_end_continuation = New System.Windows.Forms.CheckBox
        Me.Chkbx_gain_individual_settings = New System.Windows.Forms.CheckBox
        Me.Panel_ScaleComutation = New System.Windows.Forms.Panel
        Me.Grp_Scale_comu_conf = New System.Windows.Forms.GroupBox
        Me.Rdobtn_standard = New System.Windows.Forms.RadioButton
        Me.Rdobtn_short2 = New System.Windows.Forms.RadioButton
        Me.Rdobtn_short1 = New System.Windows.Forms.RadioButton
        Me.Btn_direction_config = New System.Windows.Forms.Button
        Me.Label59 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TbxRcvScale3 = New System.Windows.Forms.TextBox
        Me.Lbl_cs_direction = New System.Windows.Forms.Label
        Me.Lbl_scale_direction = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Btn_Scale_Previous = New System.Windows.Forms.Button
        Me.Btn_AutoDirStop = New System.Windows.Forms.CheckBox
        Me.Btn_AutoDirRun = New System.Windows.Forms.Button
        Me.Timer_Dir = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_Graph_Result = New System.Windows.Forms.Panel
        Me.SubPanel_Graph_GainTuning = New System.Windows.Forms.Panel
        Me.Chkbx_Manual_Gain_Enable = New System.Windows.Forms.CheckBox
        Me.Grp_Manual_GainTune = New System.Windows.Forms.GroupBox
        Me.SubPanel_Adjust_Manual_Usr = New System.Windows.Forms.Panel
        Me.NumUD_CurAdjust2 = New System.Windows.Forms.NumericUpDown
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.NumUD_CurAdjust1 = New System.Windows.Forms.NumericUpDown
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Debug_SubPanel_FFT_Set = New System.Windows.Forms.Panel
        Me.SubPanel_Adjust_Manual_Maker = New System.Windows.Forms.Panel
        Me.Txtbx_Cur_adjust2 = New System.Windows.Forms.TextBox
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Txtbx_Cur_adjust1 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Btn_QVoltage_det = New System.Windows.Forms.Button
        Me.txtbx_inductance = New System.Windows.Forms.TextBox
        Me.CmbWindow = New System.Windows.Forms.NumericUpDown
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtbx_r = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Txtbx_Cur_prop_gain = New System.Windows.Forms.TextBox
        Me.Txtbx_FftMaterial3 = New System.Windows.Forms.TextBox
        Me.Txtbx_Cur_inte_gain = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Txtbx_FftMaterial2 = New System.Windows.Forms.TextBox
        Me.txtbx_time_constant = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.Txtbx_FftMaterial1 = New System.Windows.Forms.TextBox
        Me.Btn_Fft_sokutei = New System.Windows.Forms.Button
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.NumUD_Cul_cmd = New System.Windows.Forms.NumericUpDown
        Me.Label34 = New System.Windows.Forms.Label
        Me.Btn_tuuning_config = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.Btn_Graph_Next = New System.Windows.Forms.Button
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.Btn_Graph_Previous = New System.Windows.Forms.Button
        Me.Lbl_Step1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Lbl_Step2 = New System.Windows.Forms.Label
        Me.Lbl_Step3 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Lbl_Finish = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Panel_direction_config = New System.Windows.Forms.Panel
        Me.chkbx_AutoSetStopPulse = New System.Windows.Forms.CheckBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Btn_back_direction = New System.Windows.Forms.Button
        CType(Me.ChartFFT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUD_StepComCur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudSndScale6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudSndScale5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudSndScale4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudSndScale3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudSndScale2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudSndScale1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Grp_Other.SuspendLayout()
        Me.Grp_LR.SuspendLayout()
        Me.Grp_scale.SuspendLayout()
        Me.Grp_debug_current.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel_IniPara.SuspendLayout()
        Me.Panel_Tuuning_config.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel_ScaleComutation.SuspendLayout()
        Me.Grp_Scale_comu_conf.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel_Graph_Result.SuspendLayout()
        Me.SubPanel_Graph_GainTuning.SuspendLayout()
        Me.Grp_Manual_GainTune.SuspendLayout()
        Me.SubPanel_Adjust_Manual_Usr.SuspendLayout()
        CType(Me.NumUD_CurAdjust2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUD_CurAdjust1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Debug_SubPanel_FFT_Set.SuspendLayout()
        Me.SubPanel_Adjust_Manual_Maker.SuspendLayout()
        CType(Me.CmbWindow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUD_Cul_cmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_direction_config.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_CurAutoSet_Run
        '
        Me.Btn_CurAutoSet_Run.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_CurAutoSet_Run.Location = New System.Drawing.Point(503, 422)
        Me.Btn_CurAutoSet_Run.Name = "Btn_CurAutoSet_Run"
        Me.Btn_CurAutoSet_Run.Size = New System.Drawing.Size(87, 35)
        Me.Btn_CurAutoSet_Run.TabIndex = 50
        Me.Btn_CurAutoSet_Run.Text = "Run"
        Me.Btn_CurAutoSet_Run.UseVisualStyleBackColor = True
        '
        'btn_FullView
        '
        Me.btn_FullView.Location = New System.Drawing.Point(13, 394)
        Me.btn_FullView.Name = "btn_FullView"
        Me.btn_FullView.Size = New System.Drawing.Size(71, 25)
        Me.btn_FullView.TabIndex = 30
        Me.btn_FullView.Text = "Full view"
        Me.btn_FullView.UseVisualStyleBackColor = True
        '
        'ChartFFT
        '
        Me.ChartFFT.AllowDrop = True
        Me.ChartFFT.AntiAliasing = System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles.Graphics
        Me.ChartFFT.BorderlineColor = System.Drawing.Color.Black
        Me.ChartFFT.BorderSkin.BackColor = System.Drawing.Color.Empty
        ChartArea1.AxisX.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisX.IsLogarithmic = True
        ChartArea1.AxisX.IsMarksNextToAxis = False
        ChartArea1.AxisX.LabelStyle.Format = "#0.###"
        ChartArea1.AxisX.LabelStyle.Interval = 0
        ChartArea1.AxisX.LabelStyle.IntervalOffset = 0
        ChartArea1.AxisX.LabelStyle.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisX.LabelStyle.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisX.MajorGrid.Enabled = False
        ChartArea1.AxisX.MajorGrid.Interval = 0
        ChartArea1.AxisX.MajorGrid.IntervalOffset = 0
        ChartArea1.AxisX.MajorGrid.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisX.MajorGrid.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisX.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea1.AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea1.AxisX.MajorTickMark.Interval = 0
        ChartArea1.AxisX.MajorTickMark.IntervalOffset = 0
        ChartArea1.AxisX.MajorTickMark.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisX.MajorTickMark.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisX.MajorTickMark.Size = 2.0!
        ChartArea1.AxisX.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisX.MinorGrid.Interval = 1
        ChartArea1.AxisX.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.AxisX.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea1.AxisX.MinorTickMark.Enabled = True
        ChartArea1.AxisX.MinorTickMark.Interval = 1
        ChartArea1.AxisX.MinorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisX.ScaleView.SmallScrollMinSize = 0.01
        ChartArea1.AxisX.ScrollBar.ButtonStyle = System.Windows.Forms.DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        ChartArea1.AxisX.ScrollBar.IsPositionedInside = False
        ChartArea1.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY.InterlacedColor = System.Drawing.Color.Black
        ChartArea1.AxisY.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea1.AxisY.IsMarksNextToAxis = False
        ChartArea1.AxisY.LabelStyle.Format = "#0.##"
        ChartArea1.AxisY.LabelStyle.Interval = 0
        ChartArea1.AxisY.LabelStyle.IntervalOffset = 0
        ChartArea1.AxisY.LabelStyle.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY.LabelStyle.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY.LabelStyle.TruncatedLabels = True
        ChartArea1.AxisY.MajorGrid.Enabled = False
        ChartArea1.AxisY.MajorGrid.Interval = 0
        ChartArea1.AxisY.MajorGrid.IntervalOffset = 0
        ChartArea1.AxisY.MajorGrid.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY.MajorGrid.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea1.AxisY.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea1.AxisY.MajorTickMark.Interval = 0
        ChartArea1.AxisY.MajorTickMark.IntervalOffset = 0
        ChartArea1.AxisY.MajorTickMark.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY.MajorTickMark.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY.MajorTickMark.Size = 2.0!
        ChartArea1.AxisY.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisY.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.AxisY.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea1.AxisY.MinorTickMark.Enabled = True
        ChartArea1.AxisY.MinorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisY.ScrollBar.ButtonStyle = System.Windows.Forms.DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        ChartArea1.AxisY.ScrollBar.IsPositionedInside = False
        ChartArea1.AxisY2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[True]
        ChartArea1.AxisY2.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea1.AxisY2.LabelStyle.Format = "#0.##"
        ChartArea1.AxisY2.LabelStyle.Interval = 0
        ChartArea1.AxisY2.LabelStyle.IntervalOffset = 0
        ChartArea1.AxisY2.LabelStyle.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY2.LabelStyle.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY2.LabelStyle.TruncatedLabels = True
        ChartArea1.AxisY2.MajorGrid.Enabled = False
        ChartArea1.AxisY2.MajorGrid.Interval = 0
        ChartArea1.AxisY2.MajorGrid.IntervalOffset = 0
        ChartArea1.AxisY2.MajorGrid.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY2.MajorGrid.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY2.MajorGrid.LineColor = System.Drawing.Color.Gray
        ChartArea1.AxisY2.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea1.AxisY2.MajorTickMark.Interval = 0
        ChartArea1.AxisY2.MajorTickMark.IntervalOffset = 0
        ChartArea1.AxisY2.MajorTickMark.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY2.MajorTickMark.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea1.AxisY2.MajorTickMark.Size = 2.0!
        ChartArea1.AxisY2.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisY2.MinorGrid.LineColor = System.Drawing.Color.DarkGray
        ChartArea1.AxisY2.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea1.AxisY2.MinorTickMark.Enabled = True
        ChartArea1.AxisY2.MinorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisY2.ScrollBar.ButtonStyle = System.Windows.Forms.DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        ChartArea1.AxisY2.ScrollBar.IsPositionedInside = False
        ChartArea1.BackSecondaryColor = System.Drawing.Color.LightGray
        ChartArea1.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ChartArea1.CursorX.Interval = 0.1
        ChartArea1.CursorX.IsUserSelectionEnabled = True
        ChartArea1.CursorX.SelectionColor = System.Drawing.Color.Yellow
        ChartArea1.CursorY.Interval = 10
        ChartArea1.CursorY.IsUserSelectionEnabled = True
        ChartArea1.CursorY.SelectionColor = System.Drawing.Color.Yellow
        ChartArea1.IsSameFontSizeForAllAxes = True
        ChartArea1.Name = "ChartArea1"
        Me.ChartFFT.ChartAreas.Add(ChartArea1)
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Top
        Legend1.Name = "Legend"
        Me.ChartFFT.Legends.Add(Legend1)
        Me.ChartFFT.Location = New System.Drawing.Point(13, 70)
        Me.ChartFFT.Name = "ChartFFT"
        Me.ChartFFT.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series1.Legend = "Legend"
        Series1.Name = "L_Gain"
        Series1.ToolTip = "Freq.=#VALX\nG=#VALY"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series2.Legend = "Legend"
        Series2.Name = "L_Phase"
        Series2.ToolTip = "Freq.=#VALX\nP=#VALY"
        Me.ChartFFT.Series.Add(Series1)
        Me.ChartFFT.Series.Add(Series2)
        Me.ChartFFT.Size = New System.Drawing.Size(533, 316)
        Me.ChartFFT.TabIndex = 35
        Me.ChartFFT.Text = "ChartFFT"
        Title1.Name = "Title"
        Title1.Position.Auto = False
        Title1.Position.Height = 5.0!
        Title1.Position.Width = 100.0!
        Title1.Position.Y = 2.0!
        Title1.Text = "Title"
        Title2.Name = "XAxis"
        Title2.Position.Auto = False
        Title2.Position.Height = 5.0!
        Title2.Position.Width = 100.0!
        Title2.Position.Y = 94.0!
        Title2.Text = "XAxis[Unit]"
        Title3.Name = "YAxis"
        Title3.Position.Auto = False
        Title3.Position.Height = 100.0!
        Title3.Position.Width = 5.0!
        Title3.Text = "YAxis[Unit]"
        Title3.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Rotated270
        Title4.Name = "Y2Axis"
        Title4.Position.Auto = False
        Title4.Position.Height = 100.0!
        Title4.Position.Width = 5.0!
        Title4.Position.X = 95.0!
        Title4.Text = "Y2Axis[Unit]"
        Title4.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Rotated270
        Me.ChartFFT.Titles.Add(Title1)
        Me.ChartFFT.Titles.Add(Title2)
        Me.ChartFFT.Titles.Add(Title3)
        Me.ChartFFT.Titles.Add(Title4)
        '
        'btn_2nd_previous
        '
        Me.btn_2nd_previous.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_2nd_previous.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_2nd_previous.Location = New System.Drawing.Point(216, 396)
        Me.btn_2nd_previous.Name = "btn_2nd_previous"
        Me.btn_2nd_previous.Size = New System.Drawing.Size(164, 24)
        Me.btn_2nd_previous.TabIndex = 29
        Me.btn_2nd_previous.Text = "<< Previous Phase"
        Me.btn_2nd_previous.UseVisualStyleBackColor = True
        Me.btn_2nd_previous.Visible = False
        '
        'btn_2nd_next
        '
        Me.btn_2nd_next.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_2nd_next.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_2nd_next.Location = New System.Drawing.Point(216, 427)
        Me.btn_2nd_next.Name = "btn_2nd_next"
        Me.btn_2nd_next.Size = New System.Drawing.Size(164, 25)
        Me.btn_2nd_next.TabIndex = 31
        Me.btn_2nd_next.Text = "Next Phase >>"
        Me.btn_2nd_next.UseVisualStyleBackColor = True
        Me.btn_2nd_next.Visible = False
        '
        'Btn_Decide
        '
        Me.Btn_Decide.Enabled = False
        Me.Btn_Decide.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Decide.Location = New System.Drawing.Point(598, 422)
        Me.Btn_Decide.Name = "Btn_Decide"
        Me.Btn_Decide.Size = New System.Drawing.Size(87, 35)
        Me.Btn_Decide.TabIndex = 51
        Me.Btn_Decide.Text = "Write"
        Me.Btn_Decide.UseVisualStyleBackColor = True
        '
        'chkbx_cmt_visible2
        '
        Me.chkbx_cmt_visible2.AutoSize = True
        Me.chkbx_cmt_visible2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkbx_cmt_visible2.Location = New System.Drawing.Point(90, 398)
        Me.chkbx_cmt_visible2.Name = "chkbx_cmt_visible2"
        Me.chkbx_cmt_visible2.Size = New System.Drawing.Size(114, 19)
        Me.chkbx_cmt_visible2.TabIndex = 50
        Me.chkbx_cmt_visible2.Text = "Comment visible"
        Me.chkbx_cmt_visible2.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(169, 98)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(18, 15)
        Me.Label49.TabIndex = 49
        Me.Label49.Text = "%"
        '
        'NumUD_StepComCur
        '
        Me.NumUD_StepComCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumUD_StepComCur.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumUD_StepComCur.Location = New System.Drawing.Point(104, 94)
        Me.NumUD_StepComCur.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.NumUD_StepComCur.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUD_StepComCur.Name = "NumUD_StepComCur"
        Me.NumUD_StepComCur.Size = New System.Drawing.Size(61, 22)
        Me.NumUD_StepComCur.TabIndex = 2
        Me.NumUD_StepComCur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUD_StepComCur.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.NumUD_StepComCur.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(10, 74)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(149, 15)
        Me.Label44.TabIndex = 47
        Me.Label44.Text = "Manual command current"
        '
        'Txtbx_Cur_inte_gain2
        '
        Me.Txtbx_Cur_inte_gain2.BackColor = System.Drawing.SystemColors.Window
        Me.Txtbx_Cur_inte_gain2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txtbx_Cur_inte_gain2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtbx_Cur_inte_gain2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Txtbx_Cur_inte_gain2.Location = New System.Drawing.Point(80, 95)
        Me.Txtbx_Cur_inte_gain2.MaxLength = 6
        Me.Txtbx_Cur_inte_gain2.Name = "Txtbx_Cur_inte_gain2"
        Me.Txtbx_Cur_inte_gain2.ReadOnly = True
        Me.Txtbx_Cur_inte_gain2.Size = New System.Drawing.Size(100, 24)
        Me.Txtbx_Cur_inte_gain2.TabIndex = 46
        Me.Txtbx_Cur_inte_gain2.TabStop = False
        Me.Txtbx_Cur_inte_gain2.Text = "0"
        Me.Txtbx_Cur_inte_gain2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txtbx_Cur_prop_gain2
        '
        Me.Txtbx_Cur_prop_gain2.BackColor = System.Drawing.SystemColors.Window
        Me.Txtbx_Cur_prop_gain2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txtbx_Cur_prop_gain2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txtbx_Cur_prop_gain2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Txtbx_Cur_prop_gain2.Location = New System.Drawing.Point(80, 45)
        Me.Txtbx_Cur_prop_gain2.MaxLength = 6
        Me.Txtbx_Cur_prop_gain2.Name = "Txtbx_Cur_prop_gain2"
        Me.Txtbx_Cur_prop_gain2.ReadOnly = True
        Me.Txtbx_Cur_prop_gain2.Size = New System.Drawing.Size(100, 24)
        Me.Txtbx_Cur_prop_gain2.TabIndex = 45
        Me.Txtbx_Cur_prop_gain2.TabStop = False
        Me.Txtbx_Cur_prop_gain2.Text = "0"
        Me.Txtbx_Cur_prop_gain2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(6, 22)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(171, 18)
        Me.Label42.TabIndex = 43
        Me.Label42.Text = "Current proportional gain"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(17, 73)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(158, 18)
        Me.Label43.TabIndex = 44
        Me.Label43.Text = "Current integrative gain"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(169, 53)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(18, 15)
        Me.Label33.TabIndex = 33
        Me.Label33.Text = "%"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Location = New System.Drawing.Point(104, 48)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(61, 22)
        Me.NumericUpDown1.TabIndex = 1
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.NumericUpDown1.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(8, 21)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(125, 30)
        Me.Label32.TabIndex = 31
        Me.Label32.Text = "Magnification current " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "response gain"
        '
        'Btn_Hakei_Sokutei
        '
        Me.Btn_Hakei_Sokutei.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Hakei_Sokutei.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Hakei_Sokutei.Location = New System.Drawing.Point(91, 208)
        Me.Btn_Hakei_Sokutei.Name = "Btn_Hakei_Sokutei"
        Me.Btn_Hakei_Sokutei.Size = New System.Drawing.Size(87, 27)
        Me.Btn_Hakei_Sokutei.TabIndex = 3
        Me.Btn_Hakei_Sokutei.Text = "Run && Result"
        Me.Btn_Hakei_Sokutei.UseVisualStyleBackColor = True
        '
        'NudSndScale6
        '
        Me.NudSndScale6.Location = New System.Drawing.Point(163, 206)
        Me.NudSndScale6.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NudSndScale6.Name = "NudSndScale6"
        Me.NudSndScale6.Size = New System.Drawing.Size(60, 21)
        Me.NudSndScale6.TabIndex = 17
        Me.NudSndScale6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NudSndScale6.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.NudSndScale6.Visible = False
        '
        'NudSndScale5
        '
        Me.NudSndScale5.Location = New System.Drawing.Point(163, 179)
        Me.NudSndScale5.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NudSndScale5.Name = "NudSndScale5"
        Me.NudSndScale5.Size = New System.Drawing.Size(60, 21)
        Me.NudSndScale5.TabIndex = 14
        Me.NudSndScale5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NudSndScale5.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'LblSndScale5_2
        '
        Me.LblSndScale5_2.AutoSize = True
        Me.LblSndScale5_2.Location = New System.Drawing.Point(223, 182)
        Me.LblSndScale5_2.Name = "LblSndScale5_2"
        Me.LblSndScale5_2.Size = New System.Drawing.Size(38, 15)
        Me.LblSndScale5_2.TabIndex = 15
        Me.LblSndScale5_2.Text = "mm/s"
        '
        'LblSndScale6_1
        '
        Me.LblSndScale6_1.AutoSize = True
        Me.LblSndScale6_1.Location = New System.Drawing.Point(32, 209)
        Me.LblSndScale6_1.Name = "LblSndScale6_1"
        Me.LblSndScale6_1.Size = New System.Drawing.Size(65, 15)
        Me.LblSndScale6_1.TabIndex = 16
        Me.LblSndScale6_1.Text = "Maker use"
        Me.LblSndScale6_1.Visible = False
        '
        'LblSndScale5_1
        '
        Me.LblSndScale5_1.AutoSize = True
        Me.LblSndScale5_1.Location = New System.Drawing.Point(32, 182)
        Me.LblSndScale5_1.Name = "LblSndScale5_1"
        Me.LblSndScale5_1.Size = New System.Drawing.Size(119, 15)
        Me.LblSndScale5_1.TabIndex = 13
        Me.LblSndScale5_1.Text = "Speed of CS change"
        '
        'NudSndScale4
        '
        Me.NudSndScale4.Location = New System.Drawing.Point(163, 152)
        Me.NudSndScale4.Maximum = New Decimal(New Integer() {720, 0, 0, 0})
        Me.NudSndScale4.Name = "NudSndScale4"
        Me.NudSndScale4.Size = New System.Drawing.Size(60, 21)
        Me.NudSndScale4.TabIndex = 11
        Me.NudSndScale4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NudSndScale4.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'NudSndScale3
        '
        Me.NudSndScale3.Enabled = False
        Me.NudSndScale3.Location = New System.Drawing.Point(163, 125)
        Me.NudSndScale3.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NudSndScale3.Name = "NudSndScale3"
        Me.NudSndScale3.Size = New System.Drawing.Size(60, 21)
        Me.NudSndScale3.TabIndex = 8
        Me.NudSndScale3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NudSndScale3.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'NudSndScale2
        '
        Me.NudSndScale2.Location = New System.Drawing.Point(163, 98)
        Me.NudSndScale2.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.NudSndScale2.Name = "NudSndScale2"
        Me.NudSndScale2.Size = New System.Drawing.Size(60, 21)
        Me.NudSndScale2.TabIndex = 5
        Me.NudSndScale2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NudSndScale2.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'NudSndScale1
        '
        Me.NudSndScale1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NudSndScale1.Location = New System.Drawing.Point(190, 35)
        Me.NudSndScale1.Name = "NudSndScale1"
        Me.NudSndScale1.Size = New System.Drawing.Size(60, 29)
        Me.NudSndScale1.TabIndex = 2
        Me.NudSndScale1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NudSndScale1.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.NudSndScale1.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'LblRcvScale3_2
        '
        Me.LblRcvScale3_2.AutoSize = True
        Me.LblRcvScale3_2.Location = New System.Drawing.Point(182, 148)
        Me.LblRcvScale3_2.Name = "LblRcvScale3_2"
        Me.LblRcvScale3_2.Size = New System.Drawing.Size(128, 15)
        Me.LblRcvScale3_2.TabIndex = 33
        Me.LblRcvScale3_2.Text = "degree(Electric angle)"
        '
        'TbxRcvScale1
        '
        Me.TbxRcvScale1.BackColor = System.Drawing.SystemColors.Window
        Me.TbxRcvScale1.Location = New System.Drawing.Point(126, 56)
        Me.TbxRcvScale1.Name = "TbxRcvScale1"
        Me.TbxRcvScale1.ReadOnly = True
        Me.TbxRcvScale1.Size = New System.Drawing.Size(53, 21)
        Me.TbxRcvScale1.TabIndex = 26
        Me.TbxRcvScale1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblRcvScale3_1
        '
        Me.LblRcvScale3_1.AutoSize = True
        Me.LblRcvScale3_1.Location = New System.Drawing.Point(13, 126)
        Me.LblRcvScale3_1.Name = "LblRcvScale3_1"
        Me.LblRcvScale3_1.Size = New System.Drawing.Size(138, 15)
        Me.LblRcvScale3_1.TabIndex = 31
        Me.LblRcvScale3_1.Text = "Pr9.21 CS phase setting"
        '
        'LblRcvScale1_1
        '
        Me.LblRcvScale1_1.AutoSize = True
        Me.LblRcvScale1_1.Location = New System.Drawing.Point(13, 23)
        Me.LblRcvScale1_1.Name = "LblRcvScale1_1"
        Me.LblRcvScale1_1.Size = New System.Drawing.Size(201, 30)
        Me.LblRcvScale1_1.TabIndex = 25
        Me.LblRcvScale1_1.Text = "Pr3.26 Reversal of direction of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "           Feedback scale / " & _
            "CS direction"
        '
        'LblSndScale4_2
        '
        Me.LblSndScale4_2.AutoSize = True
        Me.LblSndScale4_2.Location = New System.Drawing.Point(223, 146)
        Me.LblSndScale4_2.Name = "LblSndScale4_2"
        Me.LblSndScale4_2.Size = New System.Drawing.Size(89, 30)
        Me.LblSndScale4_2.TabIndex = 12
        Me.LblSndScale4_2.Text = "degree" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Electric angle)"
        '
        'LblSndScale3_2
        '
        Me.LblSndScale3_2.AutoSize = True
        Me.LblSndScale3_2.Location = New System.Drawing.Point(223, 128)
        Me.LblSndScale3_2.Name = "LblSndScale3_2"
        Me.LblSndScale3_2.Size = New System.Drawing.Size(37, 15)
        Me.LblSndScale3_2.TabIndex = 9
        Me.LblSndScale3_2.Text = "pulse"
        '
        'LblSndScale2_2
        '
        Me.LblSndScale2_2.AutoSize = True
        Me.LblSndScale2_2.Location = New System.Drawing.Point(223, 101)
        Me.LblSndScale2_2.Name = "LblSndScale2_2"
        Me.LblSndScale2_2.Size = New System.Drawing.Size(24, 15)
        Me.LblSndScale2_2.TabIndex = 6
        Me.LblSndScale2_2.Text = "ms"
        '
        'LblSndScale1_2
        '
        Me.LblSndScale1_2.AutoSize = True
        Me.LblSndScale1_2.Location = New System.Drawing.Point(254, 45)
        Me.LblSndScale1_2.Name = "LblSndScale1_2"
        Me.LblSndScale1_2.Size = New System.Drawing.Size(18, 15)
        Me.LblSndScale1_2.TabIndex = 3
        Me.LblSndScale1_2.Text = "%"
        '
        'LblSndScale4_1
        '
        Me.LblSndScale4_1.AutoSize = True
        Me.LblSndScale4_1.Location = New System.Drawing.Point(32, 155)
        Me.LblSndScale4_1.Name = "LblSndScale4_1"
        Me.LblSndScale4_1.Size = New System.Drawing.Size(125, 15)
        Me.LblSndScale4_1.TabIndex = 10
        Me.LblSndScale4_1.Text = "Amount of CS change"
        '
        'LblSndScale3_1
        '
        Me.LblSndScale3_1.AutoSize = True
        Me.LblSndScale3_1.Location = New System.Drawing.Point(32, 128)
        Me.LblSndScale3_1.Name = "LblSndScale3_1"
        Me.LblSndScale3_1.Size = New System.Drawing.Size(65, 15)
        Me.LblSndScale3_1.TabIndex = 7
        Me.LblSndScale3_1.Text = "Stop pulse"
        '
        'LblSndScale2_1
        '
        Me.LblSndScale2_1.AutoSize = True
        Me.LblSndScale2_1.Location = New System.Drawing.Point(32, 101)
        Me.LblSndScale2_1.Name = "LblSndScale2_1"
        Me.LblSndScale2_1.Size = New System.Drawing.Size(82, 15)
        Me.LblSndScale2_1.TabIndex = 4
        Me.LblSndScale2_1.Text = "Slope of force"
        '
        'Grp_Other
        '
        Me.Grp_Other.Controls.Add(Me.P_0_13_Txtbx)
        Me.Grp_Other.Controls.Add(Me.Label65)
        Me.Grp_Other.Controls.Add(Me.Label66)
        Me.Grp_Other.Controls.Add(Me.P_6_15_Txtbx)
        Me.Grp_Other.Controls.Add(Me.P_6_15_UnitLbl)
        Me.Grp_Other.Controls.Add(Me.Label63)
        Me.Grp_Other.Controls.Add(Me.P_9_10_Txtbx)
        Me.Grp_Other.Controls.Add(Me.Label15)
        Me.Grp_Other.Controls.Add(Me.P_9_10_UnitLbl)
        Me.Grp_Other.Controls.Add(Me.Label25)
        Me.Grp_Other.Controls.Add(Me.P_9_20_Cmbox)
        Me.Grp_Other.Location = New System.Drawing.Point(27, 321)
        Me.Grp_Other.Name = "Grp_Other"
        Me.Grp_Other.Size = New System.Drawing.Size(724, 95)
        Me.Grp_Other.TabIndex = 106
        Me.Grp_Other.TabStop = False
        Me.Grp_Other.Text = "Others parameter setup"
        '
        'P_0_13_Txtbx
        '
        Me.P_0_13_Txtbx.Location = New System.Drawing.Point(211, 20)
        Me.P_0_13_Txtbx.MaxLength = 10
        Me.P_0_13_Txtbx.Name = "P_0_13_Txtbx"
        Me.P_0_13_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_0_13_Txtbx.TabIndex = 89
        Me.P_0_13_Txtbx.Text = "0"
        Me.P_0_13_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(5, 20)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(121, 15)
        Me.Label65.TabIndex = 90
        Me.Label65.Text = "Pr0.13 1st thrust limit"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(285, 24)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(18, 15)
        Me.Label66.TabIndex = 91
        Me.Label66.Text = "%"
        '
        'P_6_15_Txtbx
        '
        Me.P_6_15_Txtbx.Location = New System.Drawing.Point(578, 51)
        Me.P_6_15_Txtbx.MaxLength = 10
        Me.P_6_15_Txtbx.Name = "P_6_15_Txtbx"
        Me.P_6_15_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_6_15_Txtbx.TabIndex = 87
        Me.P_6_15_Txtbx.Text = "0"
        Me.P_6_15_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_6_15_UnitLbl
        '
        Me.P_6_15_UnitLbl.AutoSize = True
        Me.P_6_15_UnitLbl.Location = New System.Drawing.Point(652, 55)
        Me.P_6_15_UnitLbl.Name = "P_6_15_UnitLbl"
        Me.P_6_15_UnitLbl.Size = New System.Drawing.Size(38, 15)
        Me.P_6_15_UnitLbl.TabIndex = 88
        Me.P_6_15_UnitLbl.Text = "mm/s"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(372, 50)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(191, 15)
        Me.Label63.TabIndex = 86
        Me.Label63.Text = "Pr6.15 2nd over speed level setup"
        '
        'P_9_10_Txtbx
        '
        Me.P_9_10_Txtbx.Location = New System.Drawing.Point(578, 20)
        Me.P_9_10_Txtbx.MaxLength = 10
        Me.P_9_10_Txtbx.Name = "P_9_10_Txtbx"
        Me.P_9_10_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_10_Txtbx.TabIndex = 8
        Me.P_9_10_Txtbx.Text = "0"
        Me.P_9_10_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(372, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(169, 15)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Pr9.10 Over speed level setup"
        '
        'P_9_10_UnitLbl
        '
        Me.P_9_10_UnitLbl.AutoSize = True
        Me.P_9_10_UnitLbl.Location = New System.Drawing.Point(652, 24)
        Me.P_9_10_UnitLbl.Name = "P_9_10_UnitLbl"
        Me.P_9_10_UnitLbl.Size = New System.Drawing.Size(38, 15)
        Me.P_9_10_UnitLbl.TabIndex = 85
        Me.P_9_10_UnitLbl.Text = "mm/s"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(5, 46)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(280, 15)
        Me.Label25.TabIndex = 50
        Me.Label25.Text = "Pr9.20 Magnetic poles detection method selection"
        '
        'P_9_20_Cmbox
        '
        Me.P_9_20_Cmbox.DisplayMember = "9"
        Me.P_9_20_Cmbox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.P_9_20_Cmbox.FormattingEnabled = True
        Me.P_9_20_Cmbox.Items.AddRange(New Object() {"0:Unselection", "1:CS signal method", "2:Magnetic poles position estimation method", "3:Magnetic poles position restoration method"})
        Me.P_9_20_Cmbox.Location = New System.Drawing.Point(42, 65)
        Me.P_9_20_Cmbox.Name = "P_9_20_Cmbox"
        Me.P_9_20_Cmbox.Size = New System.Drawing.Size(277, 23)
        Me.P_9_20_Cmbox.TabIndex = 9
        '
        'Grp_LR
        '
        Me.Grp_LR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Grp_LR.Controls.Add(Me.chkbx_set_pole_pitch_sel)
        Me.Grp_LR.Controls.Add(Me.P_9_30_UnitLbl)
        Me.Grp_LR.Controls.Add(Me.P_9_30_Txtbx)
        Me.Grp_LR.Controls.Add(Me.P_9_30_Lbl)
        Me.Grp_LR.Controls.Add(Me.P_9_04_Lbl)
        Me.Grp_LR.Controls.Add(Me.Lbl_estmated_thrast)
        Me.Grp_LR.Controls.Add(Me.P_9_07_Txtbx)
        Me.Grp_LR.Controls.Add(Me.P_9_06_Txtbx)
        Me.Grp_LR.Controls.Add(Me.P_9_05_Txtbx)
        Me.Grp_LR.Controls.Add(Me.P_9_04_Txtbx)
        Me.Grp_LR.Controls.Add(Me.P_9_02_Lbl)
        Me.Grp_LR.Controls.Add(Me.P_9_02_UnitLbl)
        Me.Grp_LR.Controls.Add(Me.P_9_03_Txtbx)
        Me.Grp_LR.Controls.Add(Me.P_9_04_UnitLbl)
        Me.Grp_LR.Controls.Add(Me.P_9_05_Lbl)
        Me.Grp_LR.Controls.Add(Me.P_9_05_UnitLbl)
        Me.Grp_LR.Controls.Add(Me.Label45)
        Me.Grp_LR.Controls.Add(Me.Label10)
        Me.Grp_LR.Controls.Add(Me.Label11)
        Me.Grp_LR.Controls.Add(Me.Label46)
        Me.Grp_LR.Controls.Add(Me.P_9_03_UnitLbl)
        Me.Grp_LR.Controls.Add(Me.P_9_03_Lbl)
        Me.Grp_LR.Controls.Add(Me.P_9_02_Txtbx)
        Me.Grp_LR.Controls.Add(Me.Label64)
        Me.Grp_LR.Location = New System.Drawing.Point(27, 137)
        Me.Grp_LR.Name = "Grp_LR"
        Me.Grp_LR.Size = New System.Drawing.Size(724, 178)
        Me.Grp_LR.TabIndex = 103
        Me.Grp_LR.TabStop = False
        Me.Grp_LR.Text = "Linear motor setup"
        '
        'chkbx_set_pole_pitch_sel
        '
        Me.chkbx_set_pole_pitch_sel.AutoSize = True
        Me.chkbx_set_pole_pitch_sel.Checked = True
        Me.chkbx_set_pole_pitch_sel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkbx_set_pole_pitch_sel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkbx_set_pole_pitch_sel.Location = New System.Drawing.Point(8, 17)
        Me.chkbx_set_pole_pitch_sel.Name = "chkbx_set_pole_pitch_sel"
        Me.chkbx_set_pole_pitch_sel.Size = New System.Drawing.Size(250, 19)
        Me.chkbx_set_pole_pitch_sel.TabIndex = 111
        Me.chkbx_set_pole_pitch_sel.Text = "Pole pitch of 0.01mm ~ 327.67mm range."
        Me.chkbx_set_pole_pitch_sel.UseVisualStyleBackColor = True
        '
        'P_9_30_UnitLbl
        '
        Me.P_9_30_UnitLbl.AutoSize = True
        Me.P_9_30_UnitLbl.Location = New System.Drawing.Point(285, 108)
        Me.P_9_30_UnitLbl.Name = "P_9_30_UnitLbl"
        Me.P_9_30_UnitLbl.Size = New System.Drawing.Size(37, 15)
        Me.P_9_30_UnitLbl.TabIndex = 89
        Me.P_9_30_UnitLbl.Text = "pulse"
        '
        'P_9_30_Txtbx
        '
        Me.P_9_30_Txtbx.Enabled = False
        Me.P_9_30_Txtbx.Location = New System.Drawing.Point(211, 104)
        Me.P_9_30_Txtbx.MaxLength = 10
        Me.P_9_30_Txtbx.Name = "P_9_30_Txtbx"
        Me.P_9_30_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_30_Txtbx.TabIndex = 88
        Me.P_9_30_Txtbx.Text = "0"
        Me.P_9_30_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_30_Lbl
        '
        Me.P_9_30_Lbl.AutoSize = True
        Me.P_9_30_Lbl.Location = New System.Drawing.Point(5, 102)
        Me.P_9_30_Lbl.Name = "P_9_30_Lbl"
        Me.P_9_30_Lbl.Size = New System.Drawing.Size(193, 30)
        Me.P_9_30_Lbl.TabIndex = 87
        Me.P_9_30_Lbl.Text = "Pr9.30 The number of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                pulses per magnetic pole"
        '
        'P_9_04_Lbl
        '
        Me.P_9_04_Lbl.AutoSize = True
        Me.P_9_04_Lbl.Location = New System.Drawing.Point(5, 139)
        Me.P_9_04_Lbl.Name = "P_9_04_Lbl"
        Me.P_9_04_Lbl.Size = New System.Drawing.Size(147, 30)
        Me.P_9_04_Lbl.TabIndex = 86
        Me.P_9_04_Lbl.Text = "Pr9.04 Weight of motor's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                 movable section"
        '
        'Lbl_estmated_thrast
        '
        Me.Lbl_estmated_thrast.AutoSize = True
        Me.Lbl_estmated_thrast.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_estmated_thrast.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_estmated_thrast.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_estmated_thrast.Location = New System.Drawing.Point(376, 105)
        Me.Lbl_estmated_thrast.Name = "Lbl_estmated_thrast"
        Me.Lbl_estmated_thrast.Size = New System.Drawing.Size(214, 32)
        Me.Lbl_estmated_thrast.TabIndex = 85
        Me.Lbl_estmated_thrast.Text = "Estimated at     % thrust limit" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "( ([Pr9.07] / 2^(1/2) / [Pr9.06]) * 100 %)"
        '
        'P_9_07_Txtbx
        '
        Me.P_9_07_Txtbx.Location = New System.Drawing.Point(587, 73)
        Me.P_9_07_Txtbx.MaxLength = 10
        Me.P_9_07_Txtbx.Name = "P_9_07_Txtbx"
        Me.P_9_07_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_07_Txtbx.TabIndex = 7
        Me.P_9_07_Txtbx.Text = "0,0"
        Me.P_9_07_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_06_Txtbx
        '
        Me.P_9_06_Txtbx.Location = New System.Drawing.Point(587, 45)
        Me.P_9_06_Txtbx.MaxLength = 10
        Me.P_9_06_Txtbx.Name = "P_9_06_Txtbx"
        Me.P_9_06_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_06_Txtbx.TabIndex = 6
        Me.P_9_06_Txtbx.Text = "0,0"
        Me.P_9_06_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_05_Txtbx
        '
        Me.P_9_05_Txtbx.Location = New System.Drawing.Point(587, 18)
        Me.P_9_05_Txtbx.MaxLength = 10
        Me.P_9_05_Txtbx.Name = "P_9_05_Txtbx"
        Me.P_9_05_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_05_Txtbx.TabIndex = 5
        Me.P_9_05_Txtbx.Text = "0,0"
        Me.P_9_05_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_04_Txtbx
        '
        Me.P_9_04_Txtbx.Location = New System.Drawing.Point(211, 144)
        Me.P_9_04_Txtbx.MaxLength = 10
        Me.P_9_04_Txtbx.Name = "P_9_04_Txtbx"
        Me.P_9_04_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_04_Txtbx.TabIndex = 4
        Me.P_9_04_Txtbx.Text = "0,00"
        Me.P_9_04_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_02_Lbl
        '
        Me.P_9_02_Lbl.AutoSize = True
        Me.P_9_02_Lbl.Location = New System.Drawing.Point(5, 41)
        Me.P_9_02_Lbl.Name = "P_9_02_Lbl"
        Me.P_9_02_Lbl.Size = New System.Drawing.Size(153, 15)
        Me.P_9_02_Lbl.TabIndex = 14
        Me.P_9_02_Lbl.Text = "Pr9.02 Magnetic pole pitch"
        '
        'P_9_02_UnitLbl
        '
        Me.P_9_02_UnitLbl.AutoSize = True
        Me.P_9_02_UnitLbl.Location = New System.Drawing.Point(285, 41)
        Me.P_9_02_UnitLbl.Name = "P_9_02_UnitLbl"
        Me.P_9_02_UnitLbl.Size = New System.Drawing.Size(29, 15)
        Me.P_9_02_UnitLbl.TabIndex = 77
        Me.P_9_02_UnitLbl.Text = "mm"
        '
        'P_9_03_Txtbx
        '
        Me.P_9_03_Txtbx.Location = New System.Drawing.Point(211, 39)
        Me.P_9_03_Txtbx.MaxLength = 10
        Me.P_9_03_Txtbx.Name = "P_9_03_Txtbx"
        Me.P_9_03_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_03_Txtbx.TabIndex = 10
        Me.P_9_03_Txtbx.Text = "0"
        Me.P_9_03_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.P_9_03_Txtbx.Visible = False
        '
        'P_9_04_UnitLbl
        '
        Me.P_9_04_UnitLbl.AutoSize = True
        Me.P_9_04_UnitLbl.Location = New System.Drawing.Point(285, 147)
        Me.P_9_04_UnitLbl.Name = "P_9_04_UnitLbl"
        Me.P_9_04_UnitLbl.Size = New System.Drawing.Size(20, 15)
        Me.P_9_04_UnitLbl.TabIndex = 79
        Me.P_9_04_UnitLbl.Text = "kg"
        '
        'P_9_05_Lbl
        '
        Me.P_9_05_Lbl.AutoSize = True
        Me.P_9_05_Lbl.Location = New System.Drawing.Point(372, 20)
        Me.P_9_05_Lbl.Name = "P_9_05_Lbl"
        Me.P_9_05_Lbl.Size = New System.Drawing.Size(147, 15)
        Me.P_9_05_Lbl.TabIndex = 17
        Me.P_9_05_Lbl.Text = "Pr9.05 Rated motor thrust"
        '
        'P_9_05_UnitLbl
        '
        Me.P_9_05_UnitLbl.AutoSize = True
        Me.P_9_05_UnitLbl.Location = New System.Drawing.Point(661, 21)
        Me.P_9_05_UnitLbl.Name = "P_9_05_UnitLbl"
        Me.P_9_05_UnitLbl.Size = New System.Drawing.Size(16, 15)
        Me.P_9_05_UnitLbl.TabIndex = 80
        Me.P_9_05_UnitLbl.Text = "N"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(661, 47)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(35, 15)
        Me.Label45.TabIndex = 81
        Me.Label45.Text = "Arms"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(372, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(202, 15)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Pr9.06 Rated motor effective current"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(372, 68)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(182, 30)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Pr9.07 Maximum instantaneous" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                                 " & _
            "motor current"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(661, 76)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(14, 15)
        Me.Label46.TabIndex = 82
        Me.Label46.Text = "A"
        '
        'P_9_03_UnitLbl
        '
        Me.P_9_03_UnitLbl.AutoSize = True
        Me.P_9_03_UnitLbl.Location = New System.Drawing.Point(285, 41)
        Me.P_9_03_UnitLbl.Name = "P_9_03_UnitLbl"
        Me.P_9_03_UnitLbl.Size = New System.Drawing.Size(65, 30)
        Me.P_9_03_UnitLbl.TabIndex = 82
        Me.P_9_03_UnitLbl.Text = "Number of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pole pairs"
        Me.P_9_03_UnitLbl.Visible = False
        '
        'P_9_03_Lbl
        '
        Me.P_9_03_Lbl.AutoSize = True
        Me.P_9_03_Lbl.Location = New System.Drawing.Point(5, 41)
        Me.P_9_03_Lbl.Name = "P_9_03_Lbl"
        Me.P_9_03_Lbl.Size = New System.Drawing.Size(150, 30)
        Me.P_9_03_Lbl.TabIndex = 24
        Me.P_9_03_Lbl.Text = "Pr9.03 Number of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "        pole pairs per rotation"
        Me.P_9_03_Lbl.Visible = False
        '
        'P_9_02_Txtbx
        '
        Me.P_9_02_Txtbx.Location = New System.Drawing.Point(211, 39)
        Me.P_9_02_Txtbx.MaxLength = 10
        Me.P_9_02_Txtbx.Name = "P_9_02_Txtbx"
        Me.P_9_02_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_02_Txtbx.TabIndex = 3
        Me.P_9_02_Txtbx.Text = "0,00"
        Me.P_9_02_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label64.Location = New System.Drawing.Point(5, 65)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(237, 32)
        Me.Label64.TabIndex = 112
        Me.Label64.Text = "Pr9.30 = Magnetic pole pitch[mm]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                / Feedback scale resolut" & _
            "ion[mm] "
        '
        'Grp_scale
        '
        Me.Grp_scale.Controls.Add(Me.P_9_01_Txtbx)
        Me.Grp_scale.Controls.Add(Me.P_3_23_Cmbox)
        Me.Grp_scale.Controls.Add(Me.Label1)
        Me.Grp_scale.Controls.Add(Me.P_9_01_Lbl)
        Me.Grp_scale.Controls.Add(Me.P_9_01_UnitLbl)
        Me.Grp_scale.Location = New System.Drawing.Point(27, 61)
        Me.Grp_scale.Name = "Grp_scale"
        Me.Grp_scale.Size = New System.Drawing.Size(724, 68)
        Me.Grp_scale.TabIndex = 103
        Me.Grp_scale.TabStop = False
        Me.Grp_scale.Text = "Scale setup"
        '
        'P_9_01_Txtbx
        '
        Me.P_9_01_Txtbx.Location = New System.Drawing.Point(587, 20)
        Me.P_9_01_Txtbx.MaxLength = 13
        Me.P_9_01_Txtbx.Name = "P_9_01_Txtbx"
        Me.P_9_01_Txtbx.Size = New System.Drawing.Size(70, 21)
        Me.P_9_01_Txtbx.TabIndex = 2
        Me.P_9_01_Txtbx.Text = "0,000"
        Me.P_9_01_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_3_23_Cmbox
        '
        Me.P_3_23_Cmbox.DisplayMember = "0"
        Me.P_3_23_Cmbox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.P_3_23_Cmbox.FormattingEnabled = True
        Me.P_3_23_Cmbox.Items.AddRange(New Object() {"0:A,B phase output type", "1:Serial communication type(incremental)", "2:Serial communication type(absolute)"})
        Me.P_3_23_Cmbox.Location = New System.Drawing.Point(65, 39)
        Me.P_3_23_Cmbox.Name = "P_3_23_Cmbox"
        Me.P_3_23_Cmbox.Size = New System.Drawing.Size(245, 23)
        Me.P_3_23_Cmbox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Pr3.23 Feedback scale selection"
        '
        'P_9_01_Lbl
        '
        Me.P_9_01_Lbl.AutoSize = True
        Me.P_9_01_Lbl.Location = New System.Drawing.Point(372, 20)
        Me.P_9_01_Lbl.Name = "P_9_01_Lbl"
        Me.P_9_01_Lbl.Size = New System.Drawing.Size(189, 15)
        Me.P_9_01_Lbl.TabIndex = 11
        Me.P_9_01_Lbl.Text = "Pr9.01 Feedback scale resolution"
        '
        'P_9_01_UnitLbl
        '
        Me.P_9_01_UnitLbl.AutoSize = True
        Me.P_9_01_UnitLbl.Location = New System.Drawing.Point(661, 22)
        Me.P_9_01_UnitLbl.Name = "P_9_01_UnitLbl"
        Me.P_9_01_UnitLbl.Size = New System.Drawing.Size(25, 15)
        Me.P_9_01_UnitLbl.TabIndex = 78
        Me.P_9_01_UnitLbl.Text = "um"
        '
        'Grp_debug_current
        '
        Me.Grp_debug_current.Controls.Add(Me.Label54)
        Me.Grp_debug_current.Controls.Add(Me.Label58)
        Me.Grp_debug_current.Controls.Add(Me.txtbx_ause_m1_D7)
        Me.Grp_debug_current.Controls.Add(Me.Label27)
        Me.Grp_debug_current.Controls.Add(Me.Label26)
        Me.Grp_debug_current.Controls.Add(Me.Label24)
        Me.Grp_debug_current.Controls.Add(Me.Label23)
        Me.Grp_debug_current.Controls.Add(Me.Label22)
        Me.Grp_debug_current.Controls.Add(Me.Label21)
        Me.Grp_debug_current.Controls.Add(Me.Label20)
        Me.Grp_debug_current.Controls.Add(Me.Label16)
        Me.Grp_debug_current.Controls.Add(Me.Label7)
        Me.Grp_debug_current.Controls.Add(Me.Label6)
        Me.Grp_debug_current.Controls.Add(Me.txtbx_ause_m1_D6)
        Me.Grp_debug_current.Controls.Add(Me.txtbx_ause_m1_D5)
        Me.Grp_debug_current.Controls.Add(Me.txtbx_ause_m1_D4)
        Me.Grp_debug_current.Controls.Add(Me.txtbx_ause_m1_D3)
        Me.Grp_debug_current.Controls.Add(Me.txtbx_ause_m1_D2)
        Me.Grp_debug_current.Location = New System.Drawing.Point(14, 187)
        Me.Grp_debug_current.Name = "Grp_debug_current"
        Me.Grp_debug_current.Size = New System.Drawing.Size(345, 179)
        Me.Grp_debug_current.TabIndex = 38
        Me.Grp_debug_current.TabStop = False
        Me.Grp_debug_current.Text = "Configure 2"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(304, 152)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(18, 15)
        Me.Label54.TabIndex = 55
        Me.Label54.Text = "%"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(67, 152)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(168, 15)
        Me.Label58.TabIndex = 54
        Me.Label58.Text = "Missing line detection margin"
        '
        'txtbx_ause_m1_D7
        '
        Me.txtbx_ause_m1_D7.Location = New System.Drawing.Point(240, 149)
        Me.txtbx_ause_m1_D7.MaxLength = 10
        Me.txtbx_ause_m1_D7.Name = "txtbx_ause_m1_D7"
        Me.txtbx_ause_m1_D7.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m1_D7.TabIndex = 48
        Me.txtbx_ause_m1_D7.Text = "20"
        Me.txtbx_ause_m1_D7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(304, 125)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(24, 15)
        Me.Label27.TabIndex = 15
        Me.Label27.Text = "ms"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(304, 98)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(18, 15)
        Me.Label26.TabIndex = 14
        Me.Label26.Text = "%"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(304, 74)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(18, 15)
        Me.Label24.TabIndex = 13
        Me.Label24.Text = "%"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(304, 44)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 15)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "ms"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(304, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 15)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "ms"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(99, 125)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(133, 15)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "Time directive changes"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(118, 98)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(116, 15)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "Overshoot threshold"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(228, 15)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Steady-state current-sense decision time"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(29, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(206, 15)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "The maximum time directive applied"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(108, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Thrust command time"
        '
        'txtbx_ause_m1_D6
        '
        Me.txtbx_ause_m1_D6.Location = New System.Drawing.Point(240, 122)
        Me.txtbx_ause_m1_D6.MaxLength = 10
        Me.txtbx_ause_m1_D6.Name = "txtbx_ause_m1_D6"
        Me.txtbx_ause_m1_D6.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m1_D6.TabIndex = 47
        Me.txtbx_ause_m1_D6.Text = "0"
        Me.txtbx_ause_m1_D6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtbx_ause_m1_D5
        '
        Me.txtbx_ause_m1_D5.Location = New System.Drawing.Point(240, 95)
        Me.txtbx_ause_m1_D5.MaxLength = 10
        Me.txtbx_ause_m1_D5.Name = "txtbx_ause_m1_D5"
        Me.txtbx_ause_m1_D5.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m1_D5.TabIndex = 46
        Me.txtbx_ause_m1_D5.Text = "50"
        Me.txtbx_ause_m1_D5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtbx_ause_m1_D4
        '
        Me.txtbx_ause_m1_D4.Location = New System.Drawing.Point(240, 68)
        Me.txtbx_ause_m1_D4.MaxLength = 10
        Me.txtbx_ause_m1_D4.Name = "txtbx_ause_m1_D4"
        Me.txtbx_ause_m1_D4.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m1_D4.TabIndex = 45
        Me.txtbx_ause_m1_D4.Text = "0"
        Me.txtbx_ause_m1_D4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtbx_ause_m1_D3
        '
        Me.txtbx_ause_m1_D3.Location = New System.Drawing.Point(240, 41)
        Me.txtbx_ause_m1_D3.MaxLength = 10
        Me.txtbx_ause_m1_D3.Name = "txtbx_ause_m1_D3"
        Me.txtbx_ause_m1_D3.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m1_D3.TabIndex = 44
        Me.txtbx_ause_m1_D3.Text = "10"
        Me.txtbx_ause_m1_D3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtbx_ause_m1_D2
        '
        Me.txtbx_ause_m1_D2.Location = New System.Drawing.Point(240, 14)
        Me.txtbx_ause_m1_D2.MaxLength = 10
        Me.txtbx_ause_m1_D2.Name = "txtbx_ause_m1_D2"
        Me.txtbx_ause_m1_D2.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m1_D2.TabIndex = 43
        Me.txtbx_ause_m1_D2.Text = "0"
        Me.txtbx_ause_m1_D2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(305, 77)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(37, 15)
        Me.Label51.TabIndex = 52
        Me.Label51.Text = "pulse"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(306, 50)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(24, 15)
        Me.Label52.TabIndex = 51
        Me.Label52.Text = "ms"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(306, 25)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(18, 15)
        Me.Label53.TabIndex = 50
        Me.Label53.Text = "%"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(169, 75)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(65, 15)
        Me.Label55.TabIndex = 48
        Me.Label55.Text = "Stop pulse"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(65, 50)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(171, 15)
        Me.Label56.TabIndex = 47
        Me.Label56.Text = "Thrust command change time"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(120, 22)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(116, 15)
        Me.Label57.TabIndex = 46
        Me.Label57.Text = "Overshoot threshold"
        '
        'txtbx_ause_m4_D4
        '
        Me.txtbx_ause_m4_D4.Location = New System.Drawing.Point(240, 73)
        Me.txtbx_ause_m4_D4.MaxLength = 10
        Me.txtbx_ause_m4_D4.Name = "txtbx_ause_m4_D4"
        Me.txtbx_ause_m4_D4.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m4_D4.TabIndex = 42
        Me.txtbx_ause_m4_D4.Text = "0"
        Me.txtbx_ause_m4_D4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtbx_ause_m4_D3
        '
        Me.txtbx_ause_m4_D3.Location = New System.Drawing.Point(240, 46)
        Me.txtbx_ause_m4_D3.MaxLength = 10
        Me.txtbx_ause_m4_D3.Name = "txtbx_ause_m4_D3"
        Me.txtbx_ause_m4_D3.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m4_D3.TabIndex = 41
        Me.txtbx_ause_m4_D3.Text = "1000"
        Me.txtbx_ause_m4_D3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtbx_ause_m4_D2
        '
        Me.txtbx_ause_m4_D2.Location = New System.Drawing.Point(240, 19)
        Me.txtbx_ause_m4_D2.MaxLength = 10
        Me.txtbx_ause_m4_D2.Name = "txtbx_ause_m4_D2"
        Me.txtbx_ause_m4_D2.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_ause_m4_D2.TabIndex = 40
        Me.txtbx_ause_m4_D2.Text = "50"
        Me.txtbx_ause_m4_D2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(155, 15)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Pr9.00 Motor type selection"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.MnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MnuFile
        '
        Me.MnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_SaveData, Me.MnuFileExit})
        Me.MnuFile.Name = "MnuFile"
        Me.MnuFile.Size = New System.Drawing.Size(39, 20)
        Me.MnuFile.Text = "&File"
        '
        'Mnu_SaveData
        '
        Me.Mnu_SaveData.Name = "Mnu_SaveData"
        Me.Mnu_SaveData.Size = New System.Drawing.Size(175, 22)
        Me.Mnu_SaveData.Text = "S&ave analysis data"
        '
        'MnuFileExit
        '
        Me.MnuFileExit.Name = "MnuFileExit"
        Me.MnuFileExit.Size = New System.Drawing.Size(175, 22)
        Me.MnuFileExit.Text = "E&xit"
        '
        'MnuHelp
        '
        Me.MnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuHelpAbout})
        Me.MnuHelp.Name = "MnuHelp"
        Me.MnuHelp.Size = New System.Drawing.Size(45, 20)
        Me.MnuHelp.Text = "&Help"
        '
        'MnuHelpAbout
        '
        Me.MnuHelpAbout.Name = "MnuHelpAbout"
        Me.MnuHelpAbout.Size = New System.Drawing.Size(147, 22)
        Me.MnuHelpAbout.Text = "&Version Info..."
        '
        'Timer_CurLoopDatPol
        '
        Me.Timer_CurLoopDatPol.Interval = 50
        '
        'Panel_IniPara
        '
        Me.Panel_IniPara.Controls.Add(Me.Label2)
        Me.Panel_IniPara.Controls.Add(Me.Btn_IniPara_Read)
        Me.Panel_IniPara.Controls.Add(Me.Btn_IniPara_Write)
        Me.Panel_IniPara.Controls.Add(Me.Btn_NextPhase1)
        Me.Panel_IniPara.Controls.Add(Me.Grp_LR)
        Me.Panel_IniPara.Controls.Add(Me.Grp_Other)
        Me.Panel_IniPara.Controls.Add(Me.Label5)
        Me.Panel_IniPara.Controls.Add(Me.P_9_00_Cmbox)
        Me.Panel_IniPara.Controls.Add(Me.Grp_scale)
        Me.Panel_IniPara.Location = New System.Drawing.Point(1, 100)
        Me.Panel_IniPara.Name = "Panel_IniPara"
        Me.Panel_IniPara.Size = New System.Drawing.Size(791, 465)
        Me.Panel_IniPara.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(286, 20)
        Me.Label2.TabIndex = 110
        Me.Label2.Text = "Step1 : Set of the basic parameter"
        '
        'Btn_IniPara_Read
        '
        Me.Btn_IniPara_Read.Location = New System.Drawing.Point(27, 427)
        Me.Btn_IniPara_Read.Name = "Btn_IniPara_Read"
        Me.Btn_IniPara_Read.Size = New System.Drawing.Size(60, 25)
        Me.Btn_IniPara_Read.TabIndex = 13
        Me.Btn_IniPara_Read.Text = "Read"
        Me.Btn_IniPara_Read.UseVisualStyleBackColor = True
        '
        'Btn_IniPara_Write
        '
        Me.Btn_IniPara_Write.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_IniPara_Write.Location = New System.Drawing.Point(598, 422)
        Me.Btn_IniPara_Write.Name = "Btn_IniPara_Write"
        Me.Btn_IniPara_Write.Size = New System.Drawing.Size(87, 35)
        Me.Btn_IniPara_Write.TabIndex = 11
        Me.Btn_IniPara_Write.Text = "Write"
        Me.Btn_IniPara_Write.UseVisualStyleBackColor = True
        '
        'Btn_NextPhase1
        '
        Me.Btn_NextPhase1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_NextPhase1.Location = New System.Drawing.Point(691, 427)
        Me.Btn_NextPhase1.Name = "Btn_NextPhase1"
        Me.Btn_NextPhase1.Size = New System.Drawing.Size(60, 25)
        Me.Btn_NextPhase1.TabIndex = 12
        Me.Btn_NextPhase1.Text = "Next"
        Me.Btn_NextPhase1.UseVisualStyleBackColor = True
        '
        'P_9_00_Cmbox
        '
        Me.P_9_00_Cmbox.DisplayMember = "0"
        Me.P_9_00_Cmbox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.P_9_00_Cmbox.FormattingEnabled = True
        Me.P_9_00_Cmbox.Items.AddRange(New Object() {"0:Unselection", "1:Linear", "2:Rotary"})
        Me.P_9_00_Cmbox.Location = New System.Drawing.Point(192, 34)
        Me.P_9_00_Cmbox.Name = "P_9_00_Cmbox"
        Me.P_9_00_Cmbox.Size = New System.Drawing.Size(107, 23)
        Me.P_9_00_Cmbox.TabIndex = 0
        '
        'Panel_Tuuning_config
        '
        Me.Panel_Tuuning_config.Controls.Add(Me.Label50)
        Me.Panel_Tuuning_config.Controls.Add(Me.GroupBox1)
        Me.Panel_Tuuning_config.Controls.Add(Me.Label47)
        Me.Panel_Tuuning_config.Controls.Add(Me.Btn_back_tuuning)
        Me.Panel_Tuuning_config.Controls.Add(Me.Grp_debug_current)
        Me.Panel_Tuuning_config.Controls.Add(Me.GroupBox4)
        Me.Panel_Tuuning_config.Location = New System.Drawing.Point(1, 100)
        Me.Panel_Tuuning_config.Name = "Panel_Tuuning_config"
        Me.Panel_Tuuning_config.Size = New System.Drawing.Size(791, 465)
        Me.Panel_Tuuning_config.TabIndex = 10
        Me.Panel_Tuuning_config.Visible = False
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(6, 5)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(267, 20)
        Me.Label50.TabIndex = 59
        Me.Label50.Text = "Step2 : Current loop auto tuning"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtbx_ause_m4_D2)
        Me.GroupBox1.Controls.Add(Me.txtbx_ause_m4_D3)
        Me.GroupBox1.Controls.Add(Me.txtbx_ause_m4_D4)
        Me.GroupBox1.Controls.Add(Me.Label51)
        Me.GroupBox1.Controls.Add(Me.Label57)
        Me.GroupBox1.Controls.Add(Me.Label52)
        Me.GroupBox1.Controls.Add(Me.Label56)
        Me.GroupBox1.Controls.Add(Me.Label53)
        Me.GroupBox1.Controls.Add(Me.Label55)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 67)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(346, 108)
        Me.GroupBox1.TabIndex = 58
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Configure1"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(39, 31)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(151, 20)
        Me.Label47.TabIndex = 57
        Me.Label47.Text = "Configure advanced"
        '
        'Btn_back_tuuning
        '
        Me.Btn_back_tuuning.Location = New System.Drawing.Point(7, 427)
        Me.Btn_back_tuuning.Name = "Btn_back_tuuning"
        Me.Btn_back_tuuning.Size = New System.Drawing.Size(150, 24)
        Me.Btn_back_tuuning.TabIndex = 56
        Me.Btn_back_tuuning.Text = "Back"
        Me.Btn_back_tuuning.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkbx_Enable_lock_operation)
        Me.GroupBox4.Controls.Add(Me.chkbx_s2_AutoSetStopPulse)
        Me.GroupBox4.Controls.Add(Me.chkbx_Mecha_end_continuation)
        Me.GroupBox4.Controls.Add(Me.Chkbx_gain_individual_settings)
        Me.GroupBox4.Location = New System.Drawing.Point(379, 67)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(366, 299)
        Me.GroupBox4.TabIndex = 116
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Configure3"
        '
        'chkbx_Enable_lock_operation
        '
        Me.chkbx_Enable_lock_operation.AutoSize = True
        Me.chkbx_Enable_lock_operation.Checked = True
        Me.chkbx_Enable_lock_operation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkbx_Enable_lock_operation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkbx_Enable_lock_operation.Location = New System.Drawing.Point(13, 102)
        Me.chkbx_Enable_lock_operation.Name = "chkbx_Enable_lock_operation"
        Me.chkbx_Enable_lock_operation.Size = New System.Drawing.Size(345, 19)
        Me.chkbx_Enable_lock_operation.TabIndex = 116
        Me.chkbx_Enable_lock_operation.Text = "Enable lock operation, when clicking ""Run && Result"" button."
        Me.chkbx_Enable_lock_operation.UseVisualStyleBackColor = True
        '
        'chkbx_s2_AutoSetStopPulse
        '
        Me.chkbx_s2_AutoSetStopPulse.AutoSize = True
        Me.chkbx_s2_AutoSetStopPulse.Checked = True
        Me.chkbx_s2_AutoSetStopPulse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkbx_s2_AutoSetStopPulse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkbx_s2_AutoSetStopPulse.Location = New System.Drawing.Point(13, 75)
        Me.chkbx_s2_AutoSetStopPulse.Name = "chkbx_s2_AutoSetStopPulse"
        Me.chkbx_s2_AutoSetStopPulse.Size = New System.Drawing.Size(133, 19)
        Me.chkbx_s2_AutoSetStopPulse.TabIndex = 115
        Me.chkbx_s2_AutoSetStopPulse.Text = "Auto set [Stop pulse]"
        Me.chkbx_s2_AutoSetStopPulse.UseVisualStyleBackColor = True
        '
        'chkbx_Mecha_end_continuation
        '
        Me.chkbx_Mecha_end_continuation.AutoSize = True
        Me.chkbx_Mecha_end_continuation.Checked = True
        Me.chkbx_Mecha_end_continuation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkbx_Mecha_end_continuation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkbx_Mecha_end_continuation.Location = New System.Drawing.Point(13, 50)
        Me.chkbx_Mecha_end_continuation.Name = "chkbx_Mecha_end_continuation"
        Me.chkbx_Mecha_end_continuation.Size = New System.Drawing.Size(266, 19)
        Me.chkbx_Mecha_end_continuation.TabIndex = 61
        Me.chkbx_Mecha_end_continuation.Text = "Even if mechanical end, continue to estimate"
        Me.chkbx_Mecha_end_continuation.UseVisualStyleBackColor = True
        '
        'Chkbx_gain_individual_settings
        '
        Me.Chkbx_gain_individual_settings.AutoSize = True
        Me.Chkbx_gain_individual_settings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Chkbx_gain_individual_settings.Location = New System.Drawing.Point(13, 25)
        Me.Chkbx_gain_individual_settings.Name = "Chkbx_gain_individual_settings"
        Me.Chkbx_gain_individual_settings.Size = New System.Drawing.Size(217, 19)
        Me.Chkbx_gain_individual_settings.TabIndex = 60
        Me.Chkbx_gain_individual_settings.Text = "Current loop gain individual settings"
        Me.Chkbx_gain_individual_settings.UseVisualStyleBackColor = True
        '
        'Panel_ScaleComutation
        '
        Me.Panel_ScaleComutation.Controls.Add(Me.Grp_Scale_comu_conf)
        Me.Panel_ScaleComutation.Controls.Add(Me.Btn_direction_config)
        Me.Panel_ScaleComutation.Controls.Add(Me.Label59)
        Me.Panel_ScaleComutation.Controls.Add(Me.GroupBox3)
        Me.Panel_ScaleComutation.Controls.Add(Me.Label18)
        Me.Panel_ScaleComutation.Controls.Add(Me.ProgressBar1)
        Me.Panel_ScaleComutation.Controls.Add(Me.Btn_Scale_Previous)
        Me.Panel_ScaleComutation.Controls.Add(Me.Btn_AutoDirStop)
        Me.Panel_ScaleComutation.Controls.Add(Me.NudSndScale1)
        Me.Panel_ScaleComutation.Controls.Add(Me.Btn_AutoDirRun)
        Me.Panel_ScaleComutation.Controls.Add(Me.LblSndScale1_2)
        Me.Panel_ScaleComutation.Location = New System.Drawing.Point(1, 100)
        Me.Panel_ScaleComutation.Name = "Panel_ScaleComutation"
        Me.Panel_ScaleComutation.Size = New System.Drawing.Size(791, 465)
        Me.Panel_ScaleComutation.TabIndex = 11
        Me.Panel_ScaleComutation.Visible = False
        '
        'Grp_Scale_comu_conf
        '
        Me.Grp_Scale_comu_conf.Controls.Add(Me.Rdobtn_standard)
        Me.Grp_Scale_comu_conf.Controls.Add(Me.Rdobtn_short2)
        Me.Grp_Scale_comu_conf.Controls.Add(Me.Rdobtn_short1)
        Me.Grp_Scale_comu_conf.Location = New System.Drawing.Point(27, 76)
        Me.Grp_Scale_comu_conf.Name = "Grp_Scale_comu_conf"
        Me.Grp_Scale_comu_conf.Size = New System.Drawing.Size(281, 99)
        Me.Grp_Scale_comu_conf.TabIndex = 117
        Me.Grp_Scale_comu_conf.TabStop = False
        Me.Grp_Scale_comu_conf.Text = "Configure"
        '
        'Rdobtn_standard
        '
        Me.Rdobtn_standard.AutoSize = True
        Me.Rdobtn_standard.Checked = True
        Me.Rdobtn_standard.Location = New System.Drawing.Point(16, 24)
        Me.Rdobtn_standard.Name = "Rdobtn_standard"
        Me.Rdobtn_standard.Size = New System.Drawing.Size(183, 19)
        Me.Rdobtn_standard.TabIndex = 114
        Me.Rdobtn_standard.TabStop = True
        Me.Rdobtn_standard.Text = "Standard (about 2 pole pitch)"
        Me.Rdobtn_standard.UseVisualStyleBackColor = True
        '
        'Rdobtn_short2
        '
        Me.Rdobtn_short2.AutoSize = True
        Me.Rdobtn_short2.Location = New System.Drawing.Point(16, 74)
        Me.Rdobtn_short2.Name = "Rdobtn_short2"
        Me.Rdobtn_short2.Size = New System.Drawing.Size(211, 19)
        Me.Rdobtn_short2.TabIndex = 116
        Me.Rdobtn_short2.Text = "Short pitch2 (about 0.5 pole pitch) "
        Me.Rdobtn_short2.UseVisualStyleBackColor = True
        '
        'Rdobtn_short1
        '
        Me.Rdobtn_short1.AutoSize = True
        Me.Rdobtn_short1.Location = New System.Drawing.Point(16, 49)
        Me.Rdobtn_short1.Name = "Rdobtn_short1"
        Me.Rdobtn_short1.Size = New System.Drawing.Size(194, 19)
        Me.Rdobtn_short1.TabIndex = 115
        Me.Rdobtn_short1.Text = "Short pitch (about 1 pole pitch) "
        Me.Rdobtn_short1.UseVisualStyleBackColor = True
        '
        'Btn_direction_config
        '
        Me.Btn_direction_config.Location = New System.Drawing.Point(7, 427)
        Me.Btn_direction_config.Name = "Btn_direction_config"
        Me.Btn_direction_config.Size = New System.Drawing.Size(150, 24)
        Me.Btn_direction_config.TabIndex = 113
        Me.Btn_direction_config.Text = "Configure advanced"
        Me.Btn_direction_config.UseVisualStyleBackColor = True
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(21, 38)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(160, 22)
        Me.Label59.TabIndex = 60
        Me.Label59.Text = "Command current >>"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TbxRcvScale3)
        Me.GroupBox3.Controls.Add(Me.Lbl_cs_direction)
        Me.GroupBox3.Controls.Add(Me.Lbl_scale_direction)
        Me.GroupBox3.Controls.Add(Me.LblRcvScale1_1)
        Me.GroupBox3.Controls.Add(Me.LblRcvScale3_1)
        Me.GroupBox3.Controls.Add(Me.TbxRcvScale1)
        Me.GroupBox3.Controls.Add(Me.LblRcvScale3_2)
        Me.GroupBox3.Location = New System.Drawing.Point(332, 76)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(356, 182)
        Me.GroupBox3.TabIndex = 112
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Setup result"
        '
        'TbxRcvScale3
        '
        Me.TbxRcvScale3.BackColor = System.Drawing.SystemColors.Window
        Me.TbxRcvScale3.Location = New System.Drawing.Point(126, 146)
        Me.TbxRcvScale3.Name = "TbxRcvScale3"
        Me.TbxRcvScale3.ReadOnly = True
        Me.TbxRcvScale3.Size = New System.Drawing.Size(53, 21)
        Me.TbxRcvScale3.TabIndex = 36
        Me.TbxRcvScale3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_cs_direction
        '
        Me.Lbl_cs_direction.AutoSize = True
        Me.Lbl_cs_direction.Location = New System.Drawing.Point(193, 84)
        Me.Lbl_cs_direction.Name = "Lbl_cs_direction"
        Me.Lbl_cs_direction.Size = New System.Drawing.Size(0, 15)
        Me.Lbl_cs_direction.TabIndex = 35
        '
        'Lbl_scale_direction
        '
        Me.Lbl_scale_direction.AutoSize = True
        Me.Lbl_scale_direction.Location = New System.Drawing.Point(24, 84)
        Me.Lbl_scale_direction.Name = "Lbl_scale_direction"
        Me.Lbl_scale_direction.Size = New System.Drawing.Size(0, 15)
        Me.Lbl_scale_direction.TabIndex = 34
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(6, 5)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(321, 20)
        Me.Label18.TabIndex = 111
        Me.Label18.Text = "Step3 : Scale direction / CS auto setup"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(33, 313)
        Me.ProgressBar1.Maximum = 10
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(673, 63)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 58
        '
        'Btn_Scale_Previous
        '
        Me.Btn_Scale_Previous.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Scale_Previous.Location = New System.Drawing.Point(435, 427)
        Me.Btn_Scale_Previous.Name = "Btn_Scale_Previous"
        Me.Btn_Scale_Previous.Size = New System.Drawing.Size(60, 25)
        Me.Btn_Scale_Previous.TabIndex = 57
        Me.Btn_Scale_Previous.Text = "Prev"
        Me.Btn_Scale_Previous.UseVisualStyleBackColor = True
        '
        'Btn_AutoDirStop
        '
        Me.Btn_AutoDirStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.Btn_AutoDirStop.Enabled = False
        Me.Btn_AutoDirStop.Location = New System.Drawing.Point(691, 427)
        Me.Btn_AutoDirStop.Name = "Btn_AutoDirStop"
        Me.Btn_AutoDirStop.Size = New System.Drawing.Size(60, 25)
        Me.Btn_AutoDirStop.TabIndex = 43
        Me.Btn_AutoDirStop.Text = "Stop"
        Me.Btn_AutoDirStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Btn_AutoDirStop.UseVisualStyleBackColor = True
        '
        'Btn_AutoDirRun
        '
        Me.Btn_AutoDirRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_AutoDirRun.Location = New System.Drawing.Point(503, 422)
        Me.Btn_AutoDirRun.Name = "Btn_AutoDirRun"
        Me.Btn_AutoDirRun.Size = New System.Drawing.Size(87, 35)
        Me.Btn_AutoDirRun.TabIndex = 42
        Me.Btn_AutoDirRun.Text = "Run"
        Me.Btn_AutoDirRun.UseVisualStyleBackColor = True
        '
        'Timer_Dir
        '
        '
        'Panel_Graph_Result
        '
        Me.Panel_Graph_Result.Controls.Add(Me.SubPanel_Graph_GainTuning)
        Me.Panel_Graph_Result.Controls.Add(Me.Debug_SubPanel_FFT_Set)
        Me.Panel_Graph_Result.Controls.Add(Me.Label60)
        Me.Panel_Graph_Result.Controls.Add(Me.Label14)
        Me.Panel_Graph_Result.Controls.Add(Me.NumUD_Cul_cmd)
        Me.Panel_Graph_Result.Controls.Add(Me.Label34)
        Me.Panel_Graph_Result.Controls.Add(Me.Btn_tuuning_config)
        Me.Panel_Graph_Result.Controls.Add(Me.Label13)
        Me.Panel_Graph_Result.Controls.Add(Me.Btn_Graph_Next)
        Me.Panel_Graph_Result.Controls.Add(Me.Btn_CurAutoSet_Run)
        Me.Panel_Graph_Result.Controls.Add(Me.Btn_Decide)
        Me.Panel_Graph_Result.Controls.Add(Me.chkbx_cmt_visible2)
        Me.Panel_Graph_Result.Controls.Add(Me.ProgressBar)
        Me.Panel_Graph_Result.Controls.Add(Me.Btn_Graph_Previous)
        Me.Panel_Graph_Result.Controls.Add(Me.ChartFFT)
        Me.Panel_Graph_Result.Controls.Add(Me.btn_FullView)
        Me.Panel_Graph_Result.Controls.Add(Me.btn_2nd_next)
        Me.Panel_Graph_Result.Controls.Add(Me.btn_2nd_previous)
        Me.Panel_Graph_Result.Location = New System.Drawing.Point(1, 100)
        Me.Panel_Graph_Result.Name = "Panel_Graph_Result"
        Me.Panel_Graph_Result.Size = New System.Drawing.Size(791, 465)
        Me.Panel_Graph_Result.TabIndex = 12
        Me.Panel_Graph_Result.Visible = False
        '
        'SubPanel_Graph_GainTuning
        '
        Me.SubPanel_Graph_GainTuning.Controls.Add(Me.Chkbx_Manual_Gain_Enable)
        Me.SubPanel_Graph_GainTuning.Controls.Add(Me.Grp_Manual_GainTune)
        Me.SubPanel_Graph_GainTuning.Controls.Add(Me.GroupBox2)
        Me.SubPanel_Graph_GainTuning.Location = New System.Drawing.Point(577, 37)
        Me.SubPanel_Graph_GainTuning.Name = "SubPanel_Graph_GainTuning"
        Me.SubPanel_Graph_GainTuning.Size = New System.Drawing.Size(200, 378)
        Me.SubPanel_Graph_GainTuning.TabIndex = 54
        '
        'Chkbx_Manual_Gain_Enable
        '
        Me.Chkbx_Manual_Gain_Enable.AutoSize = True
        Me.Chkbx_Manual_Gain_Enable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Chkbx_Manual_Gain_Enable.Location = New System.Drawing.Point(15, 132)
        Me.Chkbx_Manual_Gain_Enable.Name = "Chkbx_Manual_Gain_Enable"
        Me.Chkbx_Manual_Gain_Enable.Size = New System.Drawing.Size(102, 19)
        Me.Chkbx_Manual_Gain_Enable.TabIndex = 0
        Me.Chkbx_Manual_Gain_Enable.Text = "Manual tuning"
        Me.Chkbx_Manual_Gain_Enable.UseVisualStyleBackColor = True
        '
        'Grp_Manual_GainTune
        '
        Me.Grp_Manual_GainTune.Controls.Add(Me.SubPanel_Adjust_Manual_Usr)
        Me.Grp_Manual_GainTune.Controls.Add(Me.NumericUpDown1)
        Me.Grp_Manual_GainTune.Controls.Add(Me.Label33)
        Me.Grp_Manual_GainTune.Controls.Add(Me.Label32)
        Me.Grp_Manual_GainTune.Controls.Add(Me.Btn_Hakei_Sokutei)
        Me.Grp_Manual_GainTune.Controls.Add(Me.NumUD_StepComCur)
        Me.Grp_Manual_GainTune.Controls.Add(Me.Label49)
        Me.Grp_Manual_GainTune.Controls.Add(Me.Label44)
        Me.Grp_Manual_GainTune.Location = New System.Drawing.Point(3, 134)
        Me.Grp_Manual_GainTune.Name = "Grp_Manual_GainTune"
        Me.Grp_Manual_GainTune.Size = New System.Drawing.Size(193, 241)
        Me.Grp_Manual_GainTune.TabIndex = 56
        Me.Grp_Manual_GainTune.TabStop = False
        '
        'SubPanel_Adjust_Manual_Usr
        '
        Me.SubPanel_Adjust_Manual_Usr.Controls.Add(Me.NumUD_CurAdjust1)
        Me.SubPanel_Adjust_Manual_Usr.Controls.Add(Me.NumUD_CurAdjust2)
        Me.SubPanel_Adjust_Manual_Usr.Controls.Add(Me.Label70)
        Me.SubPanel_Adjust_Manual_Usr.Controls.Add(Me.Label69)
        Me.SubPanel_Adjust_Manual_Usr.Location = New System.Drawing.Point(6, 119)
        Me.SubPanel_Adjust_Manual_Usr.Name = "SubPanel_Adjust_Manual_Usr"
        Me.SubPanel_Adjust_Manual_Usr.Size = New System.Drawing.Size(181, 85)
        Me.SubPanel_Adjust_Manual_Usr.TabIndex = 62
        '
        'NumUD_CurAdjust2
        '
        Me.NumUD_CurAdjust2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.NumUD_CurAdjust2.Location = New System.Drawing.Point(98, 62)
        Me.NumUD_CurAdjust2.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumUD_CurAdjust2.Name = "NumUD_CurAdjust2"
        Me.NumUD_CurAdjust2.Size = New System.Drawing.Size(61, 21)
        Me.NumUD_CurAdjust2.TabIndex = 69
        Me.NumUD_CurAdjust2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUD_CurAdjust2.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(4, 3)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(174, 40)
        Me.Label70.TabIndex = 66
        Me.Label70.Text = "Voltage feedforward derivative gain(Pr9.48)"
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(4, 44)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(174, 40)
        Me.Label69.TabIndex = 67
        Me.Label69.Text = "Voltage feedforward gain (Pr9.49)"
        '
        'NumUD_CurAdjust1
        '
        Me.NumUD_CurAdjust1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.NumUD_CurAdjust1.Location = New System.Drawing.Point(98, 22)
        Me.NumUD_CurAdjust1.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.NumUD_CurAdjust1.Name = "NumUD_CurAdjust1"
        Me.NumUD_CurAdjust1.Size = New System.Drawing.Size(61, 21)
        Me.NumUD_CurAdjust1.TabIndex = 68
        Me.NumUD_CurAdjust1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUD_CurAdjust1.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label42)
        Me.GroupBox2.Controls.Add(Me.Txtbx_Cur_prop_gain2)
        Me.GroupBox2.Controls.Add(Me.Txtbx_Cur_inte_gain2)
        Me.GroupBox2.Controls.Add(Me.Label43)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(193, 126)
        Me.GroupBox2.TabIndex = 62
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tuning result"
        '
        'Debug_SubPanel_FFT_Set
        '
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.SubPanel_Adjust_Manual_Maker)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label28)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label3)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Btn_QVoltage_det)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.txtbx_inductance)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.CmbWindow)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label30)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label40)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label31)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label38)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.txtbx_r)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label37)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label29)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label39)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Txtbx_Cur_prop_gain)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Txtbx_FftMaterial3)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Txtbx_Cur_inte_gain)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label36)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Txtbx_FftMaterial2)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.txtbx_time_constant)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label41)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Txtbx_FftMaterial1)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Btn_Fft_sokutei)
        Me.Debug_SubPanel_FFT_Set.Controls.Add(Me.Label35)
        Me.Debug_SubPanel_FFT_Set.Location = New System.Drawing.Point(577, 37)
        Me.Debug_SubPanel_FFT_Set.Name = "Debug_SubPanel_FFT_Set"
        Me.Debug_SubPanel_FFT_Set.Size = New System.Drawing.Size(200, 378)
        Me.Debug_SubPanel_FFT_Set.TabIndex = 55
        Me.Debug_SubPanel_FFT_Set.Visible = False
        '
        'SubPanel_Adjust_Manual_Maker
        '
        Me.SubPanel_Adjust_Manual_Maker.Controls.Add(Me.Txtbx_Cur_adjust1)
        Me.SubPanel_Adjust_Manual_Maker.Controls.Add(Me.Txtbx_Cur_adjust2)
        Me.SubPanel_Adjust_Manual_Maker.Controls.Add(Me.Label67)
        Me.SubPanel_Adjust_Manual_Maker.Controls.Add(Me.Label68)
        Me.SubPanel_Adjust_Manual_Maker.Location = New System.Drawing.Point(9, 160)
        Me.SubPanel_Adjust_Manual_Maker.Name = "SubPanel_Adjust_Manual_Maker"
        Me.SubPanel_Adjust_Manual_Maker.Size = New System.Drawing.Size(184, 89)
        Me.SubPanel_Adjust_Manual_Maker.TabIndex = 62
        '
        'Txtbx_Cur_adjust2
        '
        Me.Txtbx_Cur_adjust2.BackColor = System.Drawing.SystemColors.Window
        Me.Txtbx_Cur_adjust2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txtbx_Cur_adjust2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Txtbx_Cur_adjust2.Location = New System.Drawing.Point(92, 64)
        Me.Txtbx_Cur_adjust2.Name = "Txtbx_Cur_adjust2"
        Me.Txtbx_Cur_adjust2.Size = New System.Drawing.Size(60, 21)
        Me.Txtbx_Cur_adjust2.TabIndex = 65
        Me.Txtbx_Cur_adjust2.TabStop = False
        Me.Txtbx_Cur_adjust2.Text = "0"
        Me.Txtbx_Cur_adjust2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(3, 3)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(174, 40)
        Me.Label67.TabIndex = 62
        Me.Label67.Text = "Voltage feedforward derivative gain(Pr9.48)"
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(3, 46)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(174, 40)
        Me.Label68.TabIndex = 64
        Me.Label68.Text = "Voltage feedforward gain (Pr9.49)"
        '
        'Txtbx_Cur_adjust1
        '
        Me.Txtbx_Cur_adjust1.BackColor = System.Drawing.SystemColors.Window
        Me.Txtbx_Cur_adjust1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txtbx_Cur_adjust1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Txtbx_Cur_adjust1.Location = New System.Drawing.Point(92, 22)
        Me.Txtbx_Cur_adjust1.Name = "Txtbx_Cur_adjust1"
        Me.Txtbx_Cur_adjust1.Size = New System.Drawing.Size(60, 21)
        Me.Txtbx_Cur_adjust1.TabIndex = 63
        Me.Txtbx_Cur_adjust1.TabStop = False
        Me.Txtbx_Cur_adjust1.Text = "0"
        Me.Txtbx_Cur_adjust1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(12, 3)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(143, 15)
        Me.Label28.TabIndex = 39
        Me.Label28.Text = "Current proportional gain"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(122, 297)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 15)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = "smoothing"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Btn_QVoltage_det
        '
        Me.Btn_QVoltage_det.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_QVoltage_det.Location = New System.Drawing.Point(10, 343)
        Me.Btn_QVoltage_det.Name = "Btn_QVoltage_det"
        Me.Btn_QVoltage_det.Size = New System.Drawing.Size(86, 25)
        Me.Btn_QVoltage_det.TabIndex = 55
        Me.Btn_QVoltage_det.Text = "RUN(INI)"
        Me.Btn_QVoltage_det.UseVisualStyleBackColor = True
        Me.Btn_QVoltage_det.Visible = False
        '
        'txtbx_inductance
        '
        Me.txtbx_inductance.BackColor = System.Drawing.SystemColors.Window
        Me.txtbx_inductance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtbx_inductance.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtbx_inductance.Location = New System.Drawing.Point(101, 88)
        Me.txtbx_inductance.Name = "txtbx_inductance"
        Me.txtbx_inductance.ReadOnly = True
        Me.txtbx_inductance.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_inductance.TabIndex = 44
        Me.txtbx_inductance.TabStop = False
        Me.txtbx_inductance.Text = "0"
        Me.txtbx_inductance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CmbWindow
        '
        Me.CmbWindow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbWindow.Location = New System.Drawing.Point(140, 316)
        Me.CmbWindow.Maximum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.CmbWindow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CmbWindow.Name = "CmbWindow"
        Me.CmbWindow.Size = New System.Drawing.Size(47, 21)
        Me.CmbWindow.TabIndex = 5
        Me.CmbWindow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CmbWindow.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label30.Location = New System.Drawing.Point(16, 91)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(67, 15)
        Me.Label30.TabIndex = 44
        Me.Label30.Text = "Inductance"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(162, 116)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(32, 15)
        Me.Label40.TabIndex = 54
        Me.Label40.Text = "ohm"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label31.Location = New System.Drawing.Point(16, 114)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(68, 15)
        Me.Label31.TabIndex = 46
        Me.Label31.Text = "Resistance"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label38.Location = New System.Drawing.Point(16, 137)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(84, 15)
        Me.Label38.TabIndex = 52
        Me.Label38.Text = "Time constant"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtbx_r
        '
        Me.txtbx_r.BackColor = System.Drawing.SystemColors.Window
        Me.txtbx_r.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtbx_r.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtbx_r.Location = New System.Drawing.Point(101, 112)
        Me.txtbx_r.Name = "txtbx_r"
        Me.txtbx_r.ReadOnly = True
        Me.txtbx_r.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_r.TabIndex = 45
        Me.txtbx_r.TabStop = False
        Me.txtbx_r.Text = "0"
        Me.txtbx_r.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label37
        '
        Me.Label37.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label37.AutoSize = True
        Me.Label37.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label37.Location = New System.Drawing.Point(29, 297)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(82, 15)
        Me.Label37.TabIndex = 49
        Me.Label37.Text = "sampling rate"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(22, 45)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(133, 15)
        Me.Label29.TabIndex = 40
        Me.Label29.Text = "Current integrative gain"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(162, 140)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(24, 15)
        Me.Label39.TabIndex = 53
        Me.Label39.Text = "ms"
        '
        'Txtbx_Cur_prop_gain
        '
        Me.Txtbx_Cur_prop_gain.BackColor = System.Drawing.SystemColors.Window
        Me.Txtbx_Cur_prop_gain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txtbx_Cur_prop_gain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Txtbx_Cur_prop_gain.Location = New System.Drawing.Point(101, 22)
        Me.Txtbx_Cur_prop_gain.Name = "Txtbx_Cur_prop_gain"
        Me.Txtbx_Cur_prop_gain.ReadOnly = True
        Me.Txtbx_Cur_prop_gain.Size = New System.Drawing.Size(60, 21)
        Me.Txtbx_Cur_prop_gain.TabIndex = 41
        Me.Txtbx_Cur_prop_gain.TabStop = False
        Me.Txtbx_Cur_prop_gain.Text = "0"
        Me.Txtbx_Cur_prop_gain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txtbx_FftMaterial3
        '
        Me.Txtbx_FftMaterial3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txtbx_FftMaterial3.Location = New System.Drawing.Point(48, 316)
        Me.Txtbx_FftMaterial3.Name = "Txtbx_FftMaterial3"
        Me.Txtbx_FftMaterial3.Size = New System.Drawing.Size(63, 21)
        Me.Txtbx_FftMaterial3.TabIndex = 3
        Me.Txtbx_FftMaterial3.Text = "0"
        Me.Txtbx_FftMaterial3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txtbx_Cur_inte_gain
        '
        Me.Txtbx_Cur_inte_gain.BackColor = System.Drawing.SystemColors.Window
        Me.Txtbx_Cur_inte_gain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txtbx_Cur_inte_gain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Txtbx_Cur_inte_gain.Location = New System.Drawing.Point(101, 64)
        Me.Txtbx_Cur_inte_gain.Name = "Txtbx_Cur_inte_gain"
        Me.Txtbx_Cur_inte_gain.ReadOnly = True
        Me.Txtbx_Cur_inte_gain.Size = New System.Drawing.Size(60, 21)
        Me.Txtbx_Cur_inte_gain.TabIndex = 42
        Me.Txtbx_Cur_inte_gain.TabStop = False
        Me.Txtbx_Cur_inte_gain.Text = "0"
        Me.Txtbx_Cur_inte_gain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label36
        '
        Me.Label36.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label36.AutoSize = True
        Me.Label36.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label36.Location = New System.Drawing.Point(151, 253)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(36, 15)
        Me.Label36.TabIndex = 48
        Me.Label36.Text = "offset"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Txtbx_FftMaterial2
        '
        Me.Txtbx_FftMaterial2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txtbx_FftMaterial2.Location = New System.Drawing.Point(124, 272)
        Me.Txtbx_FftMaterial2.Name = "Txtbx_FftMaterial2"
        Me.Txtbx_FftMaterial2.Size = New System.Drawing.Size(63, 21)
        Me.Txtbx_FftMaterial2.TabIndex = 2
        Me.Txtbx_FftMaterial2.Text = "0"
        Me.Txtbx_FftMaterial2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtbx_time_constant
        '
        Me.txtbx_time_constant.BackColor = System.Drawing.SystemColors.Window
        Me.txtbx_time_constant.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtbx_time_constant.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtbx_time_constant.Location = New System.Drawing.Point(101, 136)
        Me.txtbx_time_constant.Name = "txtbx_time_constant"
        Me.txtbx_time_constant.ReadOnly = True
        Me.txtbx_time_constant.Size = New System.Drawing.Size(60, 21)
        Me.txtbx_time_constant.TabIndex = 51
        Me.txtbx_time_constant.TabStop = False
        Me.txtbx_time_constant.Text = "0"
        Me.txtbx_time_constant.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(164, 91)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(27, 15)
        Me.Label41.TabIndex = 55
        Me.Label41.Text = "mH"
        '
        'Txtbx_FftMaterial1
        '
        Me.Txtbx_FftMaterial1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txtbx_FftMaterial1.Location = New System.Drawing.Point(48, 271)
        Me.Txtbx_FftMaterial1.Name = "Txtbx_FftMaterial1"
        Me.Txtbx_FftMaterial1.Size = New System.Drawing.Size(63, 21)
        Me.Txtbx_FftMaterial1.TabIndex = 1
        Me.Txtbx_FftMaterial1.Text = "30"
        Me.Txtbx_FftMaterial1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Btn_Fft_sokutei
        '
        Me.Btn_Fft_sokutei.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Fft_sokutei.Location = New System.Drawing.Point(110, 343)
        Me.Btn_Fft_sokutei.Name = "Btn_Fft_sokutei"
        Me.Btn_Fft_sokutei.Size = New System.Drawing.Size(86, 25)
        Me.Btn_Fft_sokutei.TabIndex = 7
        Me.Btn_Fft_sokutei.Text = "RUN(FFT)"
        Me.Btn_Fft_sokutei.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label35.AutoSize = True
        Me.Label35.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label35.Location = New System.Drawing.Point(10, 253)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(101, 15)
        Me.Label35.TabIndex = 47
        Me.Label35.Text = "single amplitude "
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.Color.Red
        Me.Label60.Location = New System.Drawing.Point(441, 5)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(338, 20)
        Me.Label60.TabIndex = 61
        Me.Label60.Text = "Note)Overshoot exceeds 50%, an error occurs."
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 38)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 22)
        Me.Label14.TabIndex = 59
        Me.Label14.Text = "Command current >>"
        '
        'NumUD_Cul_cmd
        '
        Me.NumUD_Cul_cmd.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumUD_Cul_cmd.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumUD_Cul_cmd.Location = New System.Drawing.Point(181, 35)
        Me.NumUD_Cul_cmd.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.NumUD_Cul_cmd.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUD_Cul_cmd.Name = "NumUD_Cul_cmd"
        Me.NumUD_Cul_cmd.Size = New System.Drawing.Size(68, 29)
        Me.NumUD_Cul_cmd.TabIndex = 1
        Me.NumUD_Cul_cmd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumUD_Cul_cmd.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.NumUD_Cul_cmd.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(253, 42)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(23, 20)
        Me.Label34.TabIndex = 60
        Me.Label34.Text = "%"
        '
        'Btn_tuuning_config
        '
        Me.Btn_tuuning_config.Location = New System.Drawing.Point(7, 427)
        Me.Btn_tuuning_config.Name = "Btn_tuuning_config"
        Me.Btn_tuuning_config.Size = New System.Drawing.Size(150, 24)
        Me.Btn_tuuning_config.TabIndex = 58
        Me.Btn_tuuning_config.Text = "Configure advanced"
        Me.Btn_tuuning_config.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 5)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(267, 20)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Step2 : Current loop auto tuning"
        '
        'Btn_Graph_Next
        '
        Me.Btn_Graph_Next.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Graph_Next.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Graph_Next.Location = New System.Drawing.Point(691, 427)
        Me.Btn_Graph_Next.Name = "Btn_Graph_Next"
        Me.Btn_Graph_Next.Size = New System.Drawing.Size(60, 25)
        Me.Btn_Graph_Next.TabIndex = 57
        Me.Btn_Graph_Next.Text = "Next"
        Me.Btn_Graph_Next.UseVisualStyleBackColor = True
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(51, 194)
        Me.ProgressBar.Maximum = 123
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(463, 66)
        Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar.TabIndex = 53
        '
        'Btn_Graph_Previous
        '
        Me.Btn_Graph_Previous.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Graph_Previous.Location = New System.Drawing.Point(435, 427)
        Me.Btn_Graph_Previous.Name = "Btn_Graph_Previous"
        Me.Btn_Graph_Previous.Size = New System.Drawing.Size(60, 25)
        Me.Btn_Graph_Previous.TabIndex = 56
        Me.Btn_Graph_Previous.Text = "Prev"
        Me.Btn_Graph_Previous.UseVisualStyleBackColor = True
        '
        'Lbl_Step1
        '
        Me.Lbl_Step1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Step1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Step1.Location = New System.Drawing.Point(55, 29)
        Me.Lbl_Step1.Name = "Lbl_Step1"
        Me.Lbl_Step1.Size = New System.Drawing.Size(80, 40)
        Me.Lbl_Step1.TabIndex = 13
        Me.Lbl_Step1.Text = "Step1"
        Me.Lbl_Step1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(-2, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(799, 1)
        Me.Label4.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(175, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 25)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = ">>"
        '
        'Lbl_Step2
        '
        Me.Lbl_Step2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Step2.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Step2.Location = New System.Drawing.Point(244, 29)
        Me.Lbl_Step2.Name = "Lbl_Step2"
        Me.Lbl_Step2.Size = New System.Drawing.Size(80, 40)
        Me.Lbl_Step2.TabIndex = 18
        Me.Lbl_Step2.Text = "Step2"
        Me.Lbl_Step2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Step3
        '
        Me.Lbl_Step3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Step3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Step3.Location = New System.Drawing.Point(443, 29)
        Me.Lbl_Step3.Name = "Lbl_Step3"
        Me.Lbl_Step3.Size = New System.Drawing.Size(80, 40)
        Me.Lbl_Step3.TabIndex = 21
        Me.Lbl_Step3.Text = "Step3"
        Me.Lbl_Step3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(372, 38)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(36, 25)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = ">>"
        '
        'Lbl_Finish
        '
        Me.Lbl_Finish.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Finish.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Finish.Location = New System.Drawing.Point(646, 29)
        Me.Lbl_Finish.Name = "Lbl_Finish"
        Me.Lbl_Finish.Size = New System.Drawing.Size(80, 40)
        Me.Lbl_Finish.TabIndex = 25
        Me.Lbl_Finish.Text = "Finish"
        Me.Lbl_Finish.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(571, 38)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(36, 25)
        Me.Label48.TabIndex = 23
        Me.Label48.Text = ">>"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(55, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 15)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Set of the basic parameter"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(242, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(138, 15)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Current loop auto tuning"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(440, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(173, 15)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "Scale direction / CS auto setup"
        '
        'Panel_direction_config
        '
        Me.Panel_direction_config.Controls.Add(Me.chkbx_AutoSetStopPulse)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale5_1)
        Me.Panel_direction_config.Controls.Add(Me.Label62)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale6_1)
        Me.Panel_direction_config.Controls.Add(Me.Label61)
        Me.Panel_direction_config.Controls.Add(Me.NudSndScale3)
        Me.Panel_direction_config.Controls.Add(Me.Btn_back_direction)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale5_2)
        Me.Panel_direction_config.Controls.Add(Me.NudSndScale2)
        Me.Panel_direction_config.Controls.Add(Me.NudSndScale4)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale2_1)
        Me.Panel_direction_config.Controls.Add(Me.NudSndScale5)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale4_1)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale4_2)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale3_1)
        Me.Panel_direction_config.Controls.Add(Me.NudSndScale6)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale2_2)
        Me.Panel_direction_config.Controls.Add(Me.LblSndScale3_2)
        Me.Panel_direction_config.Location = New System.Drawing.Point(1, 100)
        Me.Panel_direction_config.Name = "Panel_direction_config"
        Me.Panel_direction_config.Size = New System.Drawing.Size(791, 465)
        Me.Panel_direction_config.TabIndex = 114
        Me.Panel_direction_config.Visible = False
        '
        'chkbx_AutoSetStopPulse
        '
        Me.chkbx_AutoSetStopPulse.AutoSize = True
        Me.chkbx_AutoSetStopPulse.Checked = True
        Me.chkbx_AutoSetStopPulse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkbx_AutoSetStopPulse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkbx_AutoSetStopPulse.Location = New System.Drawing.Point(33, 66)
        Me.chkbx_AutoSetStopPulse.Name = "chkbx_AutoSetStopPulse"
        Me.chkbx_AutoSetStopPulse.Size = New System.Drawing.Size(134, 19)
        Me.chkbx_AutoSetStopPulse.TabIndex = 114
        Me.chkbx_AutoSetStopPulse.Text = "Auto set [Stop pulse]"
        Me.chkbx_AutoSetStopPulse.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(31, 36)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(151, 20)
        Me.Label62.TabIndex = 113
        Me.Label62.Text = "Configure advanced"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(6, 5)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(321, 20)
        Me.Label61.TabIndex = 112
        Me.Label61.Text = "Step3 : Scale direction / CS auto setup"
        '
        'Btn_back_direction
        '
        Me.Btn_back_direction.Location = New System.Drawing.Point(7, 427)
        Me.Btn_back_direction.Name = "Btn_back_direction"
        Me.Btn_back_direction.Size = New System.Drawing.Size(150, 24)
        Me.Btn_back_direction.TabIndex = 57
        Me.Btn_back_direction.Text = "Back"
        Me.Btn_back_direction.UseVisualStyleBackColor = True
        '
        'FrmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Lbl_Finish)
        Me.Controls.Add(Me.Label48)
        Me.Controls.Add(Me.Lbl_Step3)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Lbl_Step2)
        Me.Controls.Add(Me.Lbl_Step1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Panel_Graph_Result)
        Me.Controls.Add(Me.Panel_IniPara)
        Me.Controls.Add(Me.Panel_Tuuning_config)
        Me.Controls.Add(Me.Panel_direction_config)
        Me.Controls.Add(Me.Panel_ScaleComutation)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 600)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MotorAutoSetup"
        CType(Me.ChartFFT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUD_StepComCur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudSndScale6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudSndScale5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudSndScale4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudSndScale3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudSndScale2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudSndScale1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Grp_Other.ResumeLayout(False)
        Me.Grp_Other.PerformLayout()
        Me.Grp_LR.ResumeLayout(False)
        Me.Grp_LR.PerformLayout()
        Me.Grp_scale.ResumeLayout(False)
        Me.Grp_scale.PerformLayout()
        Me.Grp_debug_current.ResumeLayout(False)
        Me.Grp_debug_current.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel_IniPara.ResumeLayout(False)
        Me.Panel_IniPara.PerformLayout()
        Me.Panel_Tuuning_config.ResumeLayout(False)
        Me.Panel_Tuuning_config.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel_ScaleComutation.ResumeLayout(False)
        Me.Panel_ScaleComutation.PerformLayout()
        Me.Grp_Scale_comu_conf.ResumeLayout(False)
        Me.Grp_Scale_comu_conf.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel_Graph_Result.ResumeLayout(False)
        Me.Panel_Graph_Result.PerformLayout()
        Me.SubPanel_Graph_GainTuning.ResumeLayout(False)
        Me.SubPanel_Graph_GainTuning.PerformLayout()
        Me.Grp_Manual_GainTune.ResumeLayout(False)
        Me.Grp_Manual_GainTune.PerformLayout()
        Me.SubPanel_Adjust_Manual_Usr.ResumeLayout(False)
        CType(Me.NumUD_CurAdjust2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUD_CurAdjust1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Debug_SubPanel_FFT_Set.ResumeLayout(False)
        Me.Debug_SubPanel_FFT_Set.PerformLayout()
        Me.SubPanel_Adjust_Manual_Maker.ResumeLayout(False)
        Me.SubPanel_Adjust_Manual_Maker.PerformLayout()
        CType(Me.CmbWindow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUD_Cul_cmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_direction_config.ResumeLayout(False)
        Me.Panel_direction_config.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
