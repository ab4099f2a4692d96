Public Class Start
    <Fact>
    Public Sub ProgramStartCreatesMainForm()
        Using app As New AppRun()
            Dim main = app.MainForm()
            Assert.NotNull(main)
        End Using
    End Sub
End Class
