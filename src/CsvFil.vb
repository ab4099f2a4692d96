''' <summary>
''' Reads the series definition file field by field through StreamReaderEx and stores what it finds
''' in the shared FrmMain.Series tables. Load_file_data drives the parse: each block is a group name
''' and a count, followed by DATA and END commands, and the group name decides whether a DATA record
''' goes to Get_file_version or Get_series_type. The smaller readers skip fields that begin with '#'
''' and test the reader's end flag before each read, so at the end they return an empty string, 0 or
''' the last field read. Only a group named DEF END ends the file with success.
''' </summary>
Public Class CsvFil
    Private Const SERIES_TYPE_A6 As String = "MINAS-A6"

    '——————————————————————————————————————    
    '
    '  機能：CSVファイルから文字列を取り出す（レコードまで）
    '              先頭が#の行は無視する
    '              終端に達したら""を返す。
    '  備考      :フォルダのチェックは上位で行う
    '——————————————————————————————————————
    Function File_get_str(ByRef sr As StreamReaderEx) As String
        Dim Str_Renamed As String

        Str_Renamed = ""

        ' The end flag is tested before each read, so a field that arrives together with the end
        ' of the stream is still returned; the flag only stops the next pass.
        Do
            If sr.getEof() Then
                Return Trim(Str_Renamed)
            End If

            sr.input(Str_Renamed)
        Loop While Left(Str_Renamed, 1) = "#"

        Return Trim(Str_Renamed)
    End Function

    '——————————————————————————————————————
    '
    '  機能：CSVファイルから数値を取り出す（レコードまで）
    '              先頭が#の行は無視する
    '              終端に達したら0を返す。
    '              CSVファイルに記述できる値の種類は以下のとおり
    '              　16進数　先頭が0xの並び
    '              　10進数　ただの数字の並び
    '              　ブール　TRueもしくは、FAlseから始まる
    '                     　初期の２文字のみが識別に使われる。
    '  機能説明  : 数字に変換できるバッファをvarに、ブール値に変換できたら、varに展開
    '              0xを&Hに、TRue,FAlseはそのまま置換してValを行えば0xの部分を処理する
    '              ブール値の置換はType Castする。03/05/21
    '  備考      :フォルダのチェックは上位で行う
    '——————————————————————————————————————
    Public Function File_get_val(ByRef sr As StreamReaderEx) As Object
        Dim bbb, val_Renamed As String

        val_Renamed = ""
        ' Default result: 0 comes back when the stream ends before a usable value is found.
        File_get_val = 0

        Do
            If sr.getEof() Then
                Return File_get_val
            End If

            sr.input(val_Renamed)

            If Left(val_Renamed, 1) = "#" Then
                Continue Do
            End If

            ' Only the first two characters pick the kind, and the test is case-sensitive, so a
            ' field starting with "Tr" gives True and one starting with "Fa" gives False.
            bbb = Left(val_Renamed, 2)

            If bbb = "Tr" Then
                Return True
            ElseIf bbb = "Fa" Then
                Return False
            ElseIf bbb = "0x" OrElse bbb = "0X" Then
                ' Hex is rewritten into the &H form that Val understands, so "0x1F" becomes "&H1F"
                ' and yields 31.
                val_Renamed = "&H" + Mid(val_Renamed, 3)
                Return Val(val_Renamed)
            ElseIf Not IsNumeric(val_Renamed) Then
                Continue Do
            Else
                ' Val returns a Double, and callers narrow it by assignment, for example into a
                ' Short count or index.
                Return Val(val_Renamed)
            End If
        Loop
    End Function

    '——————————————————————————————————————
    '
    '  機能：CSVファイルからグループを取り出す
    '              グループ名、グループの行数、を取り出す
    '  備考      :フォルダのチェックは上位で行う
    '——————————————————————————————————————
    Function File_get_data_groupe(ByRef sr As StreamReaderEx, ByRef Cnt As Short, Optional ByRef Write As Boolean = True) As String

        ' Both branches read the same two fields, the group name and then its count, so Write
        ' makes no difference here.
        If Write Then
            File_get_data_groupe = File_get_str(sr)
            Cnt = File_get_val(sr)
        Else
            File_get_data_groupe = File_get_str(sr)
            Cnt = File_get_val(sr)
        End If

    End Function

    '——————————————————————————————————————
    '
    '  機能：CSVファイルからコマンドを得る
    '              先頭が#の行は無視する
    '              END、DATA以外のコマンドでは""を返す。
    '  備考      :フォルダのチェックは上位で行う
    '——————————————————————————————————————
    Function File_get_cmd(ByRef sr As StreamReaderEx) As String
        Dim Str_Renamed As String
        Dim Ret As String

        Ret = ""
        Str_Renamed = ""
        Do
            If sr.getEof() Then
                Return Str_Renamed
            End If

            sr.input(Str_Renamed)
            If Left(Str_Renamed, 1) <> "#"c Then
                ' Only END and DATA count as commands; any other field yields "", which
                ' Load_file_data treats as a format error. At the end of the stream the last field
                ' read is returned instead, or "" when nothing was read.
                Select Case Str_Renamed
                    Case "END"
                        Exit Do
                    Case "DATA"
                        Exit Do
                    Case Else
                        Return Ret
                End Select
            End If
        Loop
        Return Str_Renamed
    End Function

    '——————————————————————————————————————
    '
    '  機能：CSVファイルからデータを取り出す
    '――――――――――――――――――――――――――――――――――――――
    '  機能          : ファイルから各コマンドを読み込む
    '  返り値        : 成否  True:成功
    '———————————————————————————————————————
    Function Load_file_data(ByRef FName As String, Optional ByRef EndByError As Boolean = False) As Boolean
        Dim comm_Renamed As String = ""
        Dim grp_cnt As Short
        Dim Variable_cnt As Short
        Dim grp As Short
        Dim Ret As Boolean = False

        Err.Clear()

        ' From here errors do not throw; steps are followed by a check of Err.Number, and an error
        ' still set at the end turns the result into False.
        On Error Resume Next

        If My.Computer.FileSystem.FileExists(FName) = False Then
            Return False
        End If
        ' The definition file is read as UTF-16 text.
        Dim sr As New StreamReaderEx(FName, System.Text.Encoding.GetEncoding("UTF-16"))
        If Err.Number <> 0 Then Return Ret
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        Do

            ' Reads the group name and its declared count; the count is stored, but the block
            ' really ends at its END command.
            Dim tmp As String = File_get_data_groupe(sr:=sr, Cnt:=grp_cnt, Write:=True)    'used as string

            If Err.Number <> 0 Then Exit Do
            ' Reaching the DEF END group is the only way to return True. If the stream ends first,
            ' the group name and command come back as "" and the Case Else path returns False.
            If tmp = "DEF END" Then

                '--------------------------------------------------------------------------
                'ファイル終わり
                '--------------------------------------------------------------------------
                Exit Do
            End If

            Do

                'f読み終るとこぬける
                comm_Renamed = File_get_cmd(sr:=sr)
                If Err.Number <> 0 Then Exit Do
                Select Case comm_Renamed
                    Case "END"
                        Exit Do

                    Case "DATA"
                        ' The DATA value is the record index: a slot in FileVer for FILE VERSION,
                        ' or, for SERIES CODE, 0 for single-axis records and above 0 for
                        ' multi-axis ones.
                        Variable_cnt = File_get_val(sr:=sr)   'この変数に入る数字え、どのデータか識別し、扱う数量が分かる
                        grp = grp + 1
                        If grp > 30 Then grp = 0
                        If Err.Number <> 0 Then Exit Do
                        ' A DATA record under any other group name leaves its fields unread, so
                        ' they are next taken as commands and end the load with False unless they
                        ' read END or DATA.
                        Select Case tmp

                            Case "FILE VERSION"
                                Get_file_version(sr:=sr, i:=Variable_cnt, Write:=True)

                            Case "SERIES CODE"
                                Get_series_type(sr:=sr, i:=Variable_cnt, Write:=True)
                        End Select
                        If Err.Number <> 0 Then Exit Do    'ブロックを抜ける
                    ' The reader is closed and the cursor restored on this early exit as well.
                    Case Else
                        sr.Close()
                        sr.Dispose()
                        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                        Return Ret
                End Select

            Loop
        Loop

        sr.Close()
        sr.Dispose()
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        If Err.Number <> 0 Then    'エラー有り
            Err.Clear()
            Return Ret
        End If

        Ret = True
        Return Ret

    End Function

    '——————————————————————————————————————
    '  機能：構造体FileVerTypeにデータを保管する
    '——————————————————————————————————————
    Private Function Get_file_version(ByRef sr As StreamReaderEx,
                                           ByRef i As Short,
                                           Optional ByRef Write As Boolean = True) As String
        ' Reads two fields, the file type and its version, into FrmMain.Series.FileVer(i) and
        ' marks that slot active; i must lie in 0 to m_FileVerNum. With Write False the two fields
        ' are only consumed to keep the reader aligned.
        If Write Then
            Get_file_version = ""    '戻り値
            FrmMain.Series.FileVer(i).Type = File_get_str(sr)
            FrmMain.Series.FileVer(i).Version = " Version " & File_get_str(sr)

            FrmMain.Series.FileVer(i).Active = True
        Else
            Get_file_version = ""    '戻り値
            File_get_str(sr)
            File_get_str(sr)
        End If
    End Function

    '——————————————————————————————————————
    '  機能：構造体SeriesTypeにデータを保管する
    '——————————————————————————————————————
    Private Sub Get_series_type(ByRef sr As StreamReaderEx,
                                    ByRef i As Short,
                                    Optional ByRef Write As Boolean = True)
        Dim j As Integer = 0

        Try
            Dim match As Boolean
            Dim Type As String
            Dim Rexp As String
            Dim Ampt As Integer
            Dim K As Integer
            Dim Cnt As Integer

            ' The first value is the number of records and j is the last index, so a count of 0
            ' runs no iteration.
            j = (File_get_val(sr) - 1)
            If Write Then
                For K = 0 To j
                    match = False
                    Type = File_get_str(sr)
                    Rexp = File_get_str(sr)
                    ' Records under index 0 carry no type field: the type is A6 when the name
                    ' contains SERIES_TYPE_A6, otherwise A5. Other indexes read a third field, and
                    ' values outside 0 to 2 fall back to A5.
                    If i = 0 Then   'single axis driver
                        If Type.Contains(SERIES_TYPE_A6) = True Then
                            Ampt = SeriesData.AmpType.SINGLE_AXIS_A6
                        Else
                            Ampt = SeriesData.AmpType.SINGLE_AXIS_A5
                        End If
                    Else            'multi axis driver
                        Ampt = File_get_val(sr)
                        If Ampt < 0 OrElse Ampt >= 3 Then Ampt = SeriesData.AmpType.SINGLE_AXIS_A5
                    End If
                    ' An existing entry with exactly the same name is updated in place, so a later
                    ' record overrides an earlier one; otherwise the entry is appended and
                    ' ComSeriesCnt grows by one.
                    If FrmMain.Series.ComType IsNot Nothing Then
                        For Cnt = 0 To (FrmMain.Series.ComSeriesCnt - 1)
                            If FrmMain.Series.ComType(Cnt).name = Type Then
                                FrmMain.Series.ComType(Cnt).regexp = Rexp
                                FrmMain.Series.ComType(Cnt).type = CType(Ampt, SeriesData.AmpType)
                                match = True
                                Exit For
                            End If
                        Next
                    End If
                    If match = False Then
                        ' ReDim Preserve to ComSeriesCnt makes room for one more entry; with the
                        ' count at 0 it keeps the single blank slot left by Init_ComDatas and
                        ' fills it.
                        ReDim Preserve FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt)
                        FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt).Initialize()
                        FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt).name = Type
                        FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt).regexp = Rexp
                        FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt).type = CType(Ampt, SeriesData.AmpType)
                        FrmMain.Series.ComSeriesCnt = (FrmMain.Series.ComSeriesCnt + 1)
                    End If
                Next K
            Else
                ' Without Write the table is replaced by j + 1 blank entries and the record fields
                ' are only skipped.
                ReDim FrmMain.Series.ComType(j)
                For K = 0 To j
                    FrmMain.Series.ComType(K).Initialize()
                    File_get_str(sr)
                    File_get_str(sr)
                    If i > 0 Then File_get_val(sr)
                Next K
            End If
        Catch ex As Exception
        Finally
            ' The caller's index variable is overwritten with the number of loaded series, whether
            ' or not a read failed; exceptions are swallowed here.
            i = FrmMain.Series.ComSeriesCnt
        End Try
    End Sub

End Class
