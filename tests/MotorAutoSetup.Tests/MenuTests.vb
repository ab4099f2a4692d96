Imports System.IO
Imports MotorAutoSetup

''' <summary>The File and Help menus.</summary>
Public Class MenuTests
    <Fact>
    Public Sub SaveDataWritesTheFileOfTheDialog()
        ' Filled inside the dialog's Invoke so the combo box is read on the thread that owns it,
        ' and kept outside the Using so the file can still be read and deleted after the program
        ' has closed.
        Dim saved As String = Nothing
        Using app = Steps.StepOne()
            app.Do(Sub(f) f.Mnu_SaveData.PerformClick())
            Dim dialog = app.WaitForm(Of Form)(True, Function(f) f.GetType().Name = "DialogForm")
            dialog.Invoke(Sub()
                              ' The name is taken from the last control whose type is exactly
                              ' ComboBox (the Is check leaves out derived combo types) and joined
                              ' to the test's base directory, which is where the test then expects
                              ' the file.
                              saved = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, dialog.Controls.OfType(Of ComboBox)().Last(Function(c) c.GetType() Is GetType(ComboBox)).Text)
                              dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                          End Sub)
            ' Both conditions are needed: the file must exist and the main form must be visible
            ' again before its lines are read.
            app.WaitUntil(Function() File.Exists(saved) AndAlso app.Do(Function(f) f.Visible), "the saved file")
        End Using
        ' The proposed name must be exactly fourteen digits followed by .csv.
        Assert.Matches("^[0-9]{14}\.csv$", Path.GetFileName(saved))
        Dim lines = File.ReadAllLines(saved)
        Assert.StartsWith("MotorAutoSetUp  Version", lines(0))
        Assert.Contains("AMP6S01", lines(0))
        ' Index 11 is the twelfth line of the file, where the Pr.910 row is expected.
        Assert.StartsWith("Pr.910 = ,", lines(11))
        Assert.Equal(4096, lines.Count(Function(l) l.StartsWith("FREQ DATA,")))
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub AboutShowsVersionsAndSwitchesMakerMode()
        Using app = Steps.StepOne()
            app.Do(Sub(f) f.MnuHelpAbout.PerformClick())
            Dim about = app.WaitForm(Of AboutBox)()
            app.WaitUntil(Function() CStr(about.Invoke(Function() about.LabelDllName.Text)).StartsWith("fft.dll"), "the about box")
            Dim names = CStr(about.Invoke(Function() about.LabelDllName.Text))
            Dim versions = CStr(about.Invoke(Function() about.LabelDllVersion.Text))
            Assert.Equal({"fft.dll", "PTUsbDrvIF.dll", "SeriesType.DEF5"}, names.Split({vbCrLf}, StringSplitOptions.None))
            Assert.StartsWith(" Version 1.0.0", versions)
            Assert.EndsWith(" Version 1.0", versions)

            ' Steps.Type posts the keys with BeginInvoke and returns at once, so app.Answer can
            ' take the message box that the key handling opens.
            Steps.Type(about, "123470448")
            Assert.Equal("Enter inernal mode.", app.Answer())
            Assert.StartsWith("MotorAutoSetup(Maker mode)  ", app.Do(Function(f) f.Text))
            Steps.Type(about, "0000000")
            Assert.Equal("Enter normal mode.", app.Answer())
            Assert.StartsWith("MotorAutoSetup  ", app.Do(Function(f) f.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ExitReleasesTheAmplifier()
        Using app = Steps.StepOne()
            Dim main = app.MainForm()
            app.Do(Sub(f) f.MnuFileExit.PerformClick())
            Assert.True(app.Ended())
            ' The form is captured before Exit so that its Usb object can still be asked for its
            ' state after the program has ended.
            Assert.Equal(IntPtr.Zero, main.Usb.ConnectionState())
        End Using
    End Sub
End Class
