' Modal picker that lists the name of each type in FrmMain.Series and returns the chosen name from
' Exec. Load fills the list and decides whether the form scrolls. OK copies the selection into
' bufSeriesname and closes; Cancel closes without touching it, so Exec returns an empty string
' unless OK ran with a selection. Keystrokes on either button also feed a seven-character buffer
' that switches FrmMain between maker mode and normal mode.
Option Strict Off
Option Explicit On
Friend Class FrmType
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing list for List1; its indices match List1.SelectedIndex, which OK uses to pick the
    ''' name.
    ''' </summary>
    Private DefTypeNameList As List(Of String)
    Private bufSeriesname As String = ""

    '********************************************************************************
    '
    '
    '********************************************************************************
    Public Function Exec() As String

        Me.Enabled = True
        ' Blocks until the dialog closes, and the form is disposed before returning, so one
        ' instance serves a single call.
        Me.ShowDialog()
        Me.Dispose()

        Return bufSeriesname

    End Function

    '********************************************************************************
    '
    '
    '********************************************************************************
    Private Sub FrmType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        Dim stat As Boolean
        ' AutoScroll is turned on only when the designed size does not fit the screen.
        stat = AutoScrolEnable(Me.Name, Me.GetType)
        If stat = True Then
            Me.AutoScroll = True
        End If

        List1.Items.Clear()
        DefTypeNameList = New List(Of String)
        For i = 0 To FrmMain.Series.ComSeriesCnt - 1
            DefTypeNameList.Add(FrmMain.Series.ComType(i).name)
        Next
        ' With no types the list stays empty and OK is disabled, so only Cancel can close the
        ' dialog and Exec returns an empty string.
        If DefTypeNameList.Count > 0 Then
            List1.DataSource = DefTypeNameList
            List1.SelectedIndex = 0
        Else
            Btn_OK.Enabled = False
        End If

    End Sub

    '********************************************************************************
    '
    '
    '********************************************************************************
    Function AutoScrolEnable(ByRef ClassName As String, ByRef MelbetecType As Type) As Boolean

        Dim res As System.Resources.ResourceManager
        Dim defsize As System.Drawing.Size
        Dim Stringer As String

        Dim mnwidth As Integer
        Dim mnheight As Integer

        mnwidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        mnheight = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height

        ' Builds the form's resource name from the type's namespace plus the form name, to read
        ' the designer's stored client size.
        Stringer = MelbetecType.Namespace & "." & ClassName
        res = New System.Resources.ResourceManager(Stringer, MelbetecType.Assembly)

        Try
            defsize = CType(res.GetObject("$this.ClientSize"), System.Drawing.Size)

            ' For example, a stored 1024x800 client size on a 1366x728 working area exceeds the
            ' height, so the result is True.
            If defsize.Width > mnwidth Or defsize.Height > mnheight Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

            ' If the stored size cannot be read, scrolling is enabled rather than risk a form
            ' larger than the screen.
            Return True
        End Try

    End Function

    '********************************************************************************
    '
    '
    '********************************************************************************
    Private Sub Btn_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_OK.Click

        Dim Cancel As Boolean = False

        Try

            Me.Enabled = False

            ' Exit Sub still runs Finally, which re-enables the form, so a missing selection
            ' leaves the dialog open and usable.
            If List1.SelectedIndex = -1 Then Exit Sub
            bufSeriesname = DefTypeNameList.Item(List1.SelectedIndex)
            Me.Close()

        Catch ex As Exception
        Finally
            If Cancel = False Then
                Me.Enabled = True
            End If
        End Try

    End Sub

    '********************************************************************************
    '
    '
    '********************************************************************************
    Private w As String
    Private Sub Btn_OK_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Btn_OK.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Keeps only the last seven characters typed, so a sequence matches as soon as its final
        ' key arrives, whatever was typed before it.
        w = Microsoft.VisualBasic.Right(w & Chr(KeyAscii), 7)

        Select Case w
            Case "3470448"

                FrmMain.MakerMode = True
                FrmMain.Text = "MotorAutoSetup(Maker mode)"
                MsgBox("Enter inernal mode.")
                w = ""

            Case "0728171"

                FrmMain.MakerMode = True
                FrmMain.Text = "MotorAutoSetup(Maker mode)"
                MsgBox("Enter inernal mode.")
                w = ""

            Case "0598292"

                FrmMain.MakerMode = True
                FrmMain.Text = "MotorAutoSetup(Maker mode)"
                MsgBox("Enter inernal mode.")
                w = ""

            ' Switches back to normal mode only while maker mode is on; otherwise the buffer is
            ' not cleared.
            Case "0000000"

                If FrmMain.MakerMode = True Then
                    FrmMain.MakerMode = False
                    FrmMain.Text = "MotorAutoSetup"
                    MsgBox("Enter normal mode.")
                    w = ""
                End If

        End Select

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If


    End Sub

    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click

        Me.Enabled = False
        Me.Close()

    End Sub

    Private Sub Btn_Cancel_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Btn_Cancel.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Forwards each keystroke to the OK handler so the sequence keeps building whichever
        ' button has focus.
        Call Btn_OK_KeyPress(Btn_OK, New System.Windows.Forms.KeyPressEventArgs(Chr(KeyAscii)))

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

End Class
