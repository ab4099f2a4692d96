' Stores a two-channel time series sampled every timeNumber ticks of timeUnit seconds. SetData
' drops writes, and GetData returns 0, for a channel outside 0..1 or an index outside 0..number-1.
Option Strict Off
Option Explicit On

Public Class WaveData

    Private timeUnit As Double ' Time Unit (time[s]/sample)
    Private timeNumber As Integer ' Sampling Interval (sample/step)
    Private number As Integer  ' wave data number (step)
    Private Ts As Double ' Sampling Time [s/step]
    Private data(,) As Double ' data(1,*) is load current[A], data(2,*) is encoder value[pulse or volt]

    Public Sub New(ByVal tu As Double, ByVal tn As Integer, ByVal num As Integer)

        timeUnit = tu
        timeNumber = tn
        ' Step period in seconds: timeUnit 0.0001 s with timeNumber 5 gives Ts 0.0005 s, which
        ' GetTime multiplies by the index.
        Ts = timeUnit * timeNumber
        number = num
        If number > 0 Then
            ' With num zero or negative the array stays unallocated, but the index checks in
            ' SetData and GetData then reject every index, so it is never touched.
            ReDim data(1, number - 1)
        End If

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

    Public Function GetTime(ByVal i As Integer) As Double

        If i >= 0 And i <= number - 1 Then
            ' Index 10 with Ts 0.0005 s gives 0.005 s. An out-of-range index returns 0, the same
            ' as index 0.
            GetTime = i * Ts
        Else
            GetTime = 0
        End If

    End Function

    Public Function GetTs() As Double

        GetTs = Ts

    End Function

    Public Function GetTn() As Integer

        GetTn = timeNumber

    End Function
    Public Function GetTu() As Double

        GetTu = timeUnit

    End Function

    ''' <summary>
    ''' Returns the point count as a Double even though it is stored as an Integer.
    ''' </summary>
    Public Function GetNum() As Double

        GetNum = number

    End Function

End Class
