' Holds the main window's shared state as one part of a partial Form class: native entry points
' imported from fft.dll, the designer-created controls, and fields for the communication, series,
' CSV, FFT and waveform objects the form uses. The fft.dll routines take most buffers ByRef, so
' native code can write into the caller's variables. Timing constants pair sampling periods with
' point counts. Bit-valued error codes can be combined into one value.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' UTY_StoB takes its Short by value and both Bytes by reference, so native code can write into
    ''' the caller's two Byte variables. UTY_BtoS and UTY_BtoL take their Bytes by value and return
    ''' a Short or Integer.
    ''' </summary>
    Declare Function UTY_StoB Lib "fft.dll" (ByVal S As Short, ByRef a As Byte, ByRef B As Byte) As Short
    Declare Function UTY_BtoS Lib "fft.dll" (ByVal a As Byte, ByVal B As Byte) As Short
    Declare Function UTY_BtoL Lib "fft.dll" (ByVal a As Byte, ByVal B As Byte, ByVal c As Byte, ByVal D As Byte) As Integer
    Declare Function FFT_Ping Lib "fft.dll" (ByVal i As Short) As Short
    ''' <summary>
    ''' Declare marshals strings as ANSI by default, and LPStr asks for a null-terminated ANSI
    ''' string. Because V and R are ByRef, whatever the native side leaves there is converted back
    ''' into managed strings.
    ''' </summary>
    Declare Function FFT_Version Lib "fft.dll" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByRef V As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByRef R As String) As Integer
    ''' <summary>
    ''' Each ByRef Double hands native code the address of one Double, and passing an array's first
    ''' element gives the address of the array's start. N travels separately as a count, so every
    ''' buffer must be sized for what the routine touches for that N.
    ''' </summary>
    Declare Function FFT_BunRi Lib "fft.dll" (ByRef inputbuf As Double, ByRef outputbuf As Double, ByRef RcvDat As Short, ByVal input_AMP As Double, ByVal input_OFS As Double, ByVal N As Integer) As Integer
    Declare Function FFT_EnZan Lib "fft.dll" (ByRef x As Double, ByRef Y As Double, ByRef Src As Double, ByVal N As Integer) As Integer
    Declare Function FFT_ShinPuku Lib "fft.dll" (ByRef P As Double, ByRef IX As Double, ByRef IY As Double, ByRef OX As Double, ByRef OY As Double, ByVal W As Integer, ByVal N As Integer) As Integer
    Declare Function FFT_ISou Lib "fft.dll" (ByRef PH As Double, ByRef IX As Double, ByRef IY As Double, ByRef OX As Double, ByRef OY As Double, ByVal W As Integer, ByVal N As Integer) As Integer
    Declare Function FFT_SyuHaSu Lib "fft.dll" (ByRef F As Double, ByVal mag1 As Double, ByVal mag2 As Double, ByVal N As Integer) As Integer

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; assigning a different control to one
    ''' of these fields moves its handlers to the new instance.
    ''' </summary>
    Friend WithEvents Btn_Fft_sokutei As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Lbl_cs_direction As System.Windows.Forms.Label
    Friend WithEvents Lbl_scale_direction As System.Windows.Forms.Label
    Friend WithEvents TbxRcvScale3 As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Btn_direction_config As System.Windows.Forms.Button
    Friend WithEvents Panel_direction_config As System.Windows.Forms.Panel
    Friend WithEvents Btn_back_direction As System.Windows.Forms.Button
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Rdobtn_short2 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdobtn_short1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rdobtn_standard As System.Windows.Forms.RadioButton
    Friend WithEvents Grp_Scale_comu_conf As System.Windows.Forms.GroupBox
    Friend WithEvents Chkbx_gain_individual_settings As System.Windows.Forms.CheckBox
    Friend WithEvents chkbx_AutoSetStopPulse As System.Windows.Forms.CheckBox
    Friend WithEvents chkbx_Mecha_end_continuation As System.Windows.Forms.CheckBox
    Friend WithEvents chkbx_s2_AutoSetStopPulse As System.Windows.Forms.CheckBox
    Friend WithEvents P_6_15_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents P_6_15_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents P_0_13_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkbx_set_pole_pitch_sel As System.Windows.Forms.CheckBox
    Friend WithEvents P_9_30_Lbl As System.Windows.Forms.Label
    Friend WithEvents P_9_30_UnitLbl As System.Windows.Forms.Label
    Friend WithEvents P_9_30_Txtbx As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents chkbx_Enable_lock_operation As System.Windows.Forms.CheckBox
    Friend WithEvents Txtbx_Cur_adjust2 As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Txtbx_Cur_adjust1 As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents NumUD_CurAdjust2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumUD_CurAdjust1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents SubPanel_Adjust_Manual_Usr As System.Windows.Forms.Panel
    Friend WithEvents SubPanel_Adjust_Manual_Maker As System.Windows.Forms.Panel
    Friend WithEvents AxisType_Lbl As System.Windows.Forms.Label
    Friend WithEvents Btn_AxisType_Change As System.Windows.Forms.Button
    Friend WithEvents Grp_AxisType As System.Windows.Forms.GroupBox

    Public MakerMode As Boolean

    Public Usb As Cmd                   'MR-J3-USBクラスの宣言
    Public Series As SeriesData         'シリーズ切替クラスの宣言
    Public FilLoad As CsvFil              'ＣＳＶデータ格納クラスの宣言


#Region "垂直パネル用変数"
    ''' <summary>
    ''' No size is given, so the array is Nothing until assigned, and indexing it before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private NudSndScale() As NumericUpDown      'V030

    Private Axis As Byte                        'axis選択
    Private AxisName As String
    Public Pr9_30_Disen As Boolean
    Public Pr_Cur_Adj_Exist As Boolean

    ''Gain_tune 2010/11/18 start

    Private Ten_Electrical_angle As Double               '電気角

#End Region

#Region "パラメータ"
    ''' <summary>
    ''' Typed As Object, so any value fits and member calls through it are late-bound, resolved only
    ''' at run time.
    ''' </summary>
    Private DataPtr As Object          'ポインタ
#End Region
#Region "FFT"
    ''' <summary>
    ''' As a Short, 4096 is well within range. If all 4096 points use FFT_TIME_UNIT, one record
    ''' spans 4096 × 0.0000833 ≈ 0.341 s, about 2.93 Hz between frequency bins.
    ''' </summary>
    Private Const FFT_DATA_NOMAX As Short = 4096                   '配列数
    Private Const FFT_TIME_UNIT As Double = 0.0000833          'FFTデータのサンプリング時間
    ''' <summary>
    ''' With 4096 points at this period a record spans 0.256 s, about 3.91 Hz per bin; at
    ''' FFT_TIME_UNIT_MULTI it spans 0.512 s, about 1.95 Hz per bin.
    ''' </summary>
    Private Const FFT_TIME_UNIT_A6 As Double = 0.0000625        'A6系のFFTデータのサンプリング時間
    Private Const FFT_TIME_UNIT_MULTI As Double = 0.000125    '複数軸の場合
    ''' <summary>
    ''' With GLB_WAVEPoints samples, one waveform spans 1024 × 0.0001666 ≈ 0.171 s; at the A6 period
    ''' it spans 1024 × 0.00025 = 0.256 s.
    ''' </summary>
    Private Const WAVE_TIME_UNIT As Double = 0.0001666          '波形データのサンプリング時間
    Private Const WAVE_TIME_UNIT_A6 As Double = 0.00025       'A6系の波形データのサンプリング時(0.25msec)
    ''' <summary>
    ''' Same value as WAVE_DATA_NOMAX, but typed Short rather than Integer.
    ''' </summary>
    Private Const GLB_WAVEPoints As Short = 1024                   '配列数


    Public RD As RcvDat
    Public Void As Object

