''' <summary>
''' Extends StreamReader with a field reader for comma-separated text and an end-of-stream flag.
''' input returns one field per call, handling quotes, tabs, line ends and '#' comments, and
''' LineInput returns one line; both set the flag when the stream runs out, and getEof reports it.
''' The flag is never cleared, so a reader is used once from start to end.
''' </summary>
Public Class StreamReaderEx
    Inherits System.IO.StreamReader

    '
    'メーカー定義フォルダのアクセス関連
    'EOFが検出されたら
    '
    Private eof As Boolean = False


    '——————————————————————————————————————
    Sub New(path As String, encoding As System.Text.Encoding)
        MyBase.New(path, encoding)
    End Sub

    '——————————————————————————————————————
    '
    '  機能：1行の文字領域を取り出す
    '              終端において、Eofにブル値を立て、空白を戻す
    '——————————————————————————————————————
    Public Function LineInput() As String
        ' ReadLine returns Nothing only at the end of the stream; an empty line is still a record.
        LineInput = Me.ReadLine()
        If LineInput Is Nothing Then
            eof = True
            LineInput = ""
        End If
    End Function

    '——————————————————————————————————————
    '
    '  機能：文字列を取り出す
    '              終端においてNothingを戻す
    '              StreamReader互換のため第一引数を導入
    '——————————————————————————————————————
    Public Function InputString(ByRef sr As Object,
                                          ByVal readCount As Short) As String
        Return InputString(readCount)

    End Function
    ''' <summary>
    ''' Returns up to readCount characters, or Nothing at the end of the stream or on a read error.
    ''' </summary>
    Public Function InputString(ByVal readCount As Short) As String

        ' readCount must be at least 1. A short read returns only the characters read.
        Dim data(readCount - 1) As Char

        Try
            Dim readLength As Integer = MyBase.Read(data, 0, data.Length)
            If readLength > 0 Then
                Dim result As String = New String(data, 0, readLength)
                InputString = result
            Else
                InputString = Nothing
            End If
        Catch ex As Exception
            InputString = Nothing
        End Try

    End Function

    '——————————————————————————————————————
    '
    '  機能：文字列を1.byteの","の直前まで読み込む
    '              終端において、EofにTrue,戻る値は空白
    '              StreamReader互換のため第一引数を導入
    '              03/5/15 デリミッタを分類、デリミッタと同じ文字をデータ化。08/04/08
    '——————————————————————————————————————
    Public Function input(ByRef sr As Object, ByRef value As String) As Boolean
        Return input(value)
    End Function
    Public Function input(ByRef value As String) As Boolean

        Dim str, buf2 As String
        Dim buf, buf3 As Char
        Dim buf4 As Integer

        str = ""

        Try
            buf = Chr(0)
            buf3 = Chr(0)
            buf4 = 0
            ' flg is True inside double quotes, where commas are kept as data; the quote marks
            ' themselves are dropped.
            Dim flg As Boolean = False
            'サーチループ
            Do
                buf4 = Read()

                If buf4 < 0 Then GoTo MakeEof    'EOF
                buf = Convert.ToChar(buf4)

                Select Case buf
                    ' CR LF ends the field, while a CR followed by any other character keeps both
                    ' characters in the field.
                    Case ControlChars.Cr
                        buf3 = Convert.ToChar(Read)
                        Select Case buf3
                            Case ControlChars.Lf
                                GoTo LoopOut
                            Case Else
                                buf2 = Convert.ToChar(buf)
                                str = str + buf2
                                buf2 = Convert.ToChar(buf3)
                                str = str + buf2
                        End Select
                    Case """"c
                        flg = Not flg

                    ' Tabs are dropped wherever they appear.
                    Case [Convert].ToChar(vbTab)
                        Continue Do
                    ' Example: the line "a,b", 12 ending in CR LF gives a,b on the first call and
                    ' 12 on the second.
                    Case ","c
                        If flg Then
                            buf2 = Convert.ToChar(buf)
                            str = str + buf2
                        Else
                            GoTo LoopOut
                        End If
                    ' A '#' anywhere, even inside quotes, takes the rest of the line into the
                    ' field, so a comment line comes back as one value starting with '#' that the
                    ' CsvFil readers skip.
                    Case "#"c
                        str = Trim(str + "#" & ReadLine())
                        GoTo LoopOut
                    Case Else
                        buf2 = Convert.ToChar(buf)
                        str = str + buf2
                End Select
            Loop
LoopOut:
            value = Trim(str)
            input = False
            Exit Function
' At the end of the stream the partial field is still returned and the function returns True;
' every other exit returns False.
MakeEof:
            value = Trim(str)
            eof = True
            input = True
        Catch ex As Exception
            value = Nothing
        End Try
    End Function

    '——————————————————————————————————————
    '  機能：アクセスファイル２のeof()関数に相当
    '
    '  機能説明  : すべてのレコード終端に到達したらTrueを返す
    '——————————————————————————————————————
    Public Function getEof() As Boolean
        Return eof
    End Function

End Class
