Imports System.Reflection
Imports MotorAutoSetup

''' <summary>The ways through the program's steps that several tests take.</summary>
Friend Module Steps
    ''' <summary>Starts the program and waits for its step-1 panel.</summary>
    Function StepOne(ByVal ParamArray amplifier As String()) As AppRun
        Dim app As New AppRun(amplifier)
        app.WaitStepOne()
        Return app
    End Function

    ''' <summary>Starts the program, writes the step-1 parameters and goes on to gain tuning.</summary>
    Function GainTuning(ByVal ParamArray amplifier As String()) As AppRun
        Dim app = StepOne(amplifier)
        app.Do(Sub(f) f.Btn_IniPara_Write.PerformClick())
        Dim reset = app.WaitForm(Of ResetMsgBox)()
        app.Press(reset.Button1)
        app.WaitUntil(Function() app.Do(Function(f) f.Panel_IniPara.Enabled), "the write")
        app.Do(Sub(f) f.Btn_NextPhase1.PerformClick())
        Return app
    End Function

    ''' <summary>Runs the automatic current-loop tuning and waits until its buttons come back.</summary>
    Sub AutoTune(ByVal app As AppRun)
        app.Do(Sub(f) f.Btn_CurAutoSet_Run.PerformClick())
        Assert.StartsWith("The motor works about the distance of one pole pitch.", app.Answer())
        app.WaitUntil(Function() app.Do(Function(f) f.Btn_CurAutoSet_Run.Enabled), "the tuning")
    End Sub

    ''' <summary>Tunes, writes the gains and goes on to the scale and direction step.</summary>
    Function ScaleStep(ByVal ParamArray amplifier As String()) As AppRun
        Dim app = GainTuning(amplifier)
        AutoTune(app)
        app.Do(Sub(f) f.Btn_Decide.PerformClick())
        Assert.Equal("Parameter writing completed.", app.Answer())
        app.Do(Sub(f) f.Btn_Graph_Next.PerformClick())
        Return app
    End Function

    ''' <summary>Types keys into the About box, as a maker code is entered.</summary>
    Sub Type(ByVal about As AboutBox, ByVal keys As String)
        Dim press = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
        about.BeginInvoke(Sub()
                              For Each key In keys
                                  press.Invoke(about, {New KeyPressEventArgs(key)})
                              Next
                          End Sub)
    End Sub

    ''' <summary>Switches maker mode on through the About box and closes it.</summary>
    Sub MakerMode(ByVal app As AppRun)
        app.Do(Sub(f) f.MnuHelpAbout.PerformClick())
        Dim about = app.WaitForm(Of AboutBox)()
        Type(about, "3470448")
        Assert.Equal("Enter inernal mode.", app.Answer())
        app.Press(about.OKButton)
    End Sub
End Module
