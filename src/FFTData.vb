''' <summary>
''' Holds two channels of frequency-domain values in a 2 x number array, together with the sampling
''' time unit, and maps each bin index to a frequency in hertz. The constructor sizes the array and
''' zeroes it. SetData and GetData then write and read single cells, and both ignore any channel
''' other than 0 or 1 and any index outside 0 to number-1. GetFreq uses the same tu and num given at
''' construction, so one pair of arguments sets both the storage size and the frequency scale.
''' </summary>
Public Class FFTData
    Private timeUnit As Double
    Private number As Integer
    Private type As Integer

    ''' <summary>
    ''' Indexed as (channel, bin). Because it is public, code that writes to it directly bypasses
    ''' the range checks in SetData and GetData.
    ''' </summary>
    Public data(,) As Double

    '//-----------------------------------------------------------------------
    '// Function name        :   Constructor
    '//-----------------------------------------------------------------------
    '//
    '// Description          :
    '//
    '// Argument             :   num     I   :   Number
    '//-----------------------------------------------------------------------
    Public Sub New(ByVal tu As Double, ByVal num As Integer)
        timeUnit = tu
        number = num
        type = 0

        ' When num is zero or less, the array stays Nothing. The loop below then runs no
        ' iterations, and SetData and GetData reject every index, so nothing ever touches the
        ' unallocated array.
        If number > 0 Then
            ReDim data(1, number - 1)
        End If


        Dim i As Integer

        ' Every bin of both channels starts at zero, so an entry that was never set reads back as
        ' 0, which is the same value GetData returns for a rejected request.
        For i = 0 To num - 1
            data(0, i) = 0
            data(1, i) = 0
        Next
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
        ' Out-of-range writes are dropped without an error, so a caller cannot tell a rejected
        ' write from a stored one.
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

        Return 0
    End Function
    '//-----------------------------------------------------------------------
    '// Function name        :   GetFreq
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   
    '//
    '// Argument             :   i   I   :   Index
    '//
    '// Return value         :   d   O   :   Frequency [Hz]
    '//-----------------------------------------------------------------------
    Public Function GetFreq(ByVal i As Integer) As Double
        If i >= 0 And i <= number - 1 Then
            ' Bin i maps to i/(timeUnit*number) Hz, and / always yields a Double. For example,
            ' tu=0.001 and num=1024 give 0.9765625 Hz per bin, so i=512 gives 500 Hz.
            Return (i / timeUnit / number)
        End If

    End Function
    '//-----------------------------------------------------------------------
    '// Function name        :   GetNum
    '//-----------------------------------------------------------------------
    '//
    '// Description          :
    '//
    '// Return value         :   num     O   :   Number of samplings
    '//-----------------------------------------------------------------------
    Public Function GetNum() As Integer
        Return number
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
    '// Function name        :   SetTp
    '//-----------------------------------------------------------------------
    '//
    '// Description          :
    '//
    '// Argument             :   tp      I   :   Type
    '//-----------------------------------------------------------------------
    Public Sub SetTp(ByVal tp As Integer)
        type = tp
    End Sub
    '//-----------------------------------------------------------------------
    '// Function name        :   GetTp
    '//-----------------------------------------------------------------------
    '//
    '// Description          :
    '//-----------------------------------------------------------------------
    Public Function GetTp() As Integer
        Return 1
    End Function
End Class