#End Region

#Region "その他"

#End Region

#Region "波形表示用変数宣言(WaveCal用)"
    ' ＣＳＶ２用パレット
    Private Const WAVE_DATA_NOMAX As Integer = 1024                   '配列数

    Private m_wdLoad As WaveData

#End Region

#Region "Update on 2013/10/08 障害情報"

    ''' <summary>
    ''' Each code is its own power of two, so several can be set together with Or and tested with
    ''' And; zero means no failure.
    ''' </summary>
    Private Const ErrorNo00_NoneFail As ULong = &H0UL '//0x00000000
    Private Const ErrorNo01_ConnectionFail As ULong = &H1UL  '//0x00000001
    Private Const ErrorNo02_DetectCommunicationUSB As Long = &H2       '//0x00000002
    Private Const ErrorNo03_MeasureStartError As Long = &H4            '//0x00000004
    Private Const ErrorNo04_LmtOverThrustCommand As Long = &H8         '//0x00000008
    ''' <summary>
    ''' DrvAccess, RSP_Err and Cul_small are aliases, not new bits: they equal &amp;H1, &amp;H4 and
    ''' &amp;H8, so either name of a pair tests the same failure.
    ''' </summary>
    Private Const ErrorNo01_DrvAccess As ULong = ErrorNo01_ConnectionFail
    Private Const ErrorNo03_RSP_Err As Long = ErrorNo03_MeasureStartError
    Private Const ErrorNo04_Cul_small As Long = ErrorNo04_LmtOverThrustCommand
    Private Const ErrorNo05_ERR_NOT_SRV_READY As Long = &H10           '//0x00000010
    Private Const ErrorNo06_ERR_OTHER_SRV_ON As Long = &H20            ' //0x00000020
    Private Const ErrorNo07_ERR_485 As Long = &H40                 ' //0x00000040
    Private Const ErrorNo08_ERR_CMD As Long = &H80                     '//0x00000080
    Private Const ErrorNo09_ERR_DATA As Long = &H100                   '//0x00000100
    Private Const ErrorNo10_MeasureError As Long = &H200               ' //0x00000200
    Private Const ErrorNo11_ERR_TRC As Long = &H400                    '//0x00000400
    Private Const ErrorNo12_ERR_ARM As Long = &H800                    '//0x00000800
    Private Const ErrorNo13_Initialization_Failed As Long = &H1000     '//0x00001000 追加 初期化失敗
    Private Const ErrorNo14_Abnormal_Termination As Long = &H2000      '//0x00002000 追加 中止または異常終了
    Private Const ErrorNo15_DataDont_Accord As Long = &H4000           '//0x00004000 自動調整失敗 追記 3番目
    ''' <summary>
    ''' These values jump from &amp;H4000 to &amp;H10000, so &amp;H8000 is not used by any constant
    ''' here.
    ''' </summary>
    Private Const ErrorNo17_Current_low As Long = &H10000              '//0x00010000
    '2013/11/13追記
    Private Const ErrorNo18_Retry_Abnormal_error As Long = &H20000     '//0x00020000


#End Region

#Region "列挙型"
    Private DetQvoltStatus As DetQvoltMode                'Q軸電圧検出
#End Region

    Public fd_IN As FFTInDat                                              ' フーリエ変換入力用データバッファ
    Public fd_OUT As FFTOutDat                                            ' フーリエ変換出力用データバッファ
    Private PageCnt As Short                                               ' フーリエ変換表示位置      
    Private m_fdLoad As FFTData                                            ' ＣＳＶデータ格納クラスの宣言
    Private debug_m_fdLoad As FFTData

    Private fdName() As String
    Private graphTitle As String
    Private Measurement_proporational As String
    Private Measurement_integrative As String
    Private StepWaveStatus As StepWaveMode
End Class
