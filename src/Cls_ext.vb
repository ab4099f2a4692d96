' Wraps a native USB driver library so the program can exchange command frames with an amplifier,
' and adds helpers for identifying the connected series from a model code and for reading
' delimited text. Cmd checks for the required DLL files and creates a PTUDL instance, whose
' MutexName is used later to serialize access. Connection then obtains a device handle.
' DriverAccess builds a frame from a 16-bit command code, an axis byte and a payload, then passes
' it under the mutex to DriverAccessRaw, which pins the buffers, calls the driver, reconnects on
' failure and copies the reply payload out. SeriesData loads series definitions and matches the
' product name against regular expressions, and StreamReaderEx supplies field-by-field reading
' with end-of-stream tracking.
Imports System.Runtime.InteropServices
Imports System.IO

Public Class PTUDL

    ''' <summary>
    ''' Result codes returned by the declared driver functions; callers only ever compare against
    ''' ER_OK and ER_AXIS_NOT_FOUND.
    ''' </summary>
    Public Const ER_OK As UInteger = &H0
    Public Const ER_BAD_PARAM As UInteger = &HE0010001UI
    Public Const ER_AXIS_NOT_FOUND As UInteger = &HE0010002UI
    Public Const ER_AXIS_NOT_UNIQUE As UInteger = &HE0010003UI
    Public Const ER_ALREADY_CONNECTED As UInteger = &HE0010004UI
    Public Const ER_INVALID_AMPHDL As UInteger = &HE0010005UI
    Public Const ER_RCV_SIZE As UInteger = &HE0010006UI
    Public Const ER_TIMEOUT As UInteger = &HE0010007UI
    Public Const ER_FATAL_INSIDE As UInteger = &HE002FFFFUI

    ''' <summary>
    ''' The aliases use stdcall name decoration, where the number after @ is the byte count of the
    ''' arguments, so each signature must keep exactly these parameter types.
    ''' </summary>
    Declare Function Connect Lib "PTUsbDrvIF.dll" Alias "_PTUDL_Connect@8" (ByVal AmpNo As Byte, ByRef hAmp As IntPtr) As UInteger
    Declare Function Disconnect Lib "PTUsbDrvIF.dll" Alias "_PTUDL_Disconnect@4" (ByVal hAmp As IntPtr) As UInteger
    Declare Function SetTimeout Lib "PTUsbDrvIF.dll" Alias "_PTUDL_SetTimeout@8" (ByVal hAmp As IntPtr, ByVal TimeOut As UInteger) As UInteger
    Declare Function SndCmdAndRcvRsp Lib "PTUsbDrvIF.dll" Alias "_PTUDL_SndCmdAndRcvRsp@20" (ByVal hAmp As IntPtr, ByVal SndSize As UShort, ByVal SndData As IntPtr, ByVal BuffSize As UShort, ByVal RcvData As IntPtr) As UInteger
    Declare Function ReleaseDC Lib "user32.dll" Alias "ReleaseDC" (ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As IntPtr

    Private _name As String
    ReadOnly Property MutexName() As String
        Get
            Return _name
        End Get
    End Property

    Public Sub New()
        ' The name carries the product name plus a millisecond timestamp, so it differs per PTUDL
        ' instance; the mutex it names only serializes calls that go through the same Cmd object.
        _name = Application.ProductName + "COM" + Format(Now(), "yyyyMMddHHmmssFFF")
    End Sub

End Class

#Region " 1760 Access Class's "
''' <summary>
''' Command codes are passed as d_cmd to Cmd.DriverAccess, whose high byte also becomes the payload
''' length, e.g. STA_MONITOR_READ &amp;H3F2 sends 3 payload bytes with low code byte &amp;HF2.
''' </summary>
Public Class CmdA5

#Region " Comannd Code "

    ' Monitor Mode Common Parameters ( is not read )
    Public Const NOP_AMP_CODE_READ As Int32 = &H50  ' 80   ( 0x0050 )  ' ROM Version Read
    Public Const NOP_AMP_SERIAL_READ As Int32 = &HA0  ' 160  ( 0x00a0 )  ' Serial Number

    Public Const INI_TOKEN_GET_RELEASE As Int32 = &H171 ' 369  ( 0x171 ) ' Token Release

    Public Const STA_MONITOR_READ As Int32 = &H3F2 ' 1010 ( 0x3F2 ) ' Monitor Mode
    Public Const STA_LINEAR_SETUP As Int32 = &HE53 ' 3667  ( 0xE53 ) ' Linear Setup
    Public Const PAR_USR_SINGLE_READ As Int32 = &H207 ' 519 ( 0x207 ) ' User Parameter
    Public Const PAR_USR_SINGLE_WRITE As Int32 = &H617 ' 1559 ( 0x617 )
    Public Const PAR_USR_EEP_WRITE As Int32 = &H27 ' 39 ( 0x27 ) 'Eeprom writing
    Public Const PAR_SYS_SINGLE_READ As Int32 = &H237 ' 567 ( 0x237 ) ' System Parameter
    Public Const PAR_SYS_SINGLE_WRITE As Int32 = &H647 ' 1607 ( 0x647 )
    Public Const PAR_USR_8TH_READ As Int32 = &H1077  ' 4215  ( 0x1077 )
    Public Const PAR_USR_8TH_WRITE As Int32 = &H3087 ' 12423 ( 0x3087 )
    Public Const ALM_CURR_ALARM_READ As Int32 = &H9 ' 9 ( 0x9 ) 'READ CURRENT ALARM

    'Frequency Response Analisys 
    Public Const AUT_WAVE_2TRG_START As Int32 = &H153A  ' 5434  ( 0x153a )  ' Auto Wave x2 Trigger
    Public Const APPLYING_WHITE_NOISE As Int32 = &H74A  '1866 (0x74A)'WHITE NOISE EXCITE CMD
    Public Const TRANSMITTING_FFT_DATA As Int32 = &H15A '346 (0x15A)'FFT DATA
    Public Const AUT_WAVE_DATA_READ As Int32 = &H26A ' 618 ( 0x26a ) ' Auto Wave Data Read
    Public Const AUT_WAVE_DATA_SET As Int32 = &H57A  '1402 (0x57A)

#End Region

#Region " Error Code "

    ''' <summary>
    ''' The Byte masks and the Int16 masks overlap in value (BIT_ERR_TRC and BIT_ERR_TRG_WAIT are
    ''' both 4), so the meaning of a bit depends on which status field is being tested.
    ''' </summary>
    Public Class ErrBit
        ' ErrCode:2Byte
        Public Const BIT_ERR_NONE As Byte = &H0
        Public Const BIT_ERR_ERR As Byte = &H80     ' 0x0080 0000
        Public Const BIT_ERR_UNDEF As Byte = &H40     ' 0x0040 0000
        Public Const BIT_ERR_CMD As Byte = &H20     ' 0x0020 0000
        Public Const BIT_ERR_485 As Byte = &H10     ' 0x0010 0000
        Public Const BIT_ERR_OTHER_SRV_ON As Byte = &H4       ' other Servo ON
        Public Const BIT_ERR_NOT_SRV_READY As Byte = &H2  ' not Servo Ready
        Public Const BIT_ERR_OTHER_USED As Byte = &H1     ' Function in Using

        Public Const BIT_ERR_SMP As Int16 = &H1    ' Sampling Error
        Public Const BIT_ERR_TRC As Int16 = &H4    ' Trace Error
        Public Const BIT_ERR_ARM As Int16 = &H2    ' ARM Error
        Public Const BIT_ERR_ALL As Int16 = &HFF   ' All Task Error

        Public Const BIT_ERR_TRG_WAIT As Int16 = &H4    ' Trigger wait Error
        Public Const BIT_ERR_DATA As Int16 = &H40       ' Passive Error
        Public Const BIT_ERR_TRG_NOT As Int16 = &H20    ' Trigger no occur

    End Class

#End Region

End Class

''' <summary>
''' Same layout as CmdA5: the command code's high byte is the payload length, so STA_GENERAL_COMMAND
''' &amp;H543 sends 5 payload bytes.
''' </summary>
Public Class CmdA6

#Region " Comannd Code "

    ' Monitor Mode Common Parameters ( is not read )
    Public Const STA_GENERAL_COMMAND As Int32 = &H543 '1347 (0x543) 'GEN_COMMAND

#End Region

#Region " Error Code "

    Public Class ErrBit
        ' ErrCode:2Byte
        Public Const BIT_ERR_NONE As Byte = &H0
        Public Const BIT_ERR_ERR As Byte = &H80     ' 0x0080 0000
        Public Const BIT_ERR_UNDEF As Byte = &H40     ' 0x0040 0000
        Public Const BIT_ERR_CMD As Byte = &H20     ' 0x0020 0000
        Public Const BIT_ERR_485 As Byte = &H10     ' 0x0010 0000
        Public Const BIT_ERR_OTHER_SRV_ON As Byte = &H4       ' other Servo ON
        Public Const BIT_ERR_NOT_SRV_READY As Byte = &H2  ' not Servo Ready
        Public Const BIT_ERR_OTHER_USED As Byte = &H1     ' Function in Using

        Public Const BIT_ERR_SMP As Int16 = &H1    ' Sampling Error
        Public Const BIT_ERR_TRC As Int16 = &H4    ' Trace Error
        Public Const BIT_ERR_ARM As Int16 = &H2    ' ARM Error
        Public Const BIT_ERR_ALL As Int16 = &HFF   ' All Task Error

        Public Const BIT_ERR_TRG_WAIT As Int16 = &H4    ' Trigger wait Error
        Public Const BIT_ERR_DATA As Int16 = &H40       ' Passive Error
        Public Const BIT_ERR_TRG_NOT As Int16 = &H20    ' Trigger no occur

    End Class

#End Region
End Class

#End Region

Public Class Cmd


    ''' <summary>
    ''' Set once LoadDll succeeds; Connection and DriverAccess call LoadDll lazily while it is
    ''' False.
    ''' </summary>
    Private LoadFlg As Boolean

    Private PTUDL As PTUDL
    ''' <summary>
    ''' Zero means no open device; DriverAccessRaw refuses to send while it is zero.
    ''' </summary>
    Private hAmp As IntPtr
    Public Sub New()
        LoadFlg = False
        hAmp = New IntPtr

    End Sub

    Public Function LoadDll() As Boolean

        Dim RetFlg As Boolean = False

        ' The files are looked for in the application folder, not the current working directory.
        Dim appDir As String = My.Application.Info.DirectoryPath
        ' Or evaluates every check, and any one missing file shows the message and returns False
        ' without creating PTUDL.
        If Not (File.Exists(Path.Combine(appDir, "PTUsbDrvIF.dll"))) Or Not (File.Exists(Path.Combine(appDir, "fft.dll"))) Or Not (File.Exists(Path.Combine(appDir, "System.Windows.Forms.DataVisualization.dll"))) Then

            MsgBox("Necessary PTUsbDrvIF.dll or System.Windows.Forms.DataVisualization.dll or fft.dll is not available, and exit.", MsgBoxStyle.OkOnly, "Confirmation of action environment")

        Else
            Try
                ' Declared native functions are bound when first called, so this step only creates
                ' the instance that supplies the mutex name.
                PTUDL = New PTUDL
                RetFlg = True
                LoadFlg = True
            Catch ex As Exception
                MsgBox("PTUsbDrvIF.dll is broken or wrong. Please install again.", MsgBoxStyle.OkOnly, "Confirmation of action environment")

            End Try
        End If
        Return RetFlg


    End Function

    Public Function Connection() As Boolean
        Dim ret As Boolean
        Dim res As UInteger
        ' Exit Function returns the Boolean default, False, when the libraries cannot be loaded.
        If LoadFlg = False Then
            LoadFlg = LoadDll()
            If LoadFlg = False Then
                Exit Function
            End If
        End If

        Dim i As Integer

        Dim ch As Byte = 0
        Dim oldAmp As IntPtr = hAmp
        ret = False
        ' At most three attempts on channel 0; a not-found result stops at once, while any other
        ' failure closes the handle held before this call and waits 1 ms before retrying.
        For i = 0 To 2
            res = PTUDL.Connect(ch, hAmp)
            If (res = PTUDL.ER_OK) Then
                ret = True
                Exit For
            Else
                If (res = PTUDL.ER_AXIS_NOT_FOUND) Then
                    Exit For
                End If
                PTUDL.Disconnect(oldAmp)
                System.Threading.Thread.Sleep(1)
            End If
        Next
        Return ret

    End Function

    ''' <summary>
    ''' Frame layout is [length, axis, code low byte, payload]; the length is the code's high byte,
    ''' e.g. &amp;H207 gives {2, axis, 7, p0, p1}.
    ''' </summary>
    Public Function DriverAccess(ByVal d_cmd As Integer, ByVal d_Axis As Byte, ByVal send_data As List(Of Byte), ByRef rcv_buf As List(Of Byte)) As Boolean
        Dim ret As Boolean
        Dim cnt As Integer = 0
        Dim mtx As Threading.Mutex

        ret = False
        If LoadFlg = False Then
            LoadFlg = LoadDll()
            If LoadFlg = False Then
                Exit Function
            End If
        End If

        Dim d_buf As New List(Of Byte)

        d_buf.Add((d_cmd And &HFF00) >> 8)
        d_buf.Add(d_Axis)
        d_buf.Add(d_cmd And &HFF)

        ' The payload is forced to exactly that length: with code &H207 and 5 bytes only the first
        ' 2 are used, and with 1 byte one zero is appended to the caller's own list; if send_data
        ' is Nothing the exception is swallowed and only the header is sent.
        Try
            Dim w_tmp As Integer
            w_tmp = d_buf(0) - send_data.Count

            If w_tmp < 0 Then
                d_buf.AddRange(send_data.GetRange(0, d_buf(0)))
            ElseIf w_tmp > 0 Then
                For w_cnt As Integer = 0 To w_tmp - 1
                    send_data.Add(0)
                Next
                d_buf.AddRange(send_data)
            Else
                d_buf.AddRange(send_data)
            End If
        Catch ex As Exception
        End Try

        mtx = New Threading.Mutex(False, PTUDL.MutexName)
        Try
            ' Waits up to 1000 ms for other holders of the same mutex; on timeout nothing is sent
            ' and False is returned.
            If mtx.WaitOne(1000, False) Then
                ret = DriverAccessRaw(d_buf.ToArray, rcv_buf)
                mtx.ReleaseMutex()
            End If
        Finally
            mtx.Close()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' HereNow is a Static local, kept per Cmd instance, which rejects a re-entrant call while a
    ''' transfer is in progress.
    ''' </summary>
    Private Function DriverAccessRaw(ByVal send_buf() As Byte, ByRef rcv_msg As List(Of Byte)) As Boolean
        Static HereNow As Boolean
        Dim ret As Boolean
        Dim c_cnt As Integer = 0
        Dim ch As Byte = 0
        Dim reData As Integer
        Dim err_cnt As Integer = 0

        ret = False

        If HereNow = True Then
            Return False
        End If
        ' Comparing with Nothing tests for IntPtr.Zero, i.e. Connection has not succeeded or
        ' Disconnection has run.
        If hAmp = Nothing Then
            Return False
        End If
        HereNow = True

        ' Send size is the payload length plus the three header bytes, e.g. 2 + 3 = 5 for a
        ' two-byte payload.
        Dim snd_msg As UShort = CType(send_buf(0) + 3, Int16)
        Dim rcv_sz As UShort = 512
        ' New Byte(512) allocates 513 elements, while only 512 is reported to the driver as the
        ' buffer size.
        Dim rcv_buf As Byte() = New Byte(rcv_sz) {}
        For Each rcv_byte As Byte In rcv_buf
            rcv_byte = 0
        Next


        ' Pinning keeps the arrays fixed in memory while the driver reads and writes them through
        ' raw addresses.
        Dim snd_sh As GCHandle = GCHandle.Alloc(send_buf, GCHandleType.Pinned)
        Dim snd As IntPtr = snd_sh.AddrOfPinnedObject()

        Dim rcv_sh As GCHandle = GCHandle.Alloc(rcv_buf, GCHandleType.Pinned)
        Dim rcv As IntPtr = rcv_sh.AddrOfPinnedObject()

        Dim r_res As UInteger
        Dim i_res As UInteger

        ch = 0
        For err_cnt = 0 To 2
            ' Up to three send attempts in total; the reply mirrors the send frame, with byte 0
            ' giving the payload length and the payload starting at offset 3, so rcv_buf(0) = 4
            ' copies bytes 3 to 6.
            r_res = PTUDL.SndCmdAndRcvRsp(hAmp, snd_msg, snd, rcv_sz, rcv)
            If (r_res = PTUDL.ER_OK) Then
                rcv_msg = New List(Of Byte)
                For c_cnt = 0 To rcv_buf(0) - 1
                    rcv_msg.Add(rcv_buf(c_cnt + 3))
                Next
                ret = True
                Exit For
            End If
            ' Before the next send attempt the handle is closed and reopened up to three times,
            ' stopping at the first successful Connect.
            For c_cnt = 0 To 2
                PTUDL.Disconnect(hAmp)
                System.Threading.Thread.Sleep(1)
                i_res = PTUDL.Connect(ch, hAmp)
                If (i_res = PTUDL.ER_OK) Then
                    Exit For
                End If
            Next
        Next
        ' The handles are released after the loop on both the success and failure paths, so the
        ' arrays are unpinned before HereNow is cleared.
        snd_sh.Free()
        PTUDL.ReleaseDC(IntPtr.Zero, snd)
        rcv_sh.Free()
        PTUDL.ReleaseDC(IntPtr.Zero, rcv)
        HereNow = False

        Return ret
    End Function

    ''' <summary>
    ''' Clearing hAmp makes later DriverAccess calls return False until Connection succeeds again.
    ''' </summary>
    Public Sub Disconnection()

        If hAmp <> Nothing Then
            PTUDL.Disconnect(hAmp)
            hAmp = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Callers can test the result against zero to learn whether a device is open.
    ''' </summary>
    Public Function ConnectionState() As IntPtr

        Return hAmp
    End Function

End Class

Public Class SeriesData

#Region " Constant Declaration "

    Private Const SERIES_TYPE_A6 As String = "MINAS-A6"
    Private Const SERIES_FILE_NAME As String = "SeriesType.DEF5"

#End Region

#Region " User-Define Type Declaration "

    Public Structure SeriesType
        Dim name As String
        Dim regexp As String

        Public Sub Initialize()
            name = ("")
            regexp = ("")
        End Sub
    End Structure

#End Region

#Region " Variable Declaration "

    ''' <summary>
    ''' ComSeries holds the chosen series name and ComProduct the cleaned model string; ComType and
    ''' ComSeriesCnt define the candidate patterns that are tried in order.
    ''' </summary>
    Public ComSeries As String = "", ComProduct As String = ""
    Public ModeA6 As Boolean = False
    Public FileVerType() As String
    Public FileVerVersion() As String
    Public FileVerActive() As Boolean
    Public ComSeriesCnt As Integer
    Public ComType() As SeriesType

#End Region

#Region " User-Define Function Declaration "

    ''' <summary>
    ''' Each array gets 11 elements, indices 0 to 10.
    ''' </summary>
    Public Sub New()
        ReDim FileVerType(10)
        ReDim FileVerVersion(10)
        ReDim FileVerActive(10)
    End Sub

    Private Sub Init_ComDatas()
        ComSeries = ""
        ComProduct = ""
        ComSeriesCnt = 0
        ReDim ComType(0)
    End Sub
    ''' <summary>
    ''' Returns True only when a series name is found, either by pattern match or from the FrmType
    ''' dialog; it returns False at once if the definitions file fails to load.
    ''' </summary>
    Public Function Exec_Series_AutoCheck(ByVal ModelCode() As Byte) As Boolean

        Dim i As Integer = 0
        Dim ret As Boolean = False
        Dim p As New FilPath
        Dim c As New CsvFil

        Init_ComDatas()
        ret = c.Load_file_data(p.App_full_path(SERIES_FILE_NAME), False)

        If ret Then


            ' Model bytes become characters, '*' and NUL become '_', and the text is cut at the
            ' first '_', e.g. "ABC12*" + NUL becomes "ABC12".
            ComProduct = Exchg_AstToUds(Exchg_BufToStr(ModelCode, 0, ModelCode.Length))
            i = ComProduct.IndexOf("_")
            If i >= 0 Then ComProduct = ComProduct.Substring(0, i)

            For i = 0 To ComSeriesCnt - 1
                ' The pattern is anchored at both ends, so it must match the whole product name;
                ' the first matching entry wins.
                If Text.RegularExpressions.Regex.IsMatch(ComProduct, "^" + ComType(i).regexp + "$") Then
                    ComSeries = ComType(i).name
                    Exit For
                End If
            Next
            ' When no pattern matches, the user picks the series in FrmType, and an empty result
            ' makes the whole check fail.
            If ComSeries = "" Then
                Dim frm As New FrmType
                ComSeries = frm.Exec()
                frm.Dispose()
            End If

            If ComSeries = "" Then
                ret = False
            Else
                ret = True

                ' ModeA6 is decided only from the file-name part of ComSeries containing the
                ' SERIES_TYPE_A6 text.
                If (System.IO.Path.GetFileName(ComSeries).Contains(SERIES_TYPE_A6) = True) Then ModeA6 = True Else ModeA6 = False
            End If
        End If

        Return ret
    End Function

    Private Function Exchg_BufToStr(ByRef Buf() As Byte, ByRef start As Short, ByRef leng As Short) As String

        Dim i As Short
        Dim ret As String = ""

        For i = 0 To leng - 1
            ' Chr maps each byte through the current ANSI code page rather than treating the
            ' buffer as Unicode.
            ret &= Chr(Buf(start + i))
        Next

        Return ret
    End Function

    Private Function Exchg_AstToUds(ByRef Str_Renamed As String) As String

        Dim sv_ch As String
        Dim ret As String = ""
        Dim len_Renamed, cnt As Short

        len_Renamed = Len(Str_Renamed)

        For cnt = 1 To len_Renamed
            sv_ch = Mid(Str_Renamed, cnt, 1)
            If sv_ch = "*" Or Asc(sv_ch) = 0 Then
                ret &= "_"
            Else
                ret &= sv_ch
            End If
        Next

        Return ret
    End Function

#End Region

End Class

Public Class FilPath


#Region " User-Define Function Declaration "

    Function Make_full_path(ByRef Path As String, ByRef Name As String) As String

        ' A separator is added only when Path does not already end with a backslash.
        If Microsoft.VisualBasic.Right(Path, 1) = "\" Then
            Return (Path & Name)
        Else
            Return (Path & "\" & Name)
        End If

    End Function

    Function App_full_path(ByRef Name As String) As String

        Return Make_full_path(My.Application.Info.DirectoryPath, Name)

    End Function

#End Region


End Class
Public Class StreamReaderEx

    Inherits StreamReader

    ''' <summary>
    ''' Set when a read hits the end of the stream, letting callers tell an empty field or line
    ''' apart from the end.
    ''' </summary>
    Private eof As Boolean

    Public Sub New(ByVal path As String, ByVal encoding As System.Text.Encoding)
        MyBase.New(path, encoding)

        eof = False
    End Sub

    ''' <summary>
    ''' At end of stream this returns "" and sets eof, so getEof must be checked to tell that case
    ''' from a blank line.
    ''' </summary>
    Public Function LineInput() As String

        Dim st As String

        st = ReadLine()
        If st Is Nothing Then
            eof = True
            st = ""
        End If

        Return st
    End Function

    Public Function InputString(ByRef sr As Object, _
                                ByVal readCount As Short) As String
        Return InputString(readCount)
    End Function

    ''' <summary>
    ''' Returns up to readCount characters, or Nothing at end of stream or on a read error; a
    ''' readCount of 0 gives an empty buffer and so Nothing.
    ''' </summary>
    Public Function InputString(ByVal readCount As Short) As String

        Dim buffer(readCount - 1) As Char

        Try
            Dim rd_len As Integer = Me.Read(buffer, 0, buffer.Length)
            If rd_len > 0 Then
                Dim rd_char As String = New String(buffer, 0, rd_len)
                Return rd_char

            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function input(ByRef sr As Object, ByRef value As String) As Boolean

        'Call input method.
        Return input(value)

    End Function

    ''' <summary>
    ''' Reads one field, with a comma or CR LF ending it; quotes are dropped but keep commas inside
    ''' them, tabs are skipped, and the value is trimmed. The result is True only at end of stream,
    ''' e.g. a, "b,c" CR LF yields "a" and then "b,c", both with False.
    ''' </summary>
    Public Function input(ByRef value As String) As Boolean

        Dim st As String = ""
        Dim ch2 As Char = Nothing
        Dim ch1 As Char = Nothing
        Dim r As Integer = Nothing
        Dim flag As Boolean = False

        Try
            Do

                r = Me.Read()
                If r < 0 Then
                    '最後
                    value = Trim(st)
                    eof = True
                    Return True
                End If

                ch1 = Convert.ToChar(r)
                Select Case ch1
                    'Linefeed
                    Case vbCr
                        ' A CR not followed by LF keeps both characters; a CR as the very last
                        ' character makes the conversion of -1 throw, so value becomes Nothing and
                        ' False is returned.
                        ch2 = Convert.ToChar(Me.Read())
                        If ch2 = vbLf Then
                            value = Trim(st)
                            Return False
                        Else
                            st = st + ch1
                            st = st + ch2
                        End If

                        'Quotation
                    Case Convert.ToChar(34)
                        flag = Not flag

                        'Tab
                    Case Convert.ToChar(Chr(9))
                        '無視する
                        Continue Do

                        'comma
                    Case ","
                        If flag = True Then
                            st = st + Convert.ToChar(ch1)
                        Else
                            '改行を返して終わり
                            value = Trim(st)
                            Return False
                        End If

                        'comment
                    Case "#"
                        '行末まで改行を返して終わり
                        value = Trim(st + "#" + Me.ReadLine())
                        Return False
                    Case Else
                        st = st + Convert.ToChar(ch1)

                End Select
            Loop
        Catch

            'エラー
            value = Nothing

        End Try

        Return False


    End Function


    Public Function getEof() As Boolean
        Return eof
    End Function

End Class
