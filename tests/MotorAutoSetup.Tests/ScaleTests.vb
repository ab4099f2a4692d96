Imports MotorAutoSetup

''' <summary>The scale and direction set-up of step 3 and the finish.</summary>
Public Class ScaleTests
    ''' <summary>
    ''' app.Answer returns the text of the next message box; the warning shown before the run must
    ''' come up first.
    ''' </summary>
    Private Shared Sub Run(ByVal app As AppRun)
        app.Do(Sub(f) f.Btn_AutoDirRun.PerformClick())
        Assert.StartsWith("The motor may run for a distance of one poll.", app.Answer())
    End Sub

    ''' <summary>
    ''' The "Finish." message comes before the ResultParam form, so the form is waited for only
    ''' after that message has been answered.
    ''' </summary>
    Private Shared Function Finish(ByVal app As AppRun) As ResultParam
        Assert.Equal("Finish.", app.Answer())
        Return app.WaitForm(Of ResultParam)()
    End Function

    ''' <summary>
    ''' Closing the result raises a reset box whose Label1 is read through Invoke because the box
    ''' belongs to the UI thread; the set-up is over once the Run button is enabled again.
    ''' </summary>
    Private Shared Sub CloseResult(ByVal app As AppRun, ByVal result As ResultParam)
        app.Press(result.Button1)
        Dim reset = app.WaitForm(Of ResetMsgBox)()
        Assert.False(CBool(reset.Invoke(Function() reset.Label1.Visible)))
        app.Press(reset.Button1)
        app.WaitUntil(Function() app.Do(Function(f) f.Btn_AutoDirRun.Enabled), "the end of the set-up")
    End Sub

    <Fact>
    Public Sub SetUpFindsTheDirectionsAndPoleAndShowsBeforeAndAfter()
        ' The values given to AppRun here are expected back in TbxRcvScale1 ("3") and TbxRcvScale3
        ' ("60"), with both directions reported as Reverse.
        Using app = Steps.ScaleStep("PTUSB_SCALE_DIR=3", "PTUSB_POLE=60")
            Assert.Equal(Color.LightGreen, app.Do(Function(f) f.Lbl_Step3.BackColor))
            Run(app)
            Dim result = Finish(app)
            Assert.Equal("3", app.Do(Function(f) f.TbxRcvScale1.Text))
            Assert.Equal("60", app.Do(Function(f) f.TbxRcvScale3.Text))
            Assert.Equal("Scale direction : Reverse", app.Do(Function(f) f.Lbl_scale_direction.Text))
            Assert.Equal("CS direction : Reverse", app.Do(Function(f) f.Lbl_cs_direction.Text))
            Assert.Equal(Color.LightGreen, app.Do(Function(f) f.Lbl_Finish.BackColor))
            Assert.Equal("3", CStr(result.Invoke(Function() result.TbxRcvScale1_Af.Text)))
            ' The result's P_9_13 value must match the proportional gain shown in step 2.
            Assert.Equal(app.Do(Function(f) f.Txtbx_Cur_prop_gain2.Text), CStr(result.Invoke(Function() result.P_9_13_Txtbx_Af.Text)))
            CloseResult(app, result)

            ' After the finish, Previous goes back to the step-2 panel with the graph showing.
            app.Do(Sub(f) f.Btn_Scale_Previous.PerformClick())
            Assert.Equal(Color.LightGreen, app.Do(Function(f) f.Lbl_Step2.BackColor))
            Assert.True(app.Do(Function(f) f.Panel_Graph_Result.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub StopEndsTheSetUpWithoutResult()
        Using app = Steps.ScaleStep()
            Run(app)
            ' Stop is a checkable button; the program unchecks it itself once the run has stopped,
            ' and the finish label stays gray.
            app.Do(Sub(f) f.Btn_AutoDirStop.Checked = True)
            app.WaitUntil(Function() app.Do(Function(f) f.Btn_AutoDirRun.Enabled), "the stop")
            Assert.False(app.Do(Function(f) f.Btn_AutoDirStop.Checked))
            Assert.Equal(Color.DarkGray, app.Do(Function(f) f.Lbl_Finish.BackColor))
        End Using
    End Sub

    <Fact>
    Public Sub FailedSetUpIsRetriedWithLargerStopPulsesThenReported()
        Using app = Steps.ScaleStep("PTUSB_FAIL=dir:2")
            Run(app)
            ' The run fails with the four extra values of the report; the Run button must be
            ' usable again and the finish label stays gray.
            Assert.Equal("Abnormal termination." & vbCrLf & "More information = 2,2,2,2", app.Answer())
            Assert.True(app.Do(Function(f) f.Btn_AutoDirRun.Enabled))
            Assert.Equal(Color.DarkGray, app.Do(Function(f) f.Lbl_Finish.BackColor))

            ' Removing the variable from the test process lets the second run on the same program
            ' end normally.
            Environment.SetEnvironmentVariable("PTUSB_FAIL", Nothing)
            Run(app)
            CloseResult(app, Finish(app))
        End Using
    End Sub

    <Fact>
    Public Sub ConfigPanelsAndOptionsBehaveAsWritten()
        Using app = Steps.ScaleStep()
            app.Do(Sub(f) f.Btn_direction_config.PerformClick())
            Assert.True(app.Do(Function(f) f.Panel_direction_config.Visible))
            ' Each short-distance option sets the CS change amount: 360 for the first, 180 for the
            ' second.
            app.Do(Sub(f) f.Rdobtn_short1.Checked = True)
            Assert.Equal(360D, app.Do(Function(f) f.NudSndScale4.Value))
            app.Do(Sub(f) f.Rdobtn_short2.Checked = True)
            Assert.Equal(180D, app.Do(Function(f) f.NudSndScale4.Value))
            app.Do(Sub(f) f.chkbx_AutoSetStopPulse.Checked = Not f.chkbx_AutoSetStopPulse.Checked)
            ' Toggling automatic stop pulses must leave NudSndScale3 enabled exactly when the box
            ' is unchecked.
            Assert.NotEqual(app.Do(Function(f) f.chkbx_AutoSetStopPulse.Checked), app.Do(Function(f) f.NudSndScale3.Enabled))
            app.Do(Sub(f)
                       ' 100 is outside 180 to 720 and is not 0, so moving the focus away raises
                       ' the range message.
                       f.NudSndScale4.Value = 100
                       f.ActiveControl = f.NudSndScale4
                       f.ActiveControl = f.Btn_back_direction
                   End Sub)
            Assert.Equal("[Amount of CS change] range of 180 to 720 or 0. ", app.Answer())
            app.Do(Sub(f) f.Btn_back_direction.PerformClick())
            Assert.True(app.Do(Function(f) f.Panel_ScaleComutation.Visible))
        End Using
    End Sub

    ''' <summary>
    ''' Selects the motor type and resolution, writes them, and dismisses the reset box that follows
    ''' a write.
    ''' </summary>
    Private Shared Sub WriteStepOne(ByVal app As AppRun, ByVal motorType As Integer, ByVal resolution As String)
        app.WaitStepOne()
        app.Do(Sub(f)
                   f.P_9_00_Cmbox.SelectedIndex = motorType
                   f.P_9_01_Txtbx.Text = resolution
                   f.Btn_IniPara_Write.PerformClick()
               End Sub)
        Dim reset = app.WaitForm(Of ResetMsgBox)()
        app.Press(reset.Button1)
    End Sub

    <Fact>
    Public Sub ResultShowsEachSideInTheLayoutOfItsMotorType()
        ' These hold the amplifier's own type and resolution; if the first AppRun fails before
        ' reading them, the Finally writes back index 1 and an empty resolution.
        Dim linear = 1, resolution = ""
        Try
            Using app As New AppRun()
                app.WaitStepOne()
                ' The original settings are read before anything is written, so that the Finally
                ' can restore them for later tests even when an assertion fails.
                linear = app.Do(Function(f) f.P_9_00_Cmbox.SelectedIndex)
                resolution = app.Do(Function(f) f.P_9_01_Txtbx.Text)
                WriteStepOne(app, 2, "100000")
                app.Do(Sub(f) f.Btn_NextPhase1.PerformClick())
                Steps.AutoTune(app)
                app.Do(Sub(f) f.Btn_Decide.PerformClick())
                ' Takes the write-completed message without checking it.
                app.Answer()
                app.Do(Sub(f) f.Btn_Graph_Next.PerformClick())
                Run(app)
                Dim result = Finish(app)
                ' The labels are read inside result.Invoke; the before side keeps the mm/s layout,
                ' while the after side shows r/min and the 100000 just written.
                Dim units = Function(r As ResultParam) {r.P_9_10_UnitLbl.Text, r.P_9_10_UnitLbl_Af.Text, r.P_9_01_Txtbx_Af.Text}
                Assert.Equal({"mm/s", "r/min", "100000"}, CType(result.Invoke(Function() units(result)), String()))
                CloseResult(app, result)
            End Using
        Finally
            ' A fresh program is started because the one above has already been disposed.
            Using app As New AppRun()
                WriteStepOne(app, linear, resolution)
            End Using
        End Try
    End Sub
End Class
