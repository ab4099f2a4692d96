Imports MotorAutoSetup

''' <summary>The step-1 parameter boxes, reading and writing them.</summary>
Public Class ParameterTests
    ''' <summary>
    ''' Moves the focus into the box and then onto the Read button, which makes the box run its
    ''' leave handling; the second, empty Do is one more round trip through app.Do before the caller
    ''' reads the box.
    ''' </summary>
    Private Shared Sub Leave(ByVal app As AppRun, ByVal box As Func(Of FrmMain, Control))
        app.Do(Sub(f)
                   f.ActiveControl = box(f)
                   f.ActiveControl = f.Btn_IniPara_Read
               End Sub)
        app.Do(Function(f) True)
    End Sub

    <Fact>
    Public Sub BoxesKeepOnlyDigitsAndLimitTheValueOnLeave()
        Using app = Steps.StepOne()
            ' Characters that are not digits are dropped as the text changes, so "1x2.5kg" becomes
            ' "12.5"; leaving the box then formats it to two decimals, giving "12.50".
            app.Do(Sub(f) f.P_9_04_Txtbx.Text = "1x2.5kg")
            Assert.Equal("12.5", app.Do(Function(f) f.P_9_04_Txtbx.Text))
            Leave(app, Function(f) f.P_9_04_Txtbx)
            Assert.Equal("12.50", app.Do(Function(f) f.P_9_04_Txtbx.Text))

            app.Do(Sub(f) f.P_0_13_Txtbx.Text = "99999")
            Leave(app, Function(f) f.P_0_13_Txtbx)
            ' The expected limit is the raw Max of entry 11 scaled by its decimal places, for
            ' example Max 5000 with DecP 1 gives 500.
            Dim max = app.Do(Function(f) f.SndPara_ini(11).Max / 10 ^ f.SndPara_ini(11).DecP)
            Assert.Equal(max, CDbl(app.Do(Function(f) f.P_0_13_Txtbx.Text)))
        End Using
    End Sub

    <Fact>
    Public Sub MotorTypeSwitchesLabelsAndUnits()
        Using app = Steps.StepOne()
            ' Index 2 gives the r/min unit, shows P_9_03 and hides P_9_02; index 1 switches the
            ' units to mm/s and N and hides P_9_03 again.
            app.Do(Sub(f) f.P_9_00_Cmbox.SelectedIndex = 2)
            Assert.Equal("r/min", app.Do(Function(f) f.P_9_10_UnitLbl.Text))
            Assert.True(app.Do(Function(f) f.P_9_03_Txtbx.Visible))
            Assert.False(app.Do(Function(f) f.P_9_02_Txtbx.Visible))
            app.Do(Sub(f) f.P_9_00_Cmbox.SelectedIndex = 1)
            Assert.Equal("mm/s", app.Do(Function(f) f.P_9_10_UnitLbl.Text))
            Assert.Equal("N", app.Do(Function(f) f.P_9_05_UnitLbl.Text))
            Assert.False(app.Do(Function(f) f.P_9_03_Txtbx.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub ReadShowsTheAmplifiersValuesAgain()
        Using app = Steps.StepOne()
            Dim before = app.Do(Function(f) f.P_9_07_Txtbx.Text)
            ' The typed "1" is never written, so Read must bring back the value held in the
            ' amplifier.
            app.Do(Sub(f) f.P_9_07_Txtbx.Text = "1")
            app.Do(Sub(f) f.Btn_IniPara_Read.PerformClick())
            Assert.Equal(before, app.Do(Function(f) f.P_9_07_Txtbx.Text))

            Dim weight = app.Do(Function(f) f.P_9_04_Txtbx.Text)
            Dim culture = Threading.Thread.CurrentThread.CurrentCulture
            ' Under de-DE the comma is the decimal separator; the weight must still read back
            ' unchanged, and the Finally restores the test thread's culture for the tests that
            ' follow.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Try
                app.Do(Sub(f) f.Btn_IniPara_Read.PerformClick())
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
            End Try
            Assert.Equal(weight, app.Do(Function(f) f.P_9_04_Txtbx.Text))
        End Using
    End Sub

    <Fact>
    Public Sub WriteStoresTheValuesInTheAmplifier()
        Using app = Steps.StepOne()
            Dim before = app.Do(Function(f) f.P_9_10_Txtbx.Text)
            ' CInt needs before to hold an integer; adding 100 makes a value that differs from
            ' what the amplifier held at the start.
            Dim written = CStr(CInt(before) + 100)
            app.Do(Sub(f) f.P_9_10_Txtbx.Text = written)
            app.Do(Sub(f) f.Btn_IniPara_Write.PerformClick())
            Dim reset = app.WaitForm(Of ResetMsgBox)()
            ' After a step-1 write the reset box shows Label1; after the final result it is hidden
            ' (see CloseResult).
            Assert.True(reset.Label1.Visible)
            app.Press(reset.Button1)
            ' The box is set back before Read, so seeing written afterwards shows that the value
            ' came from the amplifier and not from the box.
            app.Do(Sub(f) f.P_9_10_Txtbx.Text = before)
            app.Do(Sub(f) f.Btn_IniPara_Read.PerformClick())
            Assert.Equal(written, app.Do(Function(f) f.P_9_10_Txtbx.Text))
        End Using
    End Sub

    <Fact>
    Public Sub PolePitchChoiceSwitchesBetweenPr902AndPr930()
        Using app = Steps.StepOne()
            ' Unchecking enables P_9_30 and disables P_9_02, resetting it to "0.00"; checking
            ' again reverses this and resets P_9_30 to "0".
            app.Do(Sub(f) f.chkbx_set_pole_pitch_sel.Checked = False)
            Assert.True(app.Do(Function(f) f.P_9_30_Txtbx.Enabled))
            Assert.False(app.Do(Function(f) f.P_9_02_Txtbx.Enabled))
            Assert.Equal("0.00", app.Do(Function(f) f.P_9_02_Txtbx.Text))
            app.Do(Sub(f) f.chkbx_set_pole_pitch_sel.Checked = True)
            Assert.False(app.Do(Function(f) f.P_9_30_Txtbx.Enabled))
            Assert.True(app.Do(Function(f) f.P_9_02_Txtbx.Enabled))
            Assert.Equal("0", app.Do(Function(f) f.P_9_30_Txtbx.Text))
        End Using
    End Sub
End Class
