' Loads a UTF-16 text file of named groups into the shared series state held on FrmMain. Lines
' starting with "#" are skipped by the read helpers. Load_file_data reads a group name and count,
' then reads commands until END. Each DATA command reads a value and passes it, by group name, to
' Get_file_version or Get_series_type, which read further lines and write into FrmMain.Series. A
' group named "DEF END" ends the load, and any unknown command aborts it.
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic.FileSystem

Public Class CsvFil

    '############################################################################
    '##
    '## get_line
    '##
    '############################################################################
    Public Function File_get_str(ByRef sr As StreamReaderEx) As String
        ' Starts empty, so at end of file before any read the result is "".
        Dim line As String = ""

        Do
            ' At end of file this returns the last line read, trimmed, even if it was a "#" line.
            If sr.getEof() = True Then Return Trim(line)
            sr.input(line)
        Loop Until Left$(line, 1) <> "#"     'When at the file end, exit with same value

        Return Trim(line)
    End Function
    ''' <summary>
    ''' Skips lines until one starts with "Tr" (True), "Fa" (False) or a hex prefix, or is numeric,
    ''' and returns 0 if end of file comes first. For example "0x1F" becomes "&amp;H1F", which Val
    ''' turns into 31.
    ''' </summary>
    Public Function File_get_val(ByRef sr As StreamReaderEx) As Object
        Dim line As String = ""
        Dim retcommand As Object = 0

        Do
            If sr.getEof() = True Then Exit Do
            sr.input(line)

            If Left$(line, 1) <> "#" Then
                Select Case Left$(line, 2)
                    Case "Tr"
                        retcommand = True
                        Exit Do
                    Case "Fa"
                        retcommand = False
                        Exit Do
                    Case "0x", "0X"
                        line = "&H" & Mid$(line, 3)
                        retcommand = Val(line)
                        Exit Do
                    Case Else
                        ' A non-numeric line such as "abc" is skipped and the search moves to the
                        ' next line.
                        If IsNumeric(line) = False Then Continue Do
                        retcommand = Val(line)
                        Exit Do
                End Select
            End If
        Loop

        Return retcommand
    End Function
    ''' <summary>
    ''' Both branches read a name line and then a count line. Assigning to the Short Cnt turns a
    ''' "True" line into -1.
    ''' </summary>
    Public Function File_get_data_groupe(ByRef sr As StreamReaderEx, ByRef Cnt As Short, Optional ByRef Write As Boolean = True) As String
        Dim GblName As String

        If Write = True Then
            GblName = File_get_str(sr)
            Cnt = File_get_val(sr)
        Else
            GblName = File_get_str(sr)
            Cnt = File_get_val(sr)
        End If

        Return GblName
    End Function
    ''' <summary>
    ''' Returns "END" or "DATA" when the next non-"#" line is exactly one of them, and "" for any
    ''' other line. At end of file it returns "" or the last "#" line read, and the caller treats
    ''' either as unknown.
    ''' </summary>
    Public Function File_get_cmd(ByRef sr As StreamReaderEx) As String

        Dim line As String = ""
        Dim retcommand As String = ""

        Do
            If sr.getEof() = True Then
                Return line
            End If
            sr.input(line)

            If Left$(line, 1) <> "#" Then
                Select Case line
                    Case "END", "DATA"
                        retcommand = line
                        Exit Do
                    Case Else
                        Exit Do
                End Select
            End If
        Loop

        Return retcommand
    End Function

    '############################################################################
    '##
    '## Das aktuelle File einlesen
    '##
    '############################################################################
    Function Load_file_data(
    ByRef FName As String,
    Optional ByRef EndByError As Boolean = False) As Boolean
        Dim CodeLine As String = ""
        Dim D1 As Short, DatVal As Short
        Err.Clear()
        ' Errors do not throw. Each stage checks Err.Number instead, and the result stays False
        ' unless the end is reached cleanly.
        On Error Resume Next

        If My.Computer.FileSystem.FileExists(FName) = False Then
            Load_file_data = False
            Exit Function
        End If

        Dim DefLine As String
        Dim Cnt_long As Short

        ' The file is decoded as UTF-16. If opening fails, the function returns False.
        Dim sr As StreamReaderEx = New StreamReaderEx(FName, System.Text.Encoding.GetEncoding("UTF-16"))
        If Err.Number Then
            Exit Function
        End If

        Cursor.Current = Cursors.WaitCursor

        Do                                                                       'Das File komplett einlesen
            DefLine = File_get_data_groupe(sr, D1, True)
            If Err.Number Then Exit Do
            If DefLine = "DEF END" Then Exit Do

            Do While True
                ' Each pass reads one command of the current group, and END returns to reading the
                ' next group header.
                CodeLine = File_get_cmd(sr)
                If Err.Number Then Exit Do

                Select Case CodeLine
                    Case "END"
                        Exit Do
                    Case "DATA"
                        ' DatVal is passed ByRef, so Get_series_type replaces it with the entry
                        ' count.
                        DatVal = File_get_val(sr)                                     'Komplette Data lesen
                        ' Cycles through 1 to 30, so a 31st increment resets it to 0.
                        Cnt_long += 1 : If Cnt_long > 30 Then Cnt_long = 0
                        If Err.Number Then Exit Do

                        Select Case DefLine
                            Case "FILE VERSION"
                                Call Get_file_version(sr, DatVal, True)
                            Case "SERIES CODE"
                                Call Get_series_type(sr, DatVal, True)

                            ' Here the payload of an unknown group is not consumed. Its lines are
                            ' read next as commands, and any line other than END or DATA aborts
                            ' the load.
                            Case Else
                        End Select
                        If Err.Number Then Exit Do

                    ' An unknown command closes the reader and returns False.
                    Case Else
                        sr.Close()
                        sr.Dispose()
                        Cursor.Current = Cursors.Default
                        Exit Function
                End Select
            Loop
        Loop

        sr.Close()
        sr.Dispose()

        Cursor.Current = Cursors.Default

        ' Any error left from the loop is cleared, and the function returns False.
        If Err.Number Then Err.Clear() : Exit Function

        Load_file_data = True
    End Function
    ''' <summary>
    ''' With Write True, reads a type line and a version line into slot i and marks that slot
    ''' active. Otherwise it only skips the two lines. Either way it returns "".
    ''' </summary>
    Private Function Get_file_version(ByRef sr As StreamReaderEx, ByRef i As Short, Optional ByRef Write As Boolean = True)
        If (Write = True) Then
            Get_file_version = ""
            FrmMain.Series.FileVerType(i) = Me.File_get_str(sr)
            FrmMain.Series.FileVerVersion(i) = Me.File_get_str(sr)
            FrmMain.Series.FileVerActive(i) = True
            Exit Function
        End If

        Get_file_version = ""
        Me.File_get_str(sr)
        Me.File_get_str(sr)

    End Function
    ''' <summary>
    ''' Reads a count and then that many name/expression pairs. With Write True, a pair whose name
    ''' matches an existing ComType updates its expression; otherwise a new entry is appended. With
    ''' Write False, the array is rebuilt with count entries and the pairs are skipped.
    ''' </summary>
    Private Sub Get_series_type(ByRef sr As StreamReaderEx, ByRef i As Short, Optional ByRef Write As Boolean = True)
        Dim ComSeriesCnt As Integer = 0

        Try
            ' The bound is inclusive, so a count of 3 gives k = 0 to 2, which is three pairs.
            ComSeriesCnt = File_get_val(sr) - 1                                  'Anzahl Com ReadFilter
            Dim k As Integer
            Dim j As Integer
            Dim f As Boolean
            Dim name As String
            Dim exp As String

            If Write = True Then                                                 'CheckType Write File = True, Read File = False
                k = 0
                Do Until k > ComSeriesCnt
                    f = False
                    name = File_get_str(sr)
                    exp = File_get_str(sr)

                    If Not FrmMain.Series.ComType Is Nothing Then
                        For j = 0 To FrmMain.Series.ComSeriesCnt - 1
                            If FrmMain.Series.ComType(j).name = name Then
                                FrmMain.Series.ComType(j).regexp = exp
                                f = True
                                Exit For
                            End If
                        Next
                    End If

                    If f = False Then
                        ' Grows the array by one, keeping existing entries, so the new entry sits
                        ' at the old count.
                        ReDim Preserve FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt)
                        FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt).Initialize()
                        FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt).name = name
                        FrmMain.Series.ComType(FrmMain.Series.ComSeriesCnt).regexp = exp
                        FrmMain.Series.ComSeriesCnt += 1
                    End If

                    k += 1
                Loop

            Else
                ' Without Preserve, this discards all existing entries.
                ReDim FrmMain.Series.ComType(ComSeriesCnt)

                For k = 0 To ComSeriesCnt                                         'ComReadFilter einlesen
                    FrmMain.Series.ComType(k).Initialize()
                    File_get_str(sr)
                    File_get_str(sr)
                Next
            End If
        Catch ex As Exception

        Finally
            ' Runs even after a swallowed exception, so the caller always gets the current entry
            ' count.
            i = FrmMain.Series.ComSeriesCnt
        End Try
    End Sub

End Class
