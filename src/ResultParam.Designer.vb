<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultParam
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultParam))
        Me.TbxRcvScale3 = New System.Windows.Forms.TextBox()
        Me.LblRcvScale1_1 = New System.Windows.Forms.Label()
        Me.LblRcvScale3_1 = New System.Windows.Forms.Label()
        Me.TbxRcvScale1 = New System.Windows.Forms.TextBox()
        Me.LblRcvScale3_2 = New System.Windows.Forms.Label()
        Me.P_9_04_Lbl = New System.Windows.Forms.Label()
        Me.P_9_07_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_9_06_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_9_05_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_9_04_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_9_02_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_9_02_Lbl = New System.Windows.Forms.Label()
        Me.P_9_02_UnitLbl = New System.Windows.Forms.Label()
        Me.P_9_04_UnitLbl = New System.Windows.Forms.Label()
        Me.P_9_05_Lbl = New System.Windows.Forms.Label()
        Me.P_9_05_UnitLbl = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.P_9_10_Txtbx = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.P_9_10_UnitLbl = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.P_9_01_Txtbx = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.P_9_01_Lbl = New System.Windows.Forms.Label()
        Me.P_9_01_UnitLbl = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.P_9_30_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_9_30_UnitLbl = New System.Windows.Forms.Label()
        Me.P_9_30_Lbl = New System.Windows.Forms.Label()
        Me.P_0_13_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_6_15_Txtbx = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.P_6_15_UnitLbl = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.P_9_14_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_9_20_Cmbox = New System.Windows.Forms.TextBox()
        Me.P_9_00_Cmbox = New System.Windows.Forms.TextBox()
        Me.P_9_13_Txtbx = New System.Windows.Forms.TextBox()
        Me.P_3_23_Cmbox = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.P_9_03_UnitLbl = New System.Windows.Forms.Label()
        Me.P_9_03_Lbl = New System.Windows.Forms.Label()
        Me.P_9_03_Txtbx = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.P_9_30_UnitLbl_Af = New System.Windows.Forms.Label()
        Me.P_9_30_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.P_9_30_Lbl_Af = New System.Windows.Forms.Label()
        Me.P_0_13_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.P_6_15_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.P_9_14_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.P_6_15_UnitLbl_Af = New System.Windows.Forms.Label()
        Me.P_9_20_Cmbox_Af = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.P_9_13_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.TbxRcvScale1_Af = New System.Windows.Forms.TextBox()
        Me.P_9_00_Cmbox_Af = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.P_3_23_Cmbox_Af = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.P_9_10_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TbxRcvScale3_Af = New System.Windows.Forms.TextBox()
        Me.P_9_04_Lbl_Af = New System.Windows.Forms.Label()
        Me.P_9_05_UnitLbl_Af = New System.Windows.Forms.Label()
        Me.P_9_10_UnitLbl_Af = New System.Windows.Forms.Label()
        Me.P_9_07_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.P_9_05_Lbl_Af = New System.Windows.Forms.Label()
        Me.P_9_06_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.P_9_01_UnitLbl_Af = New System.Windows.Forms.Label()
        Me.P_9_04_UnitLbl_Af = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.P_9_02_UnitLbl_Af = New System.Windows.Forms.Label()
        Me.P_9_01_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.P_9_02_Lbl_Af = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.P_9_02_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.P_9_04_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.P_9_01_Lbl_Af = New System.Windows.Forms.Label()
        Me.P_9_05_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.P_9_03_UnitLbl_Af = New System.Windows.Forms.Label()
        Me.P_9_03_Lbl_Af = New System.Windows.Forms.Label()
        Me.P_9_03_Txtbx_Af = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TbxRcvScale3
        '
        Me.TbxRcvScale3.BackColor = System.Drawing.SystemColors.Window
        Me.TbxRcvScale3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbxRcvScale3.Location = New System.Drawing.Point(243, 498)
        Me.TbxRcvScale3.Name = "TbxRcvScale3"
        Me.TbxRcvScale3.ReadOnly = True
        Me.TbxRcvScale3.Size = New System.Drawing.Size(70, 19)
        Me.TbxRcvScale3.TabIndex = 15
        Me.TbxRcvScale3.Text = "0"
        Me.TbxRcvScale3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblRcvScale1_1
        '
        Me.LblRcvScale1_1.AutoSize = True
        Me.LblRcvScale1_1.Location = New System.Drawing.Point(6, 417)
        Me.LblRcvScale1_1.Name = "LblRcvScale1_1"
        Me.LblRcvScale1_1.Size = New System.Drawing.Size(206, 24)
        Me.LblRcvScale1_1.TabIndex = 37
        Me.LblRcvScale1_1.Text = "Pr3.26 Reversal of direction of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "           Feedback sc" & _
            "ale / CS direction"
        '
        'LblRcvScale3_1
        '
        Me.LblRcvScale3_1.AutoSize = True
        Me.LblRcvScale3_1.Location = New System.Drawing.Point(6, 501)
        Me.LblRcvScale3_1.Name = "LblRcvScale3_1"
        Me.LblRcvScale3_1.Size = New System.Drawing.Size(128, 12)
        Me.LblRcvScale3_1.TabIndex = 39
        Me.LblRcvScale3_1.Text = "Pr9.21 CS phase setting"
        '
        'TbxRcvScale1
        '
        Me.TbxRcvScale1.BackColor = System.Drawing.SystemColors.Window
        Me.TbxRcvScale1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbxRcvScale1.Location = New System.Drawing.Point(243, 421)
        Me.TbxRcvScale1.Name = "TbxRcvScale1"
        Me.TbxRcvScale1.ReadOnly = True
        Me.TbxRcvScale1.Size = New System.Drawing.Size(69, 19)
        Me.TbxRcvScale1.TabIndex = 5
        Me.TbxRcvScale1.Text = "0"
        Me.TbxRcvScale1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblRcvScale3_2
        '
        Me.LblRcvScale3_2.AutoSize = True
        Me.LblRcvScale3_2.Location = New System.Drawing.Point(316, 501)
        Me.LblRcvScale3_2.Name = "LblRcvScale3_2"
        Me.LblRcvScale3_2.Size = New System.Drawing.Size(39, 12)
        Me.LblRcvScale3_2.TabIndex = 40
        Me.LblRcvScale3_2.Text = "degree"
        '
        'P_9_04_Lbl
        '
        Me.P_9_04_Lbl.AutoSize = True
        Me.P_9_04_Lbl.Location = New System.Drawing.Point(6, 180)
        Me.P_9_04_Lbl.Name = "P_9_04_Lbl"
        Me.P_9_04_Lbl.Size = New System.Drawing.Size(156, 24)
        Me.P_9_04_Lbl.TabIndex = 86
        Me.P_9_04_Lbl.Text = "Pr9.04 Weight of motor's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                 movable se" & _
            "ction"
        '
        'P_9_07_Txtbx
        '
        Me.P_9_07_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_07_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_07_Txtbx.Location = New System.Drawing.Point(243, 264)
        Me.P_9_07_Txtbx.MaxLength = 10
        Me.P_9_07_Txtbx.Name = "P_9_07_Txtbx"
        Me.P_9_07_Txtbx.ReadOnly = True
        Me.P_9_07_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_07_Txtbx.TabIndex = 12
        Me.P_9_07_Txtbx.Text = "0,0"
        Me.P_9_07_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_06_Txtbx
        '
        Me.P_9_06_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_06_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_06_Txtbx.Location = New System.Drawing.Point(243, 235)
        Me.P_9_06_Txtbx.MaxLength = 10
        Me.P_9_06_Txtbx.Name = "P_9_06_Txtbx"
        Me.P_9_06_Txtbx.ReadOnly = True
        Me.P_9_06_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_06_Txtbx.TabIndex = 11
        Me.P_9_06_Txtbx.Text = "0,0"
        Me.P_9_06_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_05_Txtbx
        '
        Me.P_9_05_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_05_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_05_Txtbx.Location = New System.Drawing.Point(243, 210)
        Me.P_9_05_Txtbx.MaxLength = 10
        Me.P_9_05_Txtbx.Name = "P_9_05_Txtbx"
        Me.P_9_05_Txtbx.ReadOnly = True
        Me.P_9_05_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_05_Txtbx.TabIndex = 10
        Me.P_9_05_Txtbx.Text = "0,0"
        Me.P_9_05_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_04_Txtbx
        '
        Me.P_9_04_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_04_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_04_Txtbx.Location = New System.Drawing.Point(243, 182)
        Me.P_9_04_Txtbx.MaxLength = 10
        Me.P_9_04_Txtbx.Name = "P_9_04_Txtbx"
        Me.P_9_04_Txtbx.ReadOnly = True
        Me.P_9_04_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_04_Txtbx.TabIndex = 9
        Me.P_9_04_Txtbx.Text = "0,00"
        Me.P_9_04_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_02_Txtbx
        '
        Me.P_9_02_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_02_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_02_Txtbx.Location = New System.Drawing.Point(243, 126)
        Me.P_9_02_Txtbx.MaxLength = 10
        Me.P_9_02_Txtbx.Name = "P_9_02_Txtbx"
        Me.P_9_02_Txtbx.ReadOnly = True
        Me.P_9_02_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_02_Txtbx.TabIndex = 8
        Me.P_9_02_Txtbx.Text = "0,00"
        Me.P_9_02_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_02_Lbl
        '
        Me.P_9_02_Lbl.AutoSize = True
        Me.P_9_02_Lbl.Location = New System.Drawing.Point(6, 128)
        Me.P_9_02_Lbl.Name = "P_9_02_Lbl"
        Me.P_9_02_Lbl.Size = New System.Drawing.Size(140, 12)
        Me.P_9_02_Lbl.TabIndex = 14
        Me.P_9_02_Lbl.Text = "Pr9.02 Magnetic pole pitch"
        '
        'P_9_02_UnitLbl
        '
        Me.P_9_02_UnitLbl.AutoSize = True
        Me.P_9_02_UnitLbl.Location = New System.Drawing.Point(316, 129)
        Me.P_9_02_UnitLbl.Name = "P_9_02_UnitLbl"
        Me.P_9_02_UnitLbl.Size = New System.Drawing.Size(23, 12)
        Me.P_9_02_UnitLbl.TabIndex = 77
        Me.P_9_02_UnitLbl.Text = "mm"
        '
        'P_9_04_UnitLbl
        '
        Me.P_9_04_UnitLbl.AutoSize = True
        Me.P_9_04_UnitLbl.Location = New System.Drawing.Point(316, 185)
        Me.P_9_04_UnitLbl.Name = "P_9_04_UnitLbl"
        Me.P_9_04_UnitLbl.Size = New System.Drawing.Size(17, 12)
        Me.P_9_04_UnitLbl.TabIndex = 79
        Me.P_9_04_UnitLbl.Text = "kg"
        '
        'P_9_05_Lbl
        '
        Me.P_9_05_Lbl.AutoSize = True
        Me.P_9_05_Lbl.Location = New System.Drawing.Point(6, 213)
        Me.P_9_05_Lbl.Name = "P_9_05_Lbl"
        Me.P_9_05_Lbl.Size = New System.Drawing.Size(137, 12)
        Me.P_9_05_Lbl.TabIndex = 17
        Me.P_9_05_Lbl.Text = "Pr9.05 Rated motor thrust"
        '
        'P_9_05_UnitLbl
        '
        Me.P_9_05_UnitLbl.AutoSize = True
        Me.P_9_05_UnitLbl.Location = New System.Drawing.Point(316, 213)
        Me.P_9_05_UnitLbl.Name = "P_9_05_UnitLbl"
        Me.P_9_05_UnitLbl.Size = New System.Drawing.Size(13, 12)
        Me.P_9_05_UnitLbl.TabIndex = 80
        Me.P_9_05_UnitLbl.Text = "N"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(316, 239)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(32, 12)
        Me.Label45.TabIndex = 81
        Me.Label45.Text = "Arms"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 238)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(192, 12)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Pr9.06 Rated motor effective current"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 260)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(194, 24)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Pr9.07 Maximum instantaneous" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                              mot" & _
            "or current"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(316, 267)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(13, 12)
        Me.Label46.TabIndex = 82
        Me.Label46.Text = "A"
        '
        'P_9_10_Txtbx
        '
        Me.P_9_10_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_10_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_10_Txtbx.Location = New System.Drawing.Point(243, 291)
        Me.P_9_10_Txtbx.MaxLength = 10
        Me.P_9_10_Txtbx.Name = "P_9_10_Txtbx"
        Me.P_9_10_Txtbx.ReadOnly = True
        Me.P_9_10_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_10_Txtbx.TabIndex = 13
        Me.P_9_10_Txtbx.Text = "0"
        Me.P_9_10_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 294)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(158, 12)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Pr9.10 Over speed level setup"
        '
        'P_9_10_UnitLbl
        '
        Me.P_9_10_UnitLbl.AutoSize = True
        Me.P_9_10_UnitLbl.Location = New System.Drawing.Point(316, 295)
        Me.P_9_10_UnitLbl.Name = "P_9_10_UnitLbl"
        Me.P_9_10_UnitLbl.Size = New System.Drawing.Size(35, 12)
        Me.P_9_10_UnitLbl.TabIndex = 85
        Me.P_9_10_UnitLbl.Text = "mm/s"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 370)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(259, 12)
        Me.Label25.TabIndex = 50
        Me.Label25.Text = "Pr9.20 Magnetic poles detection method selection"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(145, 12)
        Me.Label5.TabIndex = 108
        Me.Label5.Text = "Pr9.00 Motor type selection"
        '
        'P_9_01_Txtbx
        '
        Me.P_9_01_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_01_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_01_Txtbx.Location = New System.Drawing.Point(243, 84)
        Me.P_9_01_Txtbx.MaxLength = 10
        Me.P_9_01_Txtbx.Name = "P_9_01_Txtbx"
        Me.P_9_01_Txtbx.ReadOnly = True
        Me.P_9_01_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_01_Txtbx.TabIndex = 7
        Me.P_9_01_Txtbx.Text = "0,000"
        Me.P_9_01_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Pr3.23 Feedback scale selection"
        '
        'P_9_01_Lbl
        '
        Me.P_9_01_Lbl.AutoSize = True
        Me.P_9_01_Lbl.Location = New System.Drawing.Point(6, 87)
        Me.P_9_01_Lbl.Name = "P_9_01_Lbl"
        Me.P_9_01_Lbl.Size = New System.Drawing.Size(174, 12)
        Me.P_9_01_Lbl.TabIndex = 11
        Me.P_9_01_Lbl.Text = "Pr9.01 Feedback scale resolution"
        '
        'P_9_01_UnitLbl
        '
        Me.P_9_01_UnitLbl.AutoSize = True
        Me.P_9_01_UnitLbl.Location = New System.Drawing.Point(317, 88)
        Me.P_9_01_UnitLbl.Name = "P_9_01_UnitLbl"
        Me.P_9_01_UnitLbl.Size = New System.Drawing.Size(20, 12)
        Me.P_9_01_UnitLbl.TabIndex = 78
        Me.P_9_01_UnitLbl.Text = "um"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.P_9_30_Txtbx)
        Me.GroupBox1.Controls.Add(Me.P_9_30_UnitLbl)
        Me.GroupBox1.Controls.Add(Me.P_9_30_Lbl)
        Me.GroupBox1.Controls.Add(Me.P_0_13_Txtbx)
        Me.GroupBox1.Controls.Add(Me.P_6_15_Txtbx)
        Me.GroupBox1.Controls.Add(Me.Label65)
        Me.GroupBox1.Controls.Add(Me.P_6_15_UnitLbl)
        Me.GroupBox1.Controls.Add(Me.Label64)
        Me.GroupBox1.Controls.Add(Me.Label63)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.P_9_14_Txtbx)
        Me.GroupBox1.Controls.Add(Me.P_9_20_Cmbox)
        Me.GroupBox1.Controls.Add(Me.P_9_00_Cmbox)
        Me.GroupBox1.Controls.Add(Me.P_9_13_Txtbx)
        Me.GroupBox1.Controls.Add(Me.P_3_23_Cmbox)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.LblRcvScale3_2)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.P_9_10_Txtbx)
        Me.GroupBox1.Controls.Add(Me.LblRcvScale1_1)
        Me.GroupBox1.Controls.Add(Me.LblRcvScale3_1)
        Me.GroupBox1.Controls.Add(Me.TbxRcvScale1)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.TbxRcvScale3)
        Me.GroupBox1.Controls.Add(Me.P_9_04_Lbl)
        Me.GroupBox1.Controls.Add(Me.P_9_05_UnitLbl)
        Me.GroupBox1.Controls.Add(Me.P_9_10_UnitLbl)
        Me.GroupBox1.Controls.Add(Me.P_9_07_Txtbx)
        Me.GroupBox1.Controls.Add(Me.P_9_05_Lbl)
        Me.GroupBox1.Controls.Add(Me.P_9_06_Txtbx)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.P_9_01_UnitLbl)
        Me.GroupBox1.Controls.Add(Me.P_9_04_UnitLbl)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.GroupBox1.Controls.Add(Me.P_9_02_UnitLbl)
        Me.GroupBox1.Controls.Add(Me.P_9_01_Txtbx)
        Me.GroupBox1.Controls.Add(Me.P_9_02_Lbl)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.P_9_04_Txtbx)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.P_9_01_Lbl)
        Me.GroupBox1.Controls.Add(Me.P_9_05_Txtbx)
        Me.GroupBox1.Controls.Add(Me.Label46)
        Me.GroupBox1.Controls.Add(Me.P_9_03_UnitLbl)
        Me.GroupBox1.Controls.Add(Me.P_9_02_Txtbx)
        Me.GroupBox1.Controls.Add(Me.P_9_03_Lbl)
        Me.GroupBox1.Controls.Add(Me.P_9_03_Txtbx)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(383, 525)
        Me.GroupBox1.TabIndex = 113
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Before parameters"
        '
        'P_9_30_Txtbx
        '
        Me.P_9_30_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_30_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_30_Txtbx.Location = New System.Drawing.Point(243, 153)
        Me.P_9_30_Txtbx.MaxLength = 10
        Me.P_9_30_Txtbx.Name = "P_9_30_Txtbx"
        Me.P_9_30_Txtbx.ReadOnly = True
        Me.P_9_30_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_30_Txtbx.TabIndex = 137
        Me.P_9_30_Txtbx.Text = "0"
        Me.P_9_30_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_30_UnitLbl
        '
        Me.P_9_30_UnitLbl.AutoSize = True
        Me.P_9_30_UnitLbl.Location = New System.Drawing.Point(316, 155)
        Me.P_9_30_UnitLbl.Name = "P_9_30_UnitLbl"
        Me.P_9_30_UnitLbl.Size = New System.Drawing.Size(32, 12)
        Me.P_9_30_UnitLbl.TabIndex = 136
        Me.P_9_30_UnitLbl.Text = "pulse"
        '
        'P_9_30_Lbl
        '
        Me.P_9_30_Lbl.AutoSize = True
        Me.P_9_30_Lbl.Location = New System.Drawing.Point(5, 151)
        Me.P_9_30_Lbl.Name = "P_9_30_Lbl"
        Me.P_9_30_Lbl.Size = New System.Drawing.Size(197, 24)
        Me.P_9_30_Lbl.TabIndex = 134
        Me.P_9_30_Lbl.Text = "Pr9.30 The number of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                pulses per magne" & _
            "tic pole"
        '
        'P_0_13_Txtbx
        '
        Me.P_0_13_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_0_13_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_0_13_Txtbx.Location = New System.Drawing.Point(243, 344)
        Me.P_0_13_Txtbx.MaxLength = 10
        Me.P_0_13_Txtbx.Name = "P_0_13_Txtbx"
        Me.P_0_13_Txtbx.ReadOnly = True
        Me.P_0_13_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_0_13_Txtbx.TabIndex = 133
        Me.P_0_13_Txtbx.Text = "0"
        Me.P_0_13_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_6_15_Txtbx
        '
        Me.P_6_15_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_6_15_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_6_15_Txtbx.Location = New System.Drawing.Point(243, 317)
        Me.P_6_15_Txtbx.MaxLength = 10
        Me.P_6_15_Txtbx.Name = "P_6_15_Txtbx"
        Me.P_6_15_Txtbx.ReadOnly = True
        Me.P_6_15_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_6_15_Txtbx.TabIndex = 132
        Me.P_6_15_Txtbx.Text = "0"
        Me.P_6_15_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(6, 320)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(178, 12)
        Me.Label65.TabIndex = 130
        Me.Label65.Text = "Pr6.15 2nd over speed level setup"
        '
        'P_6_15_UnitLbl
        '
        Me.P_6_15_UnitLbl.AutoSize = True
        Me.P_6_15_UnitLbl.Location = New System.Drawing.Point(316, 322)
        Me.P_6_15_UnitLbl.Name = "P_6_15_UnitLbl"
        Me.P_6_15_UnitLbl.Size = New System.Drawing.Size(35, 12)
        Me.P_6_15_UnitLbl.TabIndex = 131
        Me.P_6_15_UnitLbl.Text = "mm/s"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(316, 346)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(11, 12)
        Me.Label64.TabIndex = 128
        Me.Label64.Text = "%"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(6, 347)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(116, 12)
        Me.Label63.TabIndex = 126
        Me.Label63.Text = "Pr0.13 1st thrust limit"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(0, 410)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(380, 1)
        Me.Label9.TabIndex = 125
        '
        'P_9_14_Txtbx
        '
        Me.P_9_14_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_14_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_14_Txtbx.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_14_Txtbx.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P_9_14_Txtbx.Location = New System.Drawing.Point(243, 473)
        Me.P_9_14_Txtbx.Name = "P_9_14_Txtbx"
        Me.P_9_14_Txtbx.ReadOnly = True
        Me.P_9_14_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_14_Txtbx.TabIndex = 120
        Me.P_9_14_Txtbx.TabStop = False
        Me.P_9_14_Txtbx.Text = "0"
        Me.P_9_14_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_20_Cmbox
        '
        Me.P_9_20_Cmbox.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_20_Cmbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_20_Cmbox.Location = New System.Drawing.Point(62, 387)
        Me.P_9_20_Cmbox.Name = "P_9_20_Cmbox"
        Me.P_9_20_Cmbox.ReadOnly = True
        Me.P_9_20_Cmbox.Size = New System.Drawing.Size(250, 19)
        Me.P_9_20_Cmbox.TabIndex = 14
        '
        'P_9_00_Cmbox
        '
        Me.P_9_00_Cmbox.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_00_Cmbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_00_Cmbox.Location = New System.Drawing.Point(206, 56)
        Me.P_9_00_Cmbox.Name = "P_9_00_Cmbox"
        Me.P_9_00_Cmbox.ReadOnly = True
        Me.P_9_00_Cmbox.Size = New System.Drawing.Size(107, 19)
        Me.P_9_00_Cmbox.TabIndex = 6
        '
        'P_9_13_Txtbx
        '
        Me.P_9_13_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_13_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_13_Txtbx.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_13_Txtbx.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P_9_13_Txtbx.Location = New System.Drawing.Point(243, 448)
        Me.P_9_13_Txtbx.Name = "P_9_13_Txtbx"
        Me.P_9_13_Txtbx.ReadOnly = True
        Me.P_9_13_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_13_Txtbx.TabIndex = 119
        Me.P_9_13_Txtbx.TabStop = False
        Me.P_9_13_Txtbx.Text = "0"
        Me.P_9_13_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_3_23_Cmbox
        '
        Me.P_3_23_Cmbox.BackColor = System.Drawing.SystemColors.Window
        Me.P_3_23_Cmbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_3_23_Cmbox.Location = New System.Drawing.Point(68, 31)
        Me.P_3_23_Cmbox.Name = "P_3_23_Cmbox"
        Me.P_3_23_Cmbox.ReadOnly = True
        Me.P_3_23_Cmbox.Size = New System.Drawing.Size(245, 19)
        Me.P_3_23_Cmbox.TabIndex = 4
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label27.Location = New System.Drawing.Point(6, 476)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(161, 12)
        Me.Label27.TabIndex = 122
        Me.Label27.Text = "Pr9.14 Current integrative gain"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label28.Location = New System.Drawing.Point(6, 451)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(167, 12)
        Me.Label28.TabIndex = 121
        Me.Label28.Text = "Pr9.13 Current proportional gain"
        '
        'P_9_03_UnitLbl
        '
        Me.P_9_03_UnitLbl.AutoSize = True
        Me.P_9_03_UnitLbl.Font = New System.Drawing.Font("MS UI Gothic", 6.0!)
        Me.P_9_03_UnitLbl.Location = New System.Drawing.Point(316, 127)
        Me.P_9_03_UnitLbl.Name = "P_9_03_UnitLbl"
        Me.P_9_03_UnitLbl.Size = New System.Drawing.Size(39, 16)
        Me.P_9_03_UnitLbl.TabIndex = 117
        Me.P_9_03_UnitLbl.Text = "Number of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pole pairs"
        Me.P_9_03_UnitLbl.Visible = False
        '
        'P_9_03_Lbl
        '
        Me.P_9_03_Lbl.AutoSize = True
        Me.P_9_03_Lbl.Location = New System.Drawing.Point(6, 121)
        Me.P_9_03_Lbl.Name = "P_9_03_Lbl"
        Me.P_9_03_Lbl.Size = New System.Drawing.Size(170, 24)
        Me.P_9_03_Lbl.TabIndex = 123
        Me.P_9_03_Lbl.Text = "Pr9.03 Number of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "             pole pairs per rotation"
        Me.P_9_03_Lbl.Visible = False
        '
        'P_9_03_Txtbx
        '
        Me.P_9_03_Txtbx.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_03_Txtbx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_03_Txtbx.Location = New System.Drawing.Point(243, 126)
        Me.P_9_03_Txtbx.MaxLength = 10
        Me.P_9_03_Txtbx.Name = "P_9_03_Txtbx"
        Me.P_9_03_Txtbx.ReadOnly = True
        Me.P_9_03_Txtbx.Size = New System.Drawing.Size(70, 19)
        Me.P_9_03_Txtbx.TabIndex = 124
        Me.P_9_03_Txtbx.Text = "0"
        Me.P_9_03_Txtbx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.P_9_03_Txtbx.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.P_9_30_UnitLbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_30_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_30_Lbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_0_13_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.P_6_15_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_14_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.P_6_15_UnitLbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_20_Cmbox_Af)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.P_9_13_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.TbxRcvScale1_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_00_Cmbox_Af)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label43)
        Me.GroupBox2.Controls.Add(Me.P_3_23_Cmbox_Af)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label42)
        Me.GroupBox2.Controls.Add(Me.P_9_10_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TbxRcvScale3_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_04_Lbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_05_UnitLbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_10_UnitLbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_07_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_05_Lbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_06_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.P_9_01_UnitLbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_04_UnitLbl_Af)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.P_9_02_UnitLbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_01_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_02_Lbl_Af)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.P_9_02_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_04_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.P_9_01_Lbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_05_Txtbx_Af)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.P_9_03_UnitLbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_03_Lbl_Af)
        Me.GroupBox2.Controls.Add(Me.P_9_03_Txtbx_Af)
        Me.GroupBox2.Location = New System.Drawing.Point(400, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(383, 525)
        Me.GroupBox2.TabIndex = 114
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "After parameters"
        '
        'P_9_30_UnitLbl_Af
        '
        Me.P_9_30_UnitLbl_Af.AutoSize = True
        Me.P_9_30_UnitLbl_Af.Location = New System.Drawing.Point(316, 155)
        Me.P_9_30_UnitLbl_Af.Name = "P_9_30_UnitLbl_Af"
        Me.P_9_30_UnitLbl_Af.Size = New System.Drawing.Size(32, 12)
        Me.P_9_30_UnitLbl_Af.TabIndex = 141
        Me.P_9_30_UnitLbl_Af.Text = "pulse"
        '
        'P_9_30_Txtbx_Af
        '
        Me.P_9_30_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_30_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_30_Txtbx_Af.Location = New System.Drawing.Point(243, 153)
        Me.P_9_30_Txtbx_Af.MaxLength = 10
        Me.P_9_30_Txtbx_Af.Name = "P_9_30_Txtbx_Af"
        Me.P_9_30_Txtbx_Af.ReadOnly = True
        Me.P_9_30_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_30_Txtbx_Af.TabIndex = 138
        Me.P_9_30_Txtbx_Af.Text = "0"
        Me.P_9_30_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_30_Lbl_Af
        '
        Me.P_9_30_Lbl_Af.AutoSize = True
        Me.P_9_30_Lbl_Af.Location = New System.Drawing.Point(5, 151)
        Me.P_9_30_Lbl_Af.Name = "P_9_30_Lbl_Af"
        Me.P_9_30_Lbl_Af.Size = New System.Drawing.Size(197, 24)
        Me.P_9_30_Lbl_Af.TabIndex = 140
        Me.P_9_30_Lbl_Af.Text = "Pr9.30 The number of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                pulses per magne" & _
            "tic pole"
        '
        'P_0_13_Txtbx_Af
        '
        Me.P_0_13_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_0_13_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_0_13_Txtbx_Af.Location = New System.Drawing.Point(243, 345)
        Me.P_0_13_Txtbx_Af.MaxLength = 10
        Me.P_0_13_Txtbx_Af.Name = "P_0_13_Txtbx_Af"
        Me.P_0_13_Txtbx_Af.ReadOnly = True
        Me.P_0_13_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_0_13_Txtbx_Af.TabIndex = 139
        Me.P_0_13_Txtbx_Af.Text = "0"
        Me.P_0_13_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(0, 411)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(380, 1)
        Me.Label12.TabIndex = 128
        '
        'P_6_15_Txtbx_Af
        '
        Me.P_6_15_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_6_15_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_6_15_Txtbx_Af.Location = New System.Drawing.Point(243, 318)
        Me.P_6_15_Txtbx_Af.MaxLength = 10
        Me.P_6_15_Txtbx_Af.Name = "P_6_15_Txtbx_Af"
        Me.P_6_15_Txtbx_Af.ReadOnly = True
        Me.P_6_15_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_6_15_Txtbx_Af.TabIndex = 138
        Me.P_6_15_Txtbx_Af.Text = "0"
        Me.P_6_15_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_14_Txtbx_Af
        '
        Me.P_9_14_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_14_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_14_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_14_Txtbx_Af.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P_9_14_Txtbx_Af.Location = New System.Drawing.Point(243, 474)
        Me.P_9_14_Txtbx_Af.Name = "P_9_14_Txtbx_Af"
        Me.P_9_14_Txtbx_Af.ReadOnly = True
        Me.P_9_14_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_14_Txtbx_Af.TabIndex = 3
        Me.P_9_14_Txtbx_Af.TabStop = False
        Me.P_9_14_Txtbx_Af.Text = "0"
        Me.P_9_14_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 321)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(178, 12)
        Me.Label13.TabIndex = 136
        Me.Label13.Text = "Pr6.15 2nd over speed level setup"
        '
        'P_6_15_UnitLbl_Af
        '
        Me.P_6_15_UnitLbl_Af.AutoSize = True
        Me.P_6_15_UnitLbl_Af.Location = New System.Drawing.Point(316, 323)
        Me.P_6_15_UnitLbl_Af.Name = "P_6_15_UnitLbl_Af"
        Me.P_6_15_UnitLbl_Af.Size = New System.Drawing.Size(35, 12)
        Me.P_6_15_UnitLbl_Af.TabIndex = 137
        Me.P_6_15_UnitLbl_Af.Text = "mm/s"
        '
        'P_9_20_Cmbox_Af
        '
        Me.P_9_20_Cmbox_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_20_Cmbox_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_20_Cmbox_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_20_Cmbox_Af.Location = New System.Drawing.Point(62, 388)
        Me.P_9_20_Cmbox_Af.Name = "P_9_20_Cmbox_Af"
        Me.P_9_20_Cmbox_Af.ReadOnly = True
        Me.P_9_20_Cmbox_Af.Size = New System.Drawing.Size(250, 19)
        Me.P_9_20_Cmbox_Af.TabIndex = 26
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(316, 347)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(11, 12)
        Me.Label17.TabIndex = 135
        Me.Label17.Text = "%"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(6, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Pr3.23 Feedback scale selection"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 348)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(116, 12)
        Me.Label18.TabIndex = 134
        Me.Label18.Text = "Pr0.13 1st thrust limit"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label7.Location = New System.Drawing.Point(6, 418)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(206, 24)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Pr3.26 Reversal of direction of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "           Feedback sc" & _
            "ale / CS direction"
        '
        'P_9_13_Txtbx_Af
        '
        Me.P_9_13_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_13_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_13_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_13_Txtbx_Af.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.P_9_13_Txtbx_Af.Location = New System.Drawing.Point(243, 449)
        Me.P_9_13_Txtbx_Af.Name = "P_9_13_Txtbx_Af"
        Me.P_9_13_Txtbx_Af.ReadOnly = True
        Me.P_9_13_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_13_Txtbx_Af.TabIndex = 2
        Me.P_9_13_Txtbx_Af.TabStop = False
        Me.P_9_13_Txtbx_Af.Text = "0"
        Me.P_9_13_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TbxRcvScale1_Af
        '
        Me.TbxRcvScale1_Af.BackColor = System.Drawing.SystemColors.Window
        Me.TbxRcvScale1_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbxRcvScale1_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.TbxRcvScale1_Af.Location = New System.Drawing.Point(243, 422)
        Me.TbxRcvScale1_Af.Name = "TbxRcvScale1_Af"
        Me.TbxRcvScale1_Af.ReadOnly = True
        Me.TbxRcvScale1_Af.Size = New System.Drawing.Size(69, 19)
        Me.TbxRcvScale1_Af.TabIndex = 17
        Me.TbxRcvScale1_Af.Text = "0"
        Me.TbxRcvScale1_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_00_Cmbox_Af
        '
        Me.P_9_00_Cmbox_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_00_Cmbox_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_00_Cmbox_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_00_Cmbox_Af.Location = New System.Drawing.Point(206, 56)
        Me.P_9_00_Cmbox_Af.Name = "P_9_00_Cmbox_Af"
        Me.P_9_00_Cmbox_Af.ReadOnly = True
        Me.P_9_00_Cmbox_Af.Size = New System.Drawing.Size(107, 19)
        Me.P_9_00_Cmbox_Af.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label3.Location = New System.Drawing.Point(6, 371)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(259, 12)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Pr9.20 Magnetic poles detection method selection"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label43.Location = New System.Drawing.Point(6, 477)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(161, 12)
        Me.Label43.TabIndex = 118
        Me.Label43.Text = "Pr9.14 Current integrative gain"
        '
        'P_3_23_Cmbox_Af
        '
        Me.P_3_23_Cmbox_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_3_23_Cmbox_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_3_23_Cmbox_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_3_23_Cmbox_Af.Location = New System.Drawing.Point(68, 31)
        Me.P_3_23_Cmbox_Af.Name = "P_3_23_Cmbox_Af"
        Me.P_3_23_Cmbox_Af.ReadOnly = True
        Me.P_3_23_Cmbox_Af.Size = New System.Drawing.Size(245, 19)
        Me.P_3_23_Cmbox_Af.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label4.Location = New System.Drawing.Point(316, 502)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 12)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "degree"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label42.Location = New System.Drawing.Point(6, 452)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(167, 12)
        Me.Label42.TabIndex = 117
        Me.Label42.Text = "Pr9.13 Current proportional gain"
        '
        'P_9_10_Txtbx_Af
        '
        Me.P_9_10_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_10_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_10_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_10_Txtbx_Af.Location = New System.Drawing.Point(243, 292)
        Me.P_9_10_Txtbx_Af.MaxLength = 10
        Me.P_9_10_Txtbx_Af.Name = "P_9_10_Txtbx_Af"
        Me.P_9_10_Txtbx_Af.ReadOnly = True
        Me.P_9_10_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_10_Txtbx_Af.TabIndex = 25
        Me.P_9_10_Txtbx_Af.Text = "0"
        Me.P_9_10_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label6.Location = New System.Drawing.Point(6, 502)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 12)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Pr9.21 CS phase setting"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label8.Location = New System.Drawing.Point(6, 295)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(158, 12)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Pr9.10 Over speed level setup"
        '
        'TbxRcvScale3_Af
        '
        Me.TbxRcvScale3_Af.BackColor = System.Drawing.SystemColors.Window
        Me.TbxRcvScale3_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbxRcvScale3_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.TbxRcvScale3_Af.Location = New System.Drawing.Point(243, 499)
        Me.TbxRcvScale3_Af.Name = "TbxRcvScale3_Af"
        Me.TbxRcvScale3_Af.ReadOnly = True
        Me.TbxRcvScale3_Af.Size = New System.Drawing.Size(70, 19)
        Me.TbxRcvScale3_Af.TabIndex = 27
        Me.TbxRcvScale3_Af.Text = "0"
        Me.TbxRcvScale3_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_04_Lbl_Af
        '
        Me.P_9_04_Lbl_Af.AutoSize = True
        Me.P_9_04_Lbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_04_Lbl_Af.Location = New System.Drawing.Point(6, 181)
        Me.P_9_04_Lbl_Af.Name = "P_9_04_Lbl_Af"
        Me.P_9_04_Lbl_Af.Size = New System.Drawing.Size(156, 24)
        Me.P_9_04_Lbl_Af.TabIndex = 86
        Me.P_9_04_Lbl_Af.Text = "Pr9.04 Weight of motor's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                 movable se" & _
            "ction"
        '
        'P_9_05_UnitLbl_Af
        '
        Me.P_9_05_UnitLbl_Af.AutoSize = True
        Me.P_9_05_UnitLbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_05_UnitLbl_Af.Location = New System.Drawing.Point(316, 214)
        Me.P_9_05_UnitLbl_Af.Name = "P_9_05_UnitLbl_Af"
        Me.P_9_05_UnitLbl_Af.Size = New System.Drawing.Size(13, 12)
        Me.P_9_05_UnitLbl_Af.TabIndex = 80
        Me.P_9_05_UnitLbl_Af.Text = "N"
        '
        'P_9_10_UnitLbl_Af
        '
        Me.P_9_10_UnitLbl_Af.AutoSize = True
        Me.P_9_10_UnitLbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_10_UnitLbl_Af.Location = New System.Drawing.Point(316, 296)
        Me.P_9_10_UnitLbl_Af.Name = "P_9_10_UnitLbl_Af"
        Me.P_9_10_UnitLbl_Af.Size = New System.Drawing.Size(35, 12)
        Me.P_9_10_UnitLbl_Af.TabIndex = 85
        Me.P_9_10_UnitLbl_Af.Text = "mm/s"
        '
        'P_9_07_Txtbx_Af
        '
        Me.P_9_07_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_07_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_07_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_07_Txtbx_Af.Location = New System.Drawing.Point(243, 265)
        Me.P_9_07_Txtbx_Af.MaxLength = 10
        Me.P_9_07_Txtbx_Af.Name = "P_9_07_Txtbx_Af"
        Me.P_9_07_Txtbx_Af.ReadOnly = True
        Me.P_9_07_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_07_Txtbx_Af.TabIndex = 24
        Me.P_9_07_Txtbx_Af.Text = "0,0"
        Me.P_9_07_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_05_Lbl_Af
        '
        Me.P_9_05_Lbl_Af.AutoSize = True
        Me.P_9_05_Lbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_05_Lbl_Af.Location = New System.Drawing.Point(6, 214)
        Me.P_9_05_Lbl_Af.Name = "P_9_05_Lbl_Af"
        Me.P_9_05_Lbl_Af.Size = New System.Drawing.Size(137, 12)
        Me.P_9_05_Lbl_Af.TabIndex = 17
        Me.P_9_05_Lbl_Af.Text = "Pr9.05 Rated motor thrust"
        '
        'P_9_06_Txtbx_Af
        '
        Me.P_9_06_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_06_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_06_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_06_Txtbx_Af.Location = New System.Drawing.Point(243, 236)
        Me.P_9_06_Txtbx_Af.MaxLength = 10
        Me.P_9_06_Txtbx_Af.Name = "P_9_06_Txtbx_Af"
        Me.P_9_06_Txtbx_Af.ReadOnly = True
        Me.P_9_06_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_06_Txtbx_Af.TabIndex = 23
        Me.P_9_06_Txtbx_Af.Text = "0,0"
        Me.P_9_06_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label16.Location = New System.Drawing.Point(6, 58)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(145, 12)
        Me.Label16.TabIndex = 108
        Me.Label16.Text = "Pr9.00 Motor type selection"
        '
        'P_9_01_UnitLbl_Af
        '
        Me.P_9_01_UnitLbl_Af.AutoSize = True
        Me.P_9_01_UnitLbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_01_UnitLbl_Af.Location = New System.Drawing.Point(317, 88)
        Me.P_9_01_UnitLbl_Af.Name = "P_9_01_UnitLbl_Af"
        Me.P_9_01_UnitLbl_Af.Size = New System.Drawing.Size(20, 12)
        Me.P_9_01_UnitLbl_Af.TabIndex = 78
        Me.P_9_01_UnitLbl_Af.Text = "um"
        '
        'P_9_04_UnitLbl_Af
        '
        Me.P_9_04_UnitLbl_Af.AutoSize = True
        Me.P_9_04_UnitLbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_04_UnitLbl_Af.Location = New System.Drawing.Point(316, 186)
        Me.P_9_04_UnitLbl_Af.Name = "P_9_04_UnitLbl_Af"
        Me.P_9_04_UnitLbl_Af.Size = New System.Drawing.Size(17, 12)
        Me.P_9_04_UnitLbl_Af.TabIndex = 79
        Me.P_9_04_UnitLbl_Af.Text = "kg"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label19.Location = New System.Drawing.Point(316, 240)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 12)
        Me.Label19.TabIndex = 81
        Me.Label19.Text = "Arms"
        '
        'P_9_02_UnitLbl_Af
        '
        Me.P_9_02_UnitLbl_Af.AutoSize = True
        Me.P_9_02_UnitLbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_02_UnitLbl_Af.Location = New System.Drawing.Point(316, 129)
        Me.P_9_02_UnitLbl_Af.Name = "P_9_02_UnitLbl_Af"
        Me.P_9_02_UnitLbl_Af.Size = New System.Drawing.Size(23, 12)
        Me.P_9_02_UnitLbl_Af.TabIndex = 77
        Me.P_9_02_UnitLbl_Af.Text = "mm"
        '
        'P_9_01_Txtbx_Af
        '
        Me.P_9_01_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_01_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_01_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_01_Txtbx_Af.Location = New System.Drawing.Point(243, 84)
        Me.P_9_01_Txtbx_Af.MaxLength = 10
        Me.P_9_01_Txtbx_Af.Name = "P_9_01_Txtbx_Af"
        Me.P_9_01_Txtbx_Af.ReadOnly = True
        Me.P_9_01_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_01_Txtbx_Af.TabIndex = 19
        Me.P_9_01_Txtbx_Af.Text = "0,000"
        Me.P_9_01_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_02_Lbl_Af
        '
        Me.P_9_02_Lbl_Af.AutoSize = True
        Me.P_9_02_Lbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_02_Lbl_Af.Location = New System.Drawing.Point(6, 128)
        Me.P_9_02_Lbl_Af.Name = "P_9_02_Lbl_Af"
        Me.P_9_02_Lbl_Af.Size = New System.Drawing.Size(140, 12)
        Me.P_9_02_Lbl_Af.TabIndex = 14
        Me.P_9_02_Lbl_Af.Text = "Pr9.02 Magnetic pole pitch"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label22.Location = New System.Drawing.Point(6, 239)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(192, 12)
        Me.Label22.TabIndex = 19
        Me.Label22.Text = "Pr9.06 Rated motor effective current"
        '
        'P_9_02_Txtbx_Af
        '
        Me.P_9_02_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_02_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_02_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_02_Txtbx_Af.Location = New System.Drawing.Point(243, 126)
        Me.P_9_02_Txtbx_Af.MaxLength = 10
        Me.P_9_02_Txtbx_Af.Name = "P_9_02_Txtbx_Af"
        Me.P_9_02_Txtbx_Af.ReadOnly = True
        Me.P_9_02_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_02_Txtbx_Af.TabIndex = 20
        Me.P_9_02_Txtbx_Af.Text = "0,00"
        Me.P_9_02_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_9_04_Txtbx_Af
        '
        Me.P_9_04_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_04_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_04_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_04_Txtbx_Af.Location = New System.Drawing.Point(243, 183)
        Me.P_9_04_Txtbx_Af.MaxLength = 10
        Me.P_9_04_Txtbx_Af.Name = "P_9_04_Txtbx_Af"
        Me.P_9_04_Txtbx_Af.ReadOnly = True
        Me.P_9_04_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_04_Txtbx_Af.TabIndex = 21
        Me.P_9_04_Txtbx_Af.Text = "0,00"
        Me.P_9_04_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label23.Location = New System.Drawing.Point(6, 261)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(194, 24)
        Me.Label23.TabIndex = 21
        Me.Label23.Text = "Pr9.07 Maximum instantaneous" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                              mo" & _
            "tor current"
        '
        'P_9_01_Lbl_Af
        '
        Me.P_9_01_Lbl_Af.AutoSize = True
        Me.P_9_01_Lbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_01_Lbl_Af.Location = New System.Drawing.Point(6, 87)
        Me.P_9_01_Lbl_Af.Name = "P_9_01_Lbl_Af"
        Me.P_9_01_Lbl_Af.Size = New System.Drawing.Size(174, 12)
        Me.P_9_01_Lbl_Af.TabIndex = 11
        Me.P_9_01_Lbl_Af.Text = "Pr9.01 Feedback scale resolution"
        '
        'P_9_05_Txtbx_Af
        '
        Me.P_9_05_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_05_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_05_Txtbx_Af.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.P_9_05_Txtbx_Af.Location = New System.Drawing.Point(243, 211)
        Me.P_9_05_Txtbx_Af.MaxLength = 10
        Me.P_9_05_Txtbx_Af.Name = "P_9_05_Txtbx_Af"
        Me.P_9_05_Txtbx_Af.ReadOnly = True
        Me.P_9_05_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_05_Txtbx_Af.TabIndex = 22
        Me.P_9_05_Txtbx_Af.Text = "0,0"
        Me.P_9_05_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Label26.Location = New System.Drawing.Point(316, 268)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(13, 12)
        Me.Label26.TabIndex = 82
        Me.Label26.Text = "A"
        '
        'P_9_03_UnitLbl_Af
        '
        Me.P_9_03_UnitLbl_Af.AutoSize = True
        Me.P_9_03_UnitLbl_Af.Font = New System.Drawing.Font("MS UI Gothic", 6.0!)
        Me.P_9_03_UnitLbl_Af.Location = New System.Drawing.Point(316, 127)
        Me.P_9_03_UnitLbl_Af.Name = "P_9_03_UnitLbl_Af"
        Me.P_9_03_UnitLbl_Af.Size = New System.Drawing.Size(39, 16)
        Me.P_9_03_UnitLbl_Af.TabIndex = 125
        Me.P_9_03_UnitLbl_Af.Text = "Number of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pole pairs"
        Me.P_9_03_UnitLbl_Af.Visible = False
        '
        'P_9_03_Lbl_Af
        '
        Me.P_9_03_Lbl_Af.AutoSize = True
        Me.P_9_03_Lbl_Af.Location = New System.Drawing.Point(6, 121)
        Me.P_9_03_Lbl_Af.Name = "P_9_03_Lbl_Af"
        Me.P_9_03_Lbl_Af.Size = New System.Drawing.Size(170, 24)
        Me.P_9_03_Lbl_Af.TabIndex = 126
        Me.P_9_03_Lbl_Af.Text = "Pr9.03 Number of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "             pole pairs per rotation"
        Me.P_9_03_Lbl_Af.Visible = False
        '
        'P_9_03_Txtbx_Af
        '
        Me.P_9_03_Txtbx_Af.BackColor = System.Drawing.SystemColors.Window
        Me.P_9_03_Txtbx_Af.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_9_03_Txtbx_Af.Location = New System.Drawing.Point(243, 126)
        Me.P_9_03_Txtbx_Af.MaxLength = 10
        Me.P_9_03_Txtbx_Af.Name = "P_9_03_Txtbx_Af"
        Me.P_9_03_Txtbx_Af.ReadOnly = True
        Me.P_9_03_Txtbx_Af.Size = New System.Drawing.Size(70, 19)
        Me.P_9_03_Txtbx_Af.TabIndex = 127
        Me.P_9_03_Txtbx_Af.Text = "0"
        Me.P_9_03_Txtbx_Af.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.P_9_03_Txtbx_Af.Visible = False
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(696, 534)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(87, 27)
        Me.Button1.TabIndex = 115
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ResultParam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 600)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "ResultParam"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Result parameters"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TbxRcvScale3 As System.Windows.Forms.TextBox
    Friend WithEvents LblRcvScale1_1 As System.Windows.Forms.Label
    Friend WithEvents LblRcvScale3_1 As System.Windows.Forms.Label
    Friend WithEvents TbxRcvScale1 As System.Windows.Forms.TextBox
    Friend WithEvents LblRcvScale3_2 As System.Windows.Forms.Label
    Friend WithEvents P_9_04_Lbl As System.Windows.Forms.Label
    Friend WithEvents P_9_07_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_9_06_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_9_05_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_9_04_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_9_02_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_9_02_Lbl As System.Windows.Forms.Label
    Friend WithEvents P_9_02_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents P_9_04_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents P_9_05_Lbl As System.Windows.Forms.Label
    Friend WithEvents P_9_05_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents P_9_10_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents P_9_10_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents P_9_01_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents P_9_01_Lbl As System.Windows.Forms.Label
    Friend WithEvents P_9_01_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents P_9_10_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents TbxRcvScale1_Af As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents P_9_04_Lbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_05_UnitLbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_10_UnitLbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_07_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_9_05_Lbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_06_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents P_9_01_UnitLbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_04_UnitLbl_Af As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents P_9_02_UnitLbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_01_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_9_02_Lbl_Af As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents P_9_02_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_9_04_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents P_9_01_Lbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_05_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TbxRcvScale3_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_3_23_Cmbox As System.Windows.Forms.TextBox
    Friend WithEvents P_9_00_Cmbox As System.Windows.Forms.TextBox
    Friend WithEvents P_9_20_Cmbox As System.Windows.Forms.TextBox
    Friend WithEvents P_9_20_Cmbox_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_9_00_Cmbox_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_3_23_Cmbox_Af As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents P_9_13_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents P_9_14_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_9_14_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_9_13_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents P_9_03_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents P_9_03_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_9_03_Lbl As System.Windows.Forms.Label
    Friend WithEvents P_9_03_UnitLbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_03_Lbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_03_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents P_6_15_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents P_6_15_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents P_0_13_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_0_13_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_6_15_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents P_6_15_UnitLbl_Af As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents P_9_30_Lbl As System.Windows.Forms.Label
    Friend WithEvents P_9_30_Lbl_Af As System.Windows.Forms.Label
    Friend WithEvents P_9_30_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_9_30_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents P_9_30_Txtbx_Af As System.Windows.Forms.TextBox
    Friend WithEvents P_9_30_UnitLbl_Af As System.Windows.Forms.Label
End Class
