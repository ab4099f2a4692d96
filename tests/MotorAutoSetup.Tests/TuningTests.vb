Imports MotorAutoSetup

''' <summary>The current-loop gain tuning of step 2.</summary>
Public Class TuningTests
    <Fact>
    Public Sub NextLeadsToGainTuningAndPreviousBack()
        Using app = Steps.GainTuning()
            ' GainTuning must leave step 2 lit, with the graph panel replacing the parameter
            ' panel.
            Assert.Equal(Color.LightGreen, app.Do(Function(f) f.Lbl_Step2.BackColor))
            Assert.True(app.Do(Function(f) f.Panel_Graph_Result.Visible))
            Assert.False(app.Do(Function(f) f.Panel_IniPara.Visible))
            app.Do(Sub(f) f.Btn_Graph_Previous.PerformClick())
            Assert.Equal(Color.LightGreen, app.Do(Function(f) f.Lbl_Step1.BackColor))
            Assert.True(app.Do(Function(f) f.Panel_IniPara.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub NextNeedsTheParametersWritten()
        Using app As New AppRun()
            app.WaitStepOne()
            ' Next is refused while the step-1 parameters are unwritten, and the parameter panel
            ' stays in view.
            app.Do(Sub(f) f.Btn_NextPhase1.PerformClick())
            Assert.Equal("Please press the write button.", app.Answer())
            Assert.True(app.Do(Function(f) f.Panel_IniPara.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub AlarmOnTheAmplifierKeepsStepOne()
        Using app = Steps.GainTuning("PTUSB_ALARM=16")
            ' With this alarm set, the message appears on Next and the program stays on step 1.
            Assert.Equal("Check the error occurrence on the driver.", app.Answer())
            Assert.True(app.Do(Function(f) f.Panel_IniPara.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub AutoTuningMeasuresTheWindingAndSetsTheGains()
        Using app = Steps.GainTuning("PTUSB_MOTOR=2,3")
            Steps.AutoTune(app)
            ' The accepted ranges are 10 % either side of 2 and 3, the two values given to AppRun.
            Assert.InRange(CDbl(app.Do(Function(f) f.txtbx_r.Text)), 1.8, 2.2)
            Assert.InRange(CDbl(app.Do(Function(f) f.txtbx_inductance.Text)), 2.7, 3.3)
            Assert.True(CInt(app.Do(Function(f) f.Txtbx_Cur_prop_gain2.Text)) > 0)
            Assert.True(CInt(app.Do(Function(f) f.Txtbx_Cur_inte_gain2.Text)) > 0)
            ' Series 1 of the step-response chart must hold 1024 points.
            Assert.Equal(1024, app.Do(Function(f) f.ChartFFT.Series(1).Points.Count))
        End Using
    End Sub

    <Fact>
    Public Sub FailedMeasurementIsAnalysedAndReported()
        Using app = Steps.GainTuning("PTUSB_FAIL=fft")
            app.Do(Sub(f) f.Btn_CurAutoSet_Run.PerformClick())
            ' The first answer takes the warning shown before the run (as in Steps.AutoTune); the
            ' second is the error report.
            app.Answer()
            Dim report = app.Answer()
            Assert.Contains("ErrorNo11:Current is saturated.", report)
            app.WaitUntil(Function() app.Do(Function(f) f.Btn_CurAutoSet_Run.Enabled), "the buttons")
            ' After a failed run, Decide stays disabled, so no gains can be written.
            Assert.False(app.Do(Function(f) f.Btn_Decide.Enabled))
        End Using
    End Sub

    ''' <summary>Samples from the command's rise until the measured current reaches 90 % of it.</summary>
    Private Shared Function RiseTime(ByVal app As AppRun) As Integer
        Return app.Do(Function(f)
                          Dim wave = CType(GetType(FrmMain).GetField("m_wdLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), WaveData)
                          Dim samples = Enumerable.Range(0, CInt(wave.GetNum()))
                          ' The command's peak, taken from channel 1, is the reference; the result
                          ' subtracts the first sample where channel 1 reaches 90 % of it from the
                          ' first where channel 0 does, for example 25 − 10 = 15. First throws if
                          ' either channel never reaches that level.
                          Dim command = samples.Max(Function(i) wave.GetData(1, i))
                          Return samples.First(Function(i) wave.GetData(0, i) >= 0.9 * command) - samples.First(Function(i) wave.GetData(1, i) >= 0.9 * command)
                      End Function)
    End Function

    <Fact>
    Public Sub ManualTuningMeasuresTheStepWithTheGainsTyped()
        Using app = Steps.GainTuning()
            Steps.AutoTune(app)
            Dim tuned = RiseTime(app)
            app.Do(Sub(f) f.Chkbx_Manual_Gain_Enable.Checked = True)
            Assert.True(app.Do(Function(f) f.Grp_Manual_GainTune.Enabled))
            ' A ratio of 10 sets gain2 to a tenth of the tuned gain, with CInt rounding; for
            ' example 1234 gives 123.
            app.Do(Sub(f) f.NumericUpDown1.Value = 10)
            Assert.Equal(CInt(CInt(app.Do(Function(f) f.Txtbx_Cur_prop_gain.Text)) / 10), CInt(app.Do(Function(f) f.Txtbx_Cur_prop_gain2.Text)))
            app.Do(Sub(f) f.Btn_Hakei_Sokutei.PerformClick())
            app.Answer()
            app.WaitUntil(Function() app.Do(Function(f) f.Btn_Hakei_Sokutei.Enabled), "the step measurement")
            ' The lower gain must give a slower rise than the automatic tuning did.
            Assert.True(RiseTime(app) > tuned)

            ' A proportional gain of 0 is refused with a message, and no measurement is made.
            app.Do(Sub(f) f.Txtbx_Cur_prop_gain2.Text = "0")
            app.Do(Sub(f) f.Btn_Hakei_Sokutei.PerformClick())
            Assert.Equal("Gain Tuning is not complete successfully.", app.Answer())
        End Using
    End Sub

    <Fact>
    Public Sub FailedStepMeasurementInMakerModeCanBeRepeated()
        Using app = Steps.GainTuning()
            Steps.AutoTune(app)
            ' Maker mode is switched on before the failure is set in the test process for the step
            ' measurement.
            Steps.MakerMode(app)
            app.Do(Sub(f) f.Chkbx_Manual_Gain_Enable.Checked = True)
            Environment.SetEnvironmentVariable("PTUSB_FAIL", "step")
            app.Do(Sub(f) f.Btn_Hakei_Sokutei.PerformClick())
            app.Answer()
            Assert.Contains("ErrorNo", app.Answer())
            ' Both the measure button and the manual checkbox have to come back, so the
            ' measurement can be repeated.
            app.WaitUntil(Function() app.Do(Function(f) f.Btn_Hakei_Sokutei.Enabled And f.Chkbx_Manual_Gain_Enable.Enabled), "the buttons")
        End Using
    End Sub

    <Fact>
    Public Sub GainsMustBeWrittenBeforeTheScaleStep()
        Using app = Steps.GainTuning()
            ' The checks come in order: before tuning Next asks for an estimate, after tuning it
            ' asks for the write, and only after Decide does it reach step 3.
            app.Do(Sub(f) f.Btn_Graph_Next.PerformClick())
            Assert.Equal("Please estimate the gain.", app.Answer())
            Steps.AutoTune(app)
            app.Do(Sub(f) f.Btn_Graph_Next.PerformClick())
            Assert.Equal("Please press the write button.", app.Answer())
            app.Do(Sub(f) f.Btn_Decide.PerformClick())
            Assert.Equal("Parameter writing completed.", app.Answer())
            app.Do(Sub(f) f.Btn_Graph_Next.PerformClick())
            Assert.Equal(Color.LightGreen, app.Do(Function(f) f.Lbl_Step3.BackColor))
        End Using
    End Sub

    <Fact>
    Public Sub GraphsShowTheStepAndTheFrequencyResponse()
        Using app = Steps.GainTuning()
            Steps.AutoTune(app)
            Assert.Equal("Current step response", app.Do(Function(f) f.ChartFFT.Titles("Title").Text))
            ' The annotation stays hidden until its checkbox is ticked.
            Assert.False(app.Do(Function(f) f.ChartFFT.Annotations(0).Visible))
            app.Do(Sub(f) f.chkbx_cmt_visible2.Checked = True)
            Assert.True(app.Do(Function(f) f.ChartFFT.Annotations(0).Visible))
            app.Do(Sub(f) f.btn_FullView.PerformClick())

            Steps.MakerMode(app)
            ' This navigation is done in maker mode; it switches the chart to the frequency
            ' response, with Gain and Phase series of 4095 points each.
            app.Do(Sub(f) f.btn_2nd_previous.PerformClick())
            Assert.Equal("Current loop frequency response", app.Do(Function(f) f.ChartFFT.Titles("Title").Text))
            Assert.Equal("Phase [deg]", app.Do(Function(f) f.ChartFFT.Titles("Y2Axis").Text))
            Assert.Equal({"Gain", "Phase"}, app.Do(Function(f) f.ChartFFT.Series.Select(Function(s) s.Name).ToArray()))
            Assert.Equal(4095, app.Do(Function(f) f.ChartFFT.Series(0).Points.Count))
        End Using
    End Sub

    <Fact>
    Public Sub TooLowACurrentIsReported()
        Using app = Steps.GainTuning()
            ' A command of 2 is expected to end the run with the low-current error, which is the
            ' second message after the warning.
            app.Do(Sub(f) f.NumUD_Cul_cmd.Value = 2)
            app.Do(Sub(f) f.Btn_CurAutoSet_Run.PerformClick())
            app.Answer()
            Assert.Contains("ErrorNo17:Current output is low.", app.Answer())
        End Using
    End Sub

    <Fact>
    Public Sub SlowWindingLowersTheTuningRatioToTheVoltageAvailable()
        Using app = Steps.GainTuning("PTUSB_MOTOR=4,40")
            Steps.AutoTune(app)
            Dim ratio = app.Do(Function(f) f.NumericUpDown1.Value)
            ' The ratio is a Decimal; it must be lowered to 29 or less but stay at least 1.
            Assert.InRange(ratio, 1D, 29D)
            ' gain2 equals the tuned gain times the ratio over 100, for example 500 × 20 / 100 =
            ' 100.
            Assert.Equal(CInt(CInt(app.Do(Function(f) f.Txtbx_Cur_prop_gain.Text)) * ratio / 100), CInt(app.Do(Function(f) f.Txtbx_Cur_prop_gain2.Text)))
        End Using
    End Sub
End Class
