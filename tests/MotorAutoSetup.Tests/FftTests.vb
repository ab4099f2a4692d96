Imports System.Numerics
Imports System.Reflection
Imports MotorAutoSetup

''' <summary>The numerical library as the program calls it: the FFT analysis.</summary>
Public Class FftTests
    ''' <summary>
    ''' A captured frame of a first-order lag (corner at bin 50) driven by a periodic random bit
    ''' sequence: each word holds the response in its upper bits and the excitation bit in bit 0.
    ''' </summary>
    <Fact>
    Public Sub ExecFftFindsTheGainAndPhaseOfAFirstOrderLag()
        Const N As Integer = 4096
        Dim pole = Math.Exp(-2 * Math.PI * 50 / N)
        Using app As New AppRun()
            app.WaitStepOne()
            Dim fft = app.Do(Function(f)
                                 Dim field = Function(name As String) GetType(FrmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
                                 field("PN_V").SetValue(f, 283)
                                 field("Arms").SetValue(f, 3.0)
                                 f.MakerMode = True
                                 f.Txtbx_FftMaterial3.Text = "0"
                                 f.RD.Trq = 300
                                 f.RD.Off = 0
                                 Dim random As New Random(1)
                                 Dim bits = Enumerable.Range(0, N).Select(Function(i) random.Next(2)).ToArray()
                                 Dim y As Double = 0
                                 For pass = 0 To 1
                                     For i = 0 To N - 1
                                         If pass = 1 Then f.RD.RBuf(i) = CShort((CInt(Math.Round(y)) << 1) Or bits(i))
                                         y = pole * y + (1 - pole) * 10 * (300 * (2 * bits(i) - 1))
                                     Next
                                 Next
                                 GetType(FrmMain).GetMethod("ExecFFT", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                                 Return CType(field("m_fdLoad").GetValue(f), FFTData)
                             End Function)
            ' The program adds back the phase of the one-sample delay between excitation and response.
            Dim lag = Function(k As Integer) 1 / (1 - pole * Complex.FromPolarCoordinates(1, -2 * Math.PI * k / N))
            For Each k In {20, 50, 150}
                Assert.InRange(fft.data(0, k) - fft.data(0, 2) - 20 * Math.Log10(lag(k).Magnitude / lag(2).Magnitude), -0.3, 0.3)
                Assert.InRange(fft.data(1, k) - lag(k).Phase * 180 / Math.PI, -2.0, 2.0)
            Next
        End Using
    End Sub
End Class
