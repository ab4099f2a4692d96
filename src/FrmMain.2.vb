' Holds the form-wide state of the main window: culture tags, parameter arrays, gain-tuning and
' measurement counters, waveform buffers, flags and chart color tables for the rest of the partial
' class to read and update. Every field gets its value from its declaration when the form is
' created. The constructor only builds the designer controls. Dispose releases the designer
' component container before handing off to the base form.
Imports System.Threading
Imports System.Globalization

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '*********************************************************************************
    '**********************  variable
    '*********************************************************************************
    Public cultures_current As String = Thread.CurrentThread.CurrentCulture.IetfLanguageTag          'current language
    ''' <summary>
    ''' Building a CultureInfo for en-US and taking its IETF tag gives a fixed English tag. It can
    ''' be compared with cultures_current, which is captured from the thread culture when the form
    ''' is created.
    ''' </summary>
    Public cultures_en As String = New CultureInfo("en-US").IetfLanguageTag                 'english
    ''' <summary>
    ''' A VB array bound is the upper index, so this holds three strings, indexes 0 to 2; the other
    ''' bounded arrays here follow the same rule.
    ''' </summary>
    Private LogData(2) As String                                                            'log mesege data

    'User parameter initialize value
    Public SndPara_ini(14) As Para
    'Snd Parameter
    Public Comparison_para(14) As Para
    '比較パラメータ(スケール有り)
    Public comparison_scale_para(4) As Para
    'Gain set in result level
    Public A6Add_condition(1) As Para


    '************************************************************************************
    '                        NOTBAS module dell -Variable-
    '           (モジュール-Nombas- =から移動＝)
    '************************************************************************************
    Private PVT_cmode As cmode = cmode.None                                                     'I/F start or Max_Values
    Private Ini_write_flg As Boolean = False                                                    'User Initial value Writting Status flg
    Private Amp_ModelCode(11) As Byte                                                           'Amp_ModelCode
    Private Amp_SerialCode(3) As Byte                                                           'Amp_SerialCode
    Private StatusSenni As STA = STA.NONE

    '=====================================================
    'Gain Tune judge
    '=====================================================

    Public Dir_fail_count As Integer = 0
    Public Retry_more_infomation(3) As Integer          'RSJG

    Private Qaxis_voltage_detection_rating As Integer = 0                                   'Q_axis_current command avoidance ring gain (continuous reference)
    Private PN_V As Integer = 0
    Private Arms As Double = 0                                                               'High frequency jitter condition Arms value check
    Private Carrier As Integer = 0
    Private InVoltage As Integer = 0

    Private sample_cycle_fdt As Double = FFT_TIME_UNIT

    Private sample_cycle As Double = WAVE_TIME_UNIT

    ''' <summary>
    ''' 4096 is the upper index, so each of these two buffers has 4097 slots, 0 through 4096.
    ''' </summary>
    Public RD_Original_IBuf(4096) As Double
    Public RD_Original_OBuf(4096) As Double

    Private GainWrite_flg As Boolean = False
    Private ManualTuuning_flg As Boolean = False
    Private Hakei_Sokutei_flg As Boolean = False
    Private wdName(0) As String
    ''' <summary>
    ''' Eight colors, indexes 0 to 7. The length comes from the initializer, not a declared bound.
    ''' </summary>
    Private wdColor() As System.Drawing.Color = {Color.DarkGreen, Color.DarkBlue, Color.DarkRed, Color.DarkMagenta, Color.Green, Color.Blue, Color.Red, Color.Magenta}

    'Measure fail information
    Private Measure_Fail_No As ULong = 0
    Private Measure_Fail_MoreInfo As Short = 0
    ''' <summary>
    ''' 256 entries, indexes 0 to 255, with New_History_Point starting at 0.
    ''' </summary>
    Private Error_History(255) As String
    Private New_History_Point As Integer = 0
    Private GainTune_fail_count As Integer = 0
    Private Disp_GainTunefail_count As Integer = 0
    Private GainTune_Retry_infomation(4) As Integer          'RSJG
    Private CurAutoSetState As CurAutoSetMode = CurAutoSetMode.NONE                                    'current auto set mode
    Private poling_count As Integer = 0
    ''' <summary>
    ''' Four entries alternating red and dark red.
    ''' </summary>
    Private fdColor() As Color = {Color.Red, Color.DarkRed, Color.Red, Color.DarkRed}

    'test Firmware after-loader
    Private channel_flg As Integer = 0
    Private send_block_waveformNo As Short = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components exists only when the designer created it, hence the null check. Testing
            ' disposing limits this managed cleanup to explicit Dispose calls.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base form dispose even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
