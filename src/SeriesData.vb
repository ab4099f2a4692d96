''' <summary>
''' Holds the communication series table and the file version list, and decides which series a
''' connected product belongs to. Exec_Series_AutoCheck clears the tables, has CsvFil load the
''' definition file, then turns the product's model code into a name and matches it against each
''' series pattern. CsvFil writes into FrmMain.Series, so the match sees the loaded table only when
''' run on that instance. If no pattern matches, the user picks a series in FrmType.
''' </summary>
Public Class SeriesData
    'セレクトフォルダー
    'File関連
    Private Const SERIES_FILE_NAME As String = "SeriesType.DEF5"
    Public ComSeries As String = ""                 'Com definition file directory
    '& file name updated for each model
    Public ComProduct As String = ""               'Connected product name
    Public AxisType As AmpType = AmpType.SINGLE_AXIS_A5

    Public Enum AmpType As Integer
        SINGLE_AXIS_A5 = 0
        SINGLE_AXIS_A6 = 1
        MULTI_AXIS_A6 = 2
        UNKNOWN_AXIS = 3
    End Enum

    'Sputec version list for each file
    Public Const m_FileVerNum As Integer = 10 'Number of file data
    Structure FileVerType
        Dim Type As String
        Dim Version As String
        Dim Active As Boolean
        Sub Initialize()
            Type = ""
            Version = ""
            Active = False
        End Sub
    End Structure
    ''' <summary>
    ''' Eleven slots, indexes 0 to m_FileVerNum.
    ''' </summary>
    Public FileVer(m_FileVerNum) As FileVerType

    'SeriesType data for each file
    Public ComSeriesCnt As Integer
    Structure SeriesType
        Dim name As String
        Dim regexp As String
        Dim type As AmpType
        Sub Initialize()
            name = ""
            regexp = ""
            type = AmpType.SINGLE_AXIS_A5
        End Sub
    End Structure
    ''' <summary>
    ''' Entries 0 to ComSeriesCnt - 1 are valid; after a reset the array holds one blank entry while
    ''' the count is 0.
    ''' </summary>
    Public ComType() As SeriesType

    '——————————————————————————————————————
    '  機能：初期化　com
    '  備考      : com posting value
    '——————————————————————————————————————
    Private Sub Init_ComDatas()
        ComSeries = ""                'com directory data
        ComProduct = ""               'com directory data
        AxisType = AmpType.SINGLE_AXIS_A5
        ComSeriesCnt = 0
        ReDim ComType(0)
        For Cnt As Integer = 0 To m_FileVerNum
            FileVer(Cnt).Initialize()
        Next Cnt
    End Sub

    '——————————————————————————————————————
    '  機能：Sputec、Seriesの内容を類推して決定
    '  備考      : 型式コードが一致しない場合は、選択により決定
    '——————————————————————————————————————
    Public Function Exec_Series_AutoCheck(ByVal ModelCode() As Byte) As Boolean
        Dim i As Integer = 0
        Dim Ret As Boolean = False
        Dim FilePath As New FilPath
        Dim File As New CsvFil

        Init_ComDatas()
        Ret = File.Load_file_data(FilePath.App_full_path(SERIES_FILE_NAME), False)
        If Ret = False Then GoTo End_Exec_AutoCheck

        ' Model code bytes become characters, '*' and NUL become '_', and the name is cut at the
        ' first '_': the bytes of AB12 followed by '*' and NUL give "AB12__" and then "AB12".
        ComProduct = Exchg_AstToUds(Exchg_BufToStr(ModelCode, 0, ModelCode.Length))
        i = ComProduct.IndexOf("_")
        If (-1 < i) Then ComProduct = ComProduct.Substring(0, i)

        For i = 0 To ComSeriesCnt - 1
            ' The pattern is anchored at both ends, so it must match the whole product name; the
            ' first matching entry in table order wins.
            If System.Text.RegularExpressions.Regex.IsMatch(ComProduct, "^" & ComType(i).regexp & "$") Then
                ComSeries = ComType(i).name
                AxisType = ComType(i).type
                Exit For
            End If
        Next
        If ComSeries = "" Then
            Dim myFrmType As New FrmType
            Dim n = myFrmType.Exec()
            ' A negative result means nothing was chosen, which leaves ComSeries empty and the
            ' result False.
            If 0 <= n Then
                ComSeries = ComType(n).name
                AxisType = ComType(n).type
            End If
            myFrmType.Dispose()
        End If
        If ComSeries = "" Then
            Ret = False
        Else
            Ret = True
        End If

End_Exec_AutoCheck:
        Return Ret

    End Function

    '——————————————————————————————————————
    '  機能：バッファをストリングに変換(Start文字目からLengバイト)
    '——————————————————————————————————————
    Private Function Exchg_BufToStr(ByRef Buf() As Byte,
                                         ByRef start As Short, ByRef leng As Short) As String
        Dim str_Renamed As String = ""
        Dim cnt As Short    'Countベースなのでstringと単位が異なる

        ' Each byte becomes one character, and start + leng must stay within the buffer.
        For cnt = 0 To leng - 1
            str_Renamed = str_Renamed + Chr(Buf(start + cnt))
        Next cnt

        Return str_Renamed
    End Function

    '——————————————————————————————————————
    '
    '――――――――――――――――――――――――――――――――――――――
    '  機能          : 入力文字列を一部変更して出力
    '――――――――――――――――――――――――――――――――――――――
    '  機能説明      : 0x00（制御文字=null)を_に変換
    '                   0x2a（＊）を_に変換する
    '——————————————————————————————————————
    Private Function Exchg_AstToUds(ByRef [Str] As String) As String
        Dim mbuf As String
        Dim ret_str As String = ""
        Dim cnt As Short

        For cnt = 1 To Len([Str])
            mbuf = Mid([Str], cnt, 1)
            ' For example "A*B" gives "A_B".
            If mbuf = "*" Or Asc(mbuf) = &H0 Then
                ret_str = ret_str + "_"
            Else
                ret_str = ret_str + mbuf
            End If
        Next cnt
        Return ret_str

    End Function
End Class
