' Declares the parts of the waveform display form that it uses for native processing: two labels,
' a run-flag array, numeric error codes, and the entry points of the native fft.dll. Those entry
' points cover byte/short/long conversion, a version query and FFT-based processing. The native
' functions hand results back through ByRef parameters. Callers therefore pass variables, or the
' first element of a Double or Short array, and read the values after the call.
Option Explicit On
Option Strict On
Imports System
Imports System.Runtime.InteropServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    ''' <summary>
    ''' Declared without a size, so it is Nothing until a ReDim runs; indexing it before then
    ''' throws.
    ''' </summary>
    Dim RunFlg() As Boolean

    'ｦｰｳﾞｪｰﾌﾞ表示画面データ

    '-----------------------------------------------------------------------------------
    '   モジュール名    ： ｳｪｰﾌﾞﾌｫｰﾑ表示処理
    '-----------------------------------------------------------------------------------

    Const ErrorNo00_NoneFail As ULong = &H0             '《ERR_NO=0》エラー無し
    Const ErrorNo01_ConnectionFail As ULong = &H1       '《ERR_NO=1》PC-USB接続失敗          

    ''' <summary>
    ''' The two bytes come back through the ByRef arguments; the Short return value is separate from
    ''' them.
    ''' </summary>
    Declare Function UTY_StoB Lib "fft.dll" (ByVal S As Short, ByRef a As Byte, ByRef B As Byte) As Short
    Declare Function UTY_BtoS Lib "fft.dll" (ByVal a As Byte, ByVal B As Byte) As Short
    Declare Function UTY_BtoL Lib "fft.dll" (ByVal a As Byte, ByVal B As Byte, ByVal c As Byte, ByVal D As Byte) As Integer
    Declare Function FFT_Ping Lib "fft.dll" (ByVal i As Short) As Short
    Declare Function UTY_LtoB Lib "fft.dll" (ByVal L As Integer, ByRef a As Byte, ByRef B As Byte, ByRef c As Byte, ByRef D As Byte) As Short
    ''' <summary>
    ''' With no Ansi, Unicode or Auto modifier, Declare marshals these strings as ANSI.
    ''' </summary>
    Declare Function FFT_Version Lib "fft.dll" (ByRef V As String, ByRef R As String) As Integer
    ''' <summary>
    ''' The native side receives only element addresses, so N alone tells it how many values to use.
    ''' </summary>
    Declare Function FFT_BunRi Lib "fft.dll" (ByRef inputbuf As Double, ByRef outputbuf As Double, ByRef RcvDat As Short, ByVal input_AMP As Double, ByVal input_OFS As Double, ByVal N As Integer) As Integer
    Declare Function FFT_EnZan Lib "fft.dll" (ByRef x As Double, ByRef Y As Double, ByRef Src As Double, ByVal N As Integer) As Integer  '配列は配列の最初の要素を参照渡し
    Declare Function FFT_ShinPuku Lib "fft.dll" (ByRef P As Double, ByRef IX As Double, ByRef IY As Double, ByRef OX As Double, ByRef OY As Double, ByVal W As Integer, ByVal N As Integer) As Integer
    Declare Function FFT_ISou Lib "fft.dll" (ByRef PH As Double, ByRef IX As Double, ByRef IY As Double, ByRef OX As Double, ByRef OY As Double, ByVal W As Integer, ByVal N As Integer) As Integer
    Declare Function FFT_SyuHaSu Lib "fft.dll" (ByRef F As Double, ByVal mag1 As Double, ByVal mag2 As Double, ByVal N As Integer) As Integer
#Region "DllImport FFT"


#End Region

End Class
