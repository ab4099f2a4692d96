Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's own start (My.MyApplication) on a thread of its own, from a folder not its own,
''' and lets a test act on its forms from outside: Do runs code on the program's thread, and Answer
''' waits for the next message box, returns its text and presses one of its buttons.
''' The amplifier stand-in reads its settings from the environment when the program connects.
''' </summary>
Friend Class AppRun
    Implements IDisposable

    Private Const TimeoutMs As Integer = 20000
    Private ReadOnly runner As Thread
    Private Shared stale As New List(Of Form)
    Public Failure As Exception

    Public Sub New(ParamArray amplifier As String())
        For Each name In Environment.GetEnvironmentVariables().Keys.Cast(Of String)().Where(Function(n) n.StartsWith("PTUSB_")).ToList()
            Environment.SetEnvironmentVariable(name, Nothing)
        Next
        For Each setting In amplifier
            Dim pair = setting.Split("="c)
            Environment.SetEnvironmentVariable(pair(0), pair(1))
        Next
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        stale = Application.OpenForms.Cast(Of Form)().ToList()
        runner = New Thread(Sub()
                                Try
                                    MotorAutoSetup.My.MyApplication.Main(New String() {})
                                Catch ex As Exception
                                    Failure = ex
                                End Try
                            End Sub)
        runner.SetApartmentState(ApartmentState.STA)
        runner.IsBackground = True
        runner.Start()
    End Sub

    ''' <summary>Waits for an open form of type T (and for its window), or fails the test.</summary>
    Public Function WaitForm(Of T As Form)(Optional ByVal visible As Boolean = True) As T
        Dim found As T = Nothing
        WaitUntil(Function()
                      found = OpenForms().OfType(Of T)().FirstOrDefault(Function(f) f.IsHandleCreated AndAlso (f.Visible OrElse Not visible))
                      Return found IsNot Nothing
                  End Function, GetType(T).Name)
        Return found
    End Function

    ''' <summary>Waits until the program's start has ended on its enabled step-1 panel.</summary>
    Public Sub WaitStepOne()
        WaitUntil(Function() [Do](Function(f) f.Panel_IniPara.Enabled), "step 1")
    End Sub

    Public Function MainForm() As MotorAutoSetup.FrmMain
        Return WaitForm(Of MotorAutoSetup.FrmMain)()
    End Function

    ''' <summary>Runs the code on the program's thread; a Sub returns once it ends or opens a dialog.</summary>
    Public Function [Do](Of R)(ByVal code As Func(Of MotorAutoSetup.FrmMain, R)) As R
        Dim main = WaitForm(Of MotorAutoSetup.FrmMain)(False)
        Return CType(main.Invoke(code, main), R)
    End Function

    Public Sub [Do](ByVal code As Action(Of MotorAutoSetup.FrmMain))
        Dim main = WaitForm(Of MotorAutoSetup.FrmMain)(False)
        Dim modal = OpenForms().Where(Function(f) f.Modal).ToList()
        Dim result = main.BeginInvoke(code, main)
        WaitUntil(Function() result.IsCompleted OrElse OpenForms().Any(Function(f) f.Modal AndAlso Not modal.Contains(f)), "the program")
        If result.IsCompleted Then main.EndInvoke(result)
    End Sub

    ''' <summary>Presses a button of a dialog, as Do does on the main form.</summary>
    Public Sub Press(ByVal button As Button)
        [Do](Sub(f) button.PerformClick())
    End Sub

    ''' <summary>Waits for the next message box, presses the button with this text, returns the message.</summary>
    Public Function Answer(Optional ByVal button As String = "OK") As String
        Dim box = WaitForm(Of Form)(True, Function(f) f.GetType().Name = "MessageBoxForm")
        Dim text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.Invoke(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick())
        WaitUntil(Function() Not box.Modal, "the message box to end")
        Return text
    End Function

    Public Function WaitForm(Of T As Form)(ByVal visible As Boolean, ByVal match As Func(Of Form, Boolean)) As Form
        Dim found As Form = Nothing
        WaitUntil(Function()
                      found = OpenForms().FirstOrDefault(Function(f) match(f) AndAlso f.IsHandleCreated AndAlso f.Visible)
                      Return found IsNot Nothing
                  End Function, "message box")
        Return found
    End Function

    Private Shared Function OpenForms() As List(Of Form)
        Try
            Return Application.OpenForms.Cast(Of Form)().Where(Function(f) Not f.IsDisposed AndAlso Not stale.Contains(f)).ToList()
        Catch ex As InvalidOperationException
            Return New List(Of Form)
        End Try
    End Function

    Public Sub WaitUntil(ByVal condition As Func(Of Boolean), ByVal what As String)
        Dim limit = DateTime.Now.AddMilliseconds(TimeoutMs)
        Do Until condition()
            If Failure IsNot Nothing Then Throw New Exception("The program failed", Failure)
            If DateTime.Now > limit Then
                Throw New TimeoutException("Waited in vain for " & what & "; open: " &
                    String.Join(", ", OpenForms().Select(Function(f) f.GetType().Name & " " & f.Text)))
            End If
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>True once the program's thread has ended.</summary>
    Public Function Ended() As Boolean
        Return runner.Join(TimeoutMs)
    End Function

    ''' <summary>Closes every form the program still has open and waits for its thread to end.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Do
            Dim open = OpenForms()
            If open.Count = 0 OrElse Not runner.IsAlive Then Exit Do
            Dim last = open.Last()
            Try
                last.BeginInvoke(Sub() last.Close())
            Catch ex As InvalidOperationException
            End Try
            WaitUntil(Function() Not OpenForms().Contains(last) OrElse Not runner.IsAlive, "the program's forms to close")
        Loop
        If Not runner.Join(TimeoutMs) Then Throw New TimeoutException("The program did not end")
        If Failure IsNot Nothing Then Throw New Exception("The program failed", Failure)
    End Sub
End Class
