''' <summary>
''' Holds two channels of time-domain samples. The sample period is timeUnit times timeNumber.
''' </summary>
Public Class WaveData

    Private timeUnit As Double
    Private timeNumber As Integer
    Private number As Integer
    Private Ts As Double

    Private data(,) As Double


    '//-----------------------------------------------------------------------
    '// Function name        :   Constructor
    '//-----------------------------------------------------------------------
    '//
    '// Description          :
    '//
    '// Argument             :   num     I   :   Number
    '//-----------------------------------------------------------------------
    Public Sub New(ByVal tu As Double, ByVal tn As Integer, ByVal num As Integer)
        timeUnit = tu
        timeNumber = tn
        ' Ts is fixed here and cannot change afterwards, since this class has no setters. For
        ' example, timeUnit 0.0001 s and timeNumber 4 give Ts 0.0004 s.
        Ts = timeUnit * timeNumber
        number = num

        ' A num of zero or less leaves data Nothing. The range checks in SetData and GetData keep
        ' it from ever being indexed.
        If number > 0 Then
            ReDim data(1, number - 1)
        End If
    End Sub
    '//-----------------------------------------------------------------------
    '// Function name        :   SetData
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   
    '//
    '// Argument             :   ch      I   :   Channel
    '//                          i       I   :   Index
    '//                          v       I   :   Value
    '//-----------------------------------------------------------------------
    Public Sub SetData(ByVal ch As Integer, ByVal i As Integer, ByVal d As Double)
        ' Writes outside channel 0..1 or index 0..number-1 are dropped without error.
        If ch >= 0 And ch <= 1 Then
            If i >= 0 And i <= number - 1 Then
                data(ch, i) = d
            End If
        End If
    End Sub
    '//-----------------------------------------------------------------------
    '// Function name        :   GetData
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   
    '//
    '// Argument             :   ch      I   :   Channel
    '//                          i       I   :   Index
    '//
    '// Return value         :   v       O   :   Value
    '//-----------------------------------------------------------------------
    Public Function GetData(ByVal ch As Integer, ByVal i As Integer) As Double
        If ch >= 0 And ch <= 1 Then
            If i >= 0 And i <= number - 1 Then
                Return data(ch, i)
            End If
        End If

        ' Out-of-range reads return 0, the same as a stored zero.
        Return 0
    End Function
    '//-----------------------------------------------------------------------
    '// Function name        :   GetTime
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   
    '//
    '// Argument             :   i   I   :   Index
    '//
    '// Return value         :   d   O   :   Time [sec]
    '//-----------------------------------------------------------------------
    Public Function GetTime(ByVal i As Integer) As Double
        ' Sample i is at i*Ts. With Ts 0.0004 s, index 250 falls at 0.1 s. Out-of-range indexes
        ' return 0, the same as index 0.
        If i >= 0 And i <= number - 1 Then
            Return (i * Ts)
        End If

        Return 0
    End Function
    '//-----------------------------------------------------------------------
    '// Function name        :   GetTs
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   
    '//
    '// Return value         :   ts      O   :   Sampling time [sec]
    '//-----------------------------------------------------------------------
    Public Function GetTs() As Double
        Return Ts
    End Function
    '//-----------------------------------------------------------------------
    '// Function name        :   GetTn
    '//-----------------------------------------------------------------------
    '//
    '// Description          :
    '//
    '// Return value         :   tn      O   : Time number
    '//-----------------------------------------------------------------------
    Public Function GetTn() As Integer
        Return (timeNumber)
    End Function
    '//-----------------------------------------------------------------------
    '// Function name        :   GetTu
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   
    '//
    '// Return value         :   tu      O   : Time unit [sec]
    '//-----------------------------------------------------------------------
    Public Function GetTu() As Double
        Return timeUnit
    End Function
    '//-----------------------------------------------------------------------
    '// Function name        :   GetNum
    '//-----------------------------------------------------------------------
    '//
    '// Description          :
    '//
    '// Return value         :   num     O   :   Number of samplings
    '//-----------------------------------------------------------------------
    Public Function GetNum() As Double
        ' The Integer count is returned as a Double.
        Return (number)
    End Function
End Class
