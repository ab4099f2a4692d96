' Modal dialog that lists the name of each series type in FrmMain.Series and hands the chosen list
' index back from Exec, or -1 if nothing was chosen. Load fills the list, OK stores the selection
' in buf_index before closing, and Exec disposes the form once ShowDialog returns, so each
' instance serves a single call. Key presses on either button also feed a rolling seven-character
' buffer that switches FrmMain between maker mode and normal mode.
Imports VB = Microsoft.VisualBasic

Friend Class FrmType
    Inherits System.Windows.Forms.Form

    '//-----------------------------------------------------------------------
    '// Variable definitions
    '//-----------------------------------------------------------------------
    Private DefTypeNameList As List(Of String)
    ''' <summary>
    ''' Only Btn_OK_Click changes this value, so Cancel, closing the window, or an empty list all
    ''' make Exec return -1.
    ''' </summary>
    Dim buf_index As Integer = -1
    '//-----------------------------------------------------------------------
    '// Function name        :   Exec
    '//-----------------------------------------------------------------------
    '//
    '// Description          :
    '//
    '// Return value         : Model index
    '//-----------------------------------------------------------------------
    Public Function Exec() As Integer
        '------- Enable start -------
        Me.Enabled = True
        '------- Open dialog -------
        Me.ShowDialog()
        '------- Disabe start -------
        Me.Dispose()
        '------- Return value -------
        Return buf_index
    End Function

    '//-----------------------------------------------------------------------
    '// Function name        :   FrmType_Load
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   Called when form is loaded
    '//-----------------------------------------------------------------------
    Private Sub FrmType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' Auto-scroll is turned on only when the client size stored by the designer is larger than
        ' the primary screen's working area in either dimension, or when that size cannot be read.
        If (AutoScrolEnable(Me.Name, Me.GetType) = True) Then
            Me.AutoScroll = True
        End If
        '------- Clear list display -------
        List1.Items.Clear()
        '------- Make list -------
        DefTypeNameList = New List(Of String)
        For i = 0 To FrmMain.Series.ComSeriesCnt - 1
            DefTypeNameList.Add(FrmMain.Series.ComType(i).name)
        Next
        '------- Display list -------
        If DefTypeNameList.Count > 0 Then
            ' Binding the list keeps list index i aligned with ComType(i). Selecting index 0 means
            ' OK always has a selection whenever at least one name exists.
            List1.DataSource = DefTypeNameList
            List1.SelectedIndex = 0
        Else
            ' With no names there is nothing to choose, so only Cancel can close the dialog.
            Btn_OK.Enabled = False
        End If
    End Sub

    '//-----------------------------------------------------------------------
    '// Function name        :   AutoScrolEnable
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   called when form is loaded
    '//-----------------------------------------------------------------------
    Public Function AutoScrolEnable(ByRef ClassName As String, ByRef MelbetecType As Type) As Boolean
        Dim ClientSize As System.Drawing.Size
        Dim WorkingAreaWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Dim WorkingAreaHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        Dim ResourceManagerId As String

        ' Get namespace and classname
        ResourceManagerId = MelbetecType.Namespace + "."c + ClassName
        ' Get size of object
        Dim res_man As Resources.ResourceManager

        ' The resource base name is the namespace, a dot, then the form name. For example,
        ' namespace App and form FrmType give App.FrmType.
        res_man = New Resources.ResourceManager(ResourceManagerId, MelbetecType.Assembly)

        Try
            ' If the resource set cannot be found, an exception is thrown and the Catch below
            ' returns True, so auto-scroll stays on.
            ClientSize = CType(res_man.GetObject("$this.ClientSize"), System.Drawing.Size)

            ' If display area is small then screen size, auto scroll is enable
            If ClientSize.Width > WorkingAreaWidth Or ClientSize.Height > WorkingAreaHeight Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return True
        End Try

    End Function

    '//-----------------------------------------------------------------------
    '// Function name        :   Btn_OK_Click
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   Called when OK button is pushed
    '//-----------------------------------------------------------------------
    Private Sub Btn_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn_OK.Click

        Dim disabledFlag As Boolean = False
        Dim normalExit As Boolean = False

        Try
            ' Disabling the form blocks repeated clicks while this runs. The Finally block
            ' re-enables it, because disabledFlag is never set to True here.
            Me.Enabled = False

            ' Exit Try jumps straight to Finally, which leaves buf_index unchanged and keeps the
            ' dialog open.
            If (List1.SelectedIndex = -1) Then
                Exit Try
            End If

            buf_index = List1.SelectedIndex

            ' Mono ignores Close on a disabled form; the dialog result ends the dialog on both.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
        Finally
            If disabledFlag = False Then
                Me.Enabled = True
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Holds the most recent characters typed on either button and persists across key presses.
    ''' </summary>
    Dim w As String
    Private Sub Btn_OK_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Btn_OK.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Right keeps only the newest seven characters. For example, after typing 1 through 9 in
        ' order, w holds "3456789".
        w = VB.Right(w & Chr(KeyAscii), 7)
        ' Each of the first three sequences turns maker mode on, updates FrmMain's controls and
        ' title bar, and clears the buffer. The last sequence acts only when maker mode is already
        ' on; otherwise the buffer just keeps rolling.
        Select Case w
            Case "3470448"
                FrmMain.MakerMode = True
                FrmMain.Makermode_Visible(True)
                FrmMain.SetTitleBar()
                MsgBox("Enter inernal mode.")
                w = ""
            Case "0728171"
                FrmMain.MakerMode = True
                FrmMain.Makermode_Visible(True)
                FrmMain.SetTitleBar()
                MsgBox("Enter inernal mode.")
                w = ""
            Case "0598292"
                FrmMain.MakerMode = True
                FrmMain.Makermode_Visible(True)
                FrmMain.SetTitleBar()
                MsgBox("Enter inernal mode.")
                w = ""
            Case "0000000"
                If FrmMain.MakerMode = True Then
                    FrmMain.MakerMode = False
                    FrmMain.Makermode_Visible(False)
                    FrmMain.SetTitleBar()
                    MsgBox("Enter normal mode.")
                    w = ""
                End If
        End Select

        ' The key is passed on unchanged, and Handled is set only for a zero character.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    '//-----------------------------------------------------------------------
    '// Function name        :   Btn_Cancel_Click
    '//-----------------------------------------------------------------------
    '//
    '// Description          :   Called when Cancel button is pushed
    '//-----------------------------------------------------------------------
    Private Sub Btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Cancel.Click
        Me.Enabled = False
        Me.Close()
    End Sub

    Private Sub Btn_Cancel_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Btn_Cancel.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' The Cancel button forwards each key to the OK handler, so both buttons share the buffer
        ' w. Changes the OK handler makes to the new event object do not reach this event.
        Call Btn_OK_KeyPress(Btn_OK, New System.Windows.Forms.KeyPressEventArgs(Chr(KeyAscii)))

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
