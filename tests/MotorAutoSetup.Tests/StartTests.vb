Imports MotorAutoSetup

''' <summary>The program's start with a matching, an unknown and a multi-axis amplifier.</summary>
Public Class StartTests
    <Fact>
    Public Sub StartEndsOnStepOneWithTheAmplifiersParameters()
        ' With this amplifier the title names the series and model, the axis group stays hidden
        ' and the chart starts with two series.
        Using app As New AppRun("PTUSB_TYPE=1")
            app.WaitStepOne()
            Assert.Equal("MotorAutoSetup  A6 series : AMP6S01", app.Do(Function(f) f.Text))
            Assert.Equal("3.0", app.Do(Function(f) f.P_9_06_Txtbx.Text))
            Assert.False(app.Do(Function(f) f.Grp_AxisType.Visible))
            Assert.Equal(2, app.Do(Function(f) f.ChartFFT.Series.Count))
        End Using
    End Sub

    <Fact>
    Public Sub UnknownModelCodeAsksForTheSeries()
        Using app As New AppRun("PTUSB_MODEL=XYZ100")
            Dim choice = app.WaitForm(Of FrmType)()
            ' The list is filled after the form appears, so the test waits for all three entries
            ' before selecting one.
            app.WaitUntil(Function() CInt(choice.Invoke(Function() choice.List1.Items.Count)) = 3, "the series list")
            choice.Invoke(Sub()
                              ' Choosing entry 1 puts the A6 series in the title next to the
                              ' unknown model code.
                              choice.List1.SelectedIndex = 1
                              choice.Btn_OK.PerformClick()
                          End Sub)
            app.WaitStepOne()
            Assert.Equal("MotorAutoSetup  A6 series : XYZ100", app.Do(Function(f) f.Text))
        End Using
    End Sub

    <Fact>
    Public Sub CancelledSeriesChoiceEndsTheProgram()
        Using app As New AppRun("PTUSB_MODEL=XYZ100")
            Dim choice = app.WaitForm(Of FrmType)()
            ' Cancelling the choice shows the failure message and then ends the program.
            app.Press(choice.Btn_Cancel)
            Assert.StartsWith("Failed to series setting.", app.Answer())
            Assert.True(app.Ended())
        End Using
    End Sub

    ''' <summary>
    ''' Waits for the axis form and for both of its axis names to be listed, so the caller's
    ''' SelectedIndex is valid.
    ''' </summary>
    Private Shared Function AxisDialog(ByVal app As AppRun) As FrmAxis
        Dim axis = app.WaitForm(Of FrmAxis)()
        app.WaitUntil(Function() CInt(axis.Invoke(Function() axis.Cbx_AxisName.Items.Count)) = 2, "the axis list")
        Return axis
    End Function

    <Fact>
    Public Sub MultiAxisAmplifierAsksForTheAxisAndCanChangeIt()
        Using app As New AppRun("PTUSB_TYPE=2")
            Dim axis = AxisDialog(app)
            ' At start the Cancel button is hidden, so an axis has to be chosen before step 1
            ' appears.
            Assert.False(axis.Btn_Cancel.Visible)
            axis.Invoke(Sub()
                            axis.Cbx_AxisName.SelectedIndex = 1
                            axis.Btn_OK.PerformClick()
                        End Sub)
            app.WaitStepOne()
            Assert.Equal("Axis-B", app.Do(Function(f) f.AxisType_Lbl.Text))
            Assert.EndsWith(": Axis-B", app.Do(Function(f) f.Text))

            app.Do(Sub(f) f.Btn_AxisType_Change.PerformClick())
            axis = AxisDialog(app)
            axis.Invoke(Sub()
                            axis.Cbx_AxisName.SelectedIndex = 0
                            axis.Btn_OK.PerformClick()
                        End Sub)
            ' The label changes only after the dialog closes, so the test waits for it instead of
            ' reading it at once.
            app.WaitUntil(Function() app.Do(Function(f) f.AxisType_Lbl.Text) = "Axis-A", "axis A")
            Assert.EndsWith(": Axis-A", app.Do(Function(f) f.Text))
        End Using
    End Sub

    <Fact>
    Public Sub RefusedLockIsReportedAtStart()
        Using app As New AppRun("PTUSB_FAIL=lock")
            ' The refused lock is reported by the message box, checked through app.Answer.
            Assert.Equal("Execution right error.", app.Answer())
        End Using
    End Sub
End Class
