''' <summary>
''' Builds full file paths by joining a directory and a file name, or a name with the application's
''' own folder.
''' </summary>
Public Class FilPath
    '——————————————————————————————————————
    '
    '  機能：ディレクトリ名＋ファイル名からフルパスを作成する
    '
    '——————————————————————————————————————
    Function Make_full_path(ByRef Path As String, ByRef Name As String) As String
        ' Avoids a doubled separator: "C:\App\" and "C:\App" both give "C:\App\x.def".
        If Right(Path, 1) = "\" Then
            Return Path + Name
        Else
            Return Path + "\" + Name
        End If
    End Function

    '——————————————————————————————————————
    '
    '  機能：EXEが実行されたパスをもとに、カレントディレクトリのフルパスを得る
    '
    '——————————————————————————————————————
    Function App_full_path(ByRef Name As String) As String
        Return Make_full_path(My.Application.Info.DirectoryPath, Name)
    End Function
End Class
