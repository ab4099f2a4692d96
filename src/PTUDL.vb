''' <summary>
''' Declares entry points of PTUsbDrvIF.dll that connect to an amplifier by number, set a timeout
''' and exchange command and response buffers through unmanaged pointers. It also lists the result
''' codes those calls return. A per-instance name built from the product name and creation time is
''' exposed as MutexName.
''' </summary>
Public Class PTUDL
    ''' <summary>
    ''' hAmp is filled by reference and must be passed to the other calls. Each call returns one of
    ''' the ER_ codes below.
    ''' </summary>
    Public Declare Function Connect Lib "PTUsbDrvIF.dll" Alias "_PTUDL_Connect@8" (ByVal AmpNo As Byte, ByRef hAmp As IntPtr) As UInteger
    Public Declare Function Disconnect Lib "PTUsbDrvIF.dll" Alias "_PTUDL_Disconnect@4" (ByVal hAmp As IntPtr) As UInteger
    Public Declare Function SetTimeout Lib "PTUsbDrvIF.dll" Alias "_PTUDL_SetTimeout@8" (ByVal hAmp As IntPtr, ByVal TimeOut As UInteger) As UInteger
    ''' <summary>
    ''' SndData and RcvData are raw pointers, so the caller must supply unmanaged memory of at least
    ''' SndSize and BuffSize bytes.
    ''' </summary>
    Public Declare Function SndCmdAndRcvRsp Lib "PTUsbDrvIF.dll" Alias "_PTUDL_SndCmdAndRcvRsp@20" (ByVal hAmp As IntPtr, ByVal SndSize As UShort, ByVal SndData As IntPtr, ByVal BuffSize As UShort, ByVal RcvData As IntPtr) As UInteger
    Public Declare Function ReleaseDC Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As IntPtr

    ''' <summary>
    ''' Success is zero and every error shares the E000 high word, so compare against the full
    ''' constant.
    ''' </summary>
    Public Const ER_OK As UInteger = &H0UI                    'エラー なし
    Public Const ER_BAD_PARAM As UInteger = &HE0000001UI      'パラメータが不正 または ハンドル値が不正
    Public Const ER_AXIS_NOT_FOUND As UInteger = &HE0000002UI 'AMPが見つからない or PT1.5の場合AMP電源が入っていない
    Public Const ER_AXIS_NOT_UNIQUE As UInteger = &HE0000003UI
    Public Const ER_ALREADY_CONNECTED As UInteger = &HE0000004UI  '指定されたAMPは既に上位I/F と接続されています
    Public Const ER_INVALID_AMPHDL As UInteger = &HE0000005UI 'AMPのハンドルが無効 （未接続）
    Public Const ER_RCV_SIZE As UInteger = &HE0000006UI       '受信時にサイズが不正（期待値と異なる）
    Public Const ER_TIMEOUT As UInteger = &HE0000007UI         'タイムアウト発生
    Public Const ER_FATAL_INSIDE As UInteger = &HE000FFFFUI   '致命的エラー（PTUsbDrvIFの内部処理異常）

    Private _name As String
    Public ReadOnly Property MutexName() As String
        Get
            Return _name
        End Get
    End Property

    Public Sub New()
        ' Appends the current time down to milliseconds, with trailing zero fractions dropped by
        ' FFF. Instances created in different milliseconds therefore get different names.
        _name = Application.ProductName + "COM" + Format(Now(), "yyyyMMddHHmmssFFF")
    End Sub
End Class
