' Holds a two-channel spectrum of a fixed number of points, plus the sample period of the source
' signal so each index maps to a frequency. SetData ignores, and GetData returns 0 for, a channel
' outside 0..1 or an index outside 0..number-1.
Option Strict Off
Option Explicit On

Public Class FFTData

    Private timeUnit As Double ' Time Unit (time[s]/sample)
    Private number As Integer  ' data number
    Private type As Integer
    Public data(,) As Double ' data(1,*) is load current[dB], data(2,*) is gain

    Public Sub New(ByVal tu As Double, ByVal num As Integer)

        Dim i As Integer

        timeUnit = tu
        number = num
        type = 0

        If number > 0 Then
            ' Allocates channels 0 and 1 with indices 0..number-1. When num is zero or negative
            ' nothing is allocated and the loop below does not run.
            ReDim data(1, number - 1)
        End If

        For i = 0 To num - 1
            data(0, i) = 0
            data(1, i) = 0
        Next

    End Sub

    Public Sub SetData(ByVal ch As Integer, ByVal i As Integer, ByVal d As Double)

        If ch >= 0 And ch <= 1 Then
            If i >= 0 And i <= number - 1 Then
                data(ch, i) = d
            End If
        End If

    End Sub

    Public Function GetData(ByVal ch As Integer, ByVal i As Integer) As Double

        If ch >= 0 And ch <= 1 Then
            If i >= 0 And i <= number - 1 Then
                GetData = data(ch, i)
            Else
                GetData = 0
            End If
        Else
            GetData = 0
        End If

    End Function

    Public Function GetFreq(ByVal i As Integer) As Double

        If i >= 0 And i <= number - 1 Then
            ' Bin spacing is 1/(timeUnit*number): with timeUnit 0.001 s and 1000 points, index 10
            ' gives 10/0.001/1000 = 10 Hz. An out-of-range index leaves the default result 0.
            GetFreq = i / timeUnit / number
        Else
        End If

    End Function

    Public Function GetNum() As Integer
        GetNum = number
    End Function

    Public Function GetTu() As Double
        GetTu = timeUnit
    End Function

    Public Sub SetTp(ByVal tp As Integer)
        type = tp
    End Sub
    Public Function GetTp() As Integer
        GetTp = 1
    End Function

End Class
