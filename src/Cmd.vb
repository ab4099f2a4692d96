Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Wraps the USB driver library: it loads it once, holds the amplifier handle in hAmp, and frames
''' the commands sent to the amplifier.
''' </summary>
Public Class Cmd
    Private LoadFlg As Boolean = False
    Private PTUDL As PTUDL
    Private hAmp As IntPtr = 0
    Private strName As String = ""
    Private strVer As String = ""

    ''' <summary>
    ''' get the name of software driver
    ''' </summary>
    ReadOnly Property Name() As String
        Get
            Return strName
        End Get
    End Property

    ''' <summary>
    ''' get the version of software driver
    ''' </summary>
    ReadOnly Property Version() As String
        Get
            Return strVer
        End Get
    End Property

    ''' <summary>
    ''' Load DLL
    ''' </summary>
    Public Function LoadDll() As Boolean
        Dim ret As Boolean = False

        ' All three files are checked in the application folder first. If any is absent, the method
        ' returns False before PTUDL is created.
        Dim appDir As String = My.Application.Info.DirectoryPath
        If Not System.IO.File.Exists(System.IO.Path.Combine(appDir, "PTUsbDrvIF.dll")) Or Not System.IO.File.Exists(System.IO.Path.Combine(appDir, "fft.dll")) Or Not System.IO.File.Exists(System.IO.Path.Combine(appDir, "System.Windows.Forms.DataVisualization.dll")) Then
            MsgBox("Necessary PTUsbDrvIF.dll or System.Windows.Forms.DataVisualization.dll or fft.dll is not available, and exit.", MsgBoxStyle.OkOnly, "Confirmation of action environment")
        Else
            Try
                PTUDL = New PTUDL

                Dim VerNum As Integer
                Dim FftFilePath As String = ""
                Dim WinfrmPath As String = ""

                VerNum = FrmMain.FFT_Version(FftFilePath, WinfrmPath)

                ' Name and Version each build up two lines, fft.dll first and then PTUsbDrvIF.dll,
                ' in the same order.
                strName = "fft.dll" & vbCrLf
                strVer = " Version " & VerNum.ToString & ".0.0" & vbCrLf

                Dim VersionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.IO.Path.Combine(appDir, "PTUsbDrvIF.dll"))
                strName = strName & "PTUsbDrvIF.dll"
                strVer = strVer & " Version " & Replace(VersionInfo.FileVersion, ", ", ".")

                ret = True
                ' LoadFlg is set only after every step above succeeds, so Connection and
                ' DriverAccess call LoadDll again after a failed load.
                LoadFlg = True
            Catch ex As Exception
                MsgBox("PTUsbDrvIF.dll is broken or wrong. Please install again.", MsgBoxStyle.OkOnly, "Confirmation of action environment")
            End Try
        End If
        Return ret
    End Function

    '---------------------------------------------------------------------------
    '  Function: Connection()
    '---------------------------------------------------------------------------
    '      To connect driver
    '      [Remark]
    '          None
    '      [Argument]
    '          None
    '      [Return]
    '          True  : To connect driver is succeeded
    '          False : To connect driver is Failed
    Public Function Connection() As Boolean
        Dim ret As Boolean
        Dim ret_code As UInteger
        Dim i As Integer
        Dim tmp_hAmp As IntPtr
        Dim device_num As Byte

        If LoadFlg = False Then
            LoadFlg = LoadDll()
            If LoadFlg = False Then Return False
        End If

        device_num = 0
        tmp_hAmp = hAmp

        ' Try connection
        ret = False
        ' Makes up to three attempts on device 0. A result of &HE0000002 ends the loop at once
        ' with no further tries.
        For i = 0 To 2
            ret_code = PTUDL.Connect(device_num, hAmp)
            If ret_code = 0 Then
                ret = True
                Exit For
            ElseIf ret_code = &HE0000002UI Then
                Exit For
            End If

            ' Between attempts, Disconnect gets the handle captured before the loop in tmp_hAmp.
            PTUDL.Disconnect(tmp_hAmp)
            Threading.Thread.Sleep(1)
        Next

        Return ret
    End Function

    '---------------------------------------------------------------------------
    '  Function: DriverAccess()
    '---------------------------------------------------------------------------
    '      To access driver
    '      [Remark]
    '          None
    '      [Argument]
    '          d_cmd     : ID to access driver
    '          d_Axis    : The number of changing axis
    '          send_data : The data to send to driver
    '          rcv_buf   : The data to receive from driver
    '      [Return]
    '          True  : To access driver is succeeded
    '          False : To access driver is Failed
    Public Function DriverAccess(ByVal d_cmd As Integer, ByVal d_Axis As Byte, ByVal send_data As List(Of Byte), ByRef rcv_buf As List(Of Byte)) As Boolean
        Dim ret As Boolean = False
        Dim mtx As Mutex
        Dim rcv_size As Byte
        Dim send_msg As New List(Of Byte)

        If LoadFlg = False Then
            LoadFlg = LoadDll()
            If LoadFlg = False Then Return False
        End If

        ' d_cmd packs three bytes. Bits 16-23 are the largest accepted reply length, bits 8-15 the
        ' payload length, and bits 0-7 the command code. The frame is [length, axis, code,
        ' payload...]. For example, d_cmd = &H040302 with axis 1 starts 03 01 02 and accepts at
        ' most 4 reply bytes.
        send_msg.Add(CType((d_cmd And &HFF00) >> 8, Byte))
        send_msg.Add(d_Axis)
        send_msg.Add(CType(d_cmd And &HFF, Byte))

        Try
            ' The payload is fitted to the declared length: a longer list is cut, and a shorter
            ' one is padded with zeros in the caller's own list. A Nothing send_data is treated as
            ' an empty list, so the payload is all zeros.
            If send_data Is Nothing Then send_data = New List(Of Byte)
            Dim count As Integer = send_msg(0) - send_data.Count
            If count < 0 Then
                send_msg.AddRange(send_data.GetRange(0, send_msg(0)))
            Else
                If count > 0 Then
                    For c As Integer = 0 To count - 1
                        send_data.Add(0)
                    Next
                End If
                send_msg.AddRange(send_data)
            End If
        Catch ex As Exception
        End Try

        rcv_size = CType((d_cmd And &HFF0000) >> 16, Byte)

        ' The named mutex serializes access to the amplifier across threads and processes using
        ' the same name. If it is not acquired within 1000 ms, the call returns False and nothing
        ' is sent.
        mtx = New Mutex(False, PTUDL.MutexName)
        Try
            If True = mtx.WaitOne(1000, False) Then
                ret = DriverAccessRaw(send_msg.ToArray(), rcv_buf, rcv_size)

                ' The mutex is released only when it was acquired, while Close in Finally runs
                ' either way.
                mtx.ReleaseMutex()
            End If
        Finally
            mtx.Close()
        End Try

        Return ret

    End Function

    '-----------------------------------------------------------------------------
    '  Function: DriverAccessRaw()
    '-----------------------------------------------------------------------------
    '      Send & receive data.
    '      [Remark]
    '          None
    '      [Argument]
    '          Valiable      Type      I/O  Meaning
    '          send_buf      byte()     I   송신 전송 데이터   
    '          rcv_msg       List<Byte> O   수신 전송 데이터            
    '          rcv_size      TYPE_Byte  I   수신 데이터 길이(byte)
    '      [Return]
    '          TYPE_Bool 
    '              True  : 정상종료
    '              False : 장애종료
    Dim access_flg As Boolean
    ''' <summary>
    ''' If another call is still in progress (access_flg set), this returns False at once. The flag
    ''' is reset at the end.
    ''' </summary>
    Private Function DriverAccessRaw(ByVal send_buf As Byte(), ByRef rcv_msg As List(Of Byte), ByVal rcv_size As Byte) As Boolean
        Dim ret As Boolean = False
        Dim local_send_msg_size As UShort
        Dim local_rcv_msg_size As UShort
        Dim dllret As UInteger
        Dim r_hndl As GCHandle
        Dim s_hndl As GCHandle
        Dim r_adrs As IntPtr
        Dim s_adrs As IntPtr
        Dim i As Integer, k As Integer

        If access_flg = True Then Return False

        ' A zero hAmp means not connected, so nothing is sent.
        If hAmp = IntPtr.Zero Then Return False

        access_flg = True

        ' The send size is the payload length byte plus the three header bytes; send_buf(0) = 4
        ' gives 7.
        local_send_msg_size = CType((send_buf(0) + 3), Int16)
        local_rcv_msg_size = &H200
        ' VB array bounds are inclusive, so the buffer has &H201 elements while &H200 is passed as
        ' its size.
        Dim local_rcv_msg(local_rcv_msg_size) As Byte

        Dim aa As Byte
        For Each aa In local_rcv_msg
            aa = 0
        Next

        '// 送信バッファを配列に固定
        s_hndl = GCHandle.Alloc(send_buf, GCHandleType.Pinned)
        '// 送信バッファをアドレスとして設定
        s_adrs = s_hndl.AddrOfPinnedObject()

        '// 受信バッファを配列に固定
        r_hndl = GCHandle.Alloc(local_rcv_msg, GCHandleType.Pinned)
        '// 受信バッファをアドレスとして設定
        r_adrs = r_hndl.AddrOfPinnedObject()

        ' Both buffers stay pinned across all three attempts, so native code can keep their
        ' addresses. They are freed only after the loop.
        For k = 0 To 2

            dllret = PTUDL.SndCmdAndRcvRsp(hAmp, local_send_msg_size, s_adrs, local_rcv_msg_size, r_adrs)
            If dllret = 0 Then
                '// 受信長チェック
                If local_rcv_msg(0) > rcv_size Then
                    ' A reply longer than rcv_size counts as a failure. The loop moves to the next
                    ' attempt without reconnecting.
                    dllret = &HE0000006UI
                Else
                    '// 受信フォーマットチェック
                    If (send_buf(2) <> local_rcv_msg(2)) Then
                        ' A reply whose command code byte (index 2) differs from the one sent is
                        ' discarded and the exchange is retried.
                        Continue For
                    End If
                    rcv_msg = New List(Of Byte)

                    ' The reply payload starts after three header bytes; a length of 2 copies
                    ' indices 3 and 4. rcv_msg is replaced only on success.
                    For i = 0 To local_rcv_msg(0) - 1
                        rcv_msg.Add(local_rcv_msg(i + 3))
                    Next

                    ret = True
                    Exit For
                End If
            Else
                '// 送信エラーの場合は切断、再接続
                For i = 0 To 2
                    ' On a library error, the handle is dropped and reconnected on device 0, up to
                    ' three times, before the next send.
                    PTUDL.Disconnect(hAmp)
                    Threading.Thread.Sleep(1)
                    If 0 = PTUDL.Connect(0, hAmp) Then
                        Exit For
                    End If
                Next
            End If
        Next

        s_hndl.Free()
        PTUDL.ReleaseDC(IntPtr.Zero, s_adrs)

        r_hndl.Free()
        PTUDL.ReleaseDC(IntPtr.Zero, r_adrs)

        access_flg = False

        Return ret
    End Function

    '---------------------------------------------------------------------------
    '  Function: Disconnection()
    '---------------------------------------------------------------------------
    '      To disconnect driver
    '      [Remark]
    '          None
    '      [Argument]
    '          None
    '      [Return]
    '          None
    Public Sub Disconnection()
        ' IntPtr.Zero is the not-connected marker checked by DriverAccessRaw and returned by
        ' ConnectionState.
        If hAmp <> IntPtr.Zero Then
            PTUDL.Disconnect(hAmp)
            hAmp = 0
        End If
    End Sub

    '--------------------------------------------------------------------------------
    '  function:  Connection State
    '--------------------------------------------------------------------------------
    '  機能      :  接続状態を返す
    '  返り値    :  接続ハンドル
    '--------------------------------------------------------------------------------
    Function ConnectionState() As IntPtr
        Return hAmp
    End Function
End Class
