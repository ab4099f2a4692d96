''' <summary>
''' Fills the About dialog's labels from the application's assembly information and from FrmMain's
''' Usb and Series objects, then adds one line per active Series.FileVer entry and grows the form to
''' fit. With KeyPreview on, every character typed while the dialog is open goes into a rolling
''' seven-character buffer. Certain digit sequences switch FrmMain into or out of maker mode, then
''' refresh its visible controls and title bar.
''' </summary>
Public NotInheritable Class AboutBox
    ''' <summary>
    ''' Makes sure the height increase in DispDefVersion is applied at most once per instance of the
    ''' form.
    ''' </summary>
    Private InitFlag As Boolean = False
    ''' <summary>
    ''' Holds up to the last seven characters typed, compared against the mode-switch sequences.
    ''' </summary>
    Private KBuf As String

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' Falls back to the assembly file name when the Title attribute is empty.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = applicationTitle
        ' Initialize all of the text displayed on the About Box.
        LabelProductName.Text = My.Application.Info.ProductName
        LabelProductVersion.Text = String.Format(" Version {0}", My.Application.Info.Version.ToString)
        LabelDllName.Text = FrmMain.Usb.Name
        LabelDllVersion.Text = FrmMain.Usb.Version
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName

        Call DispDefVersion()

        Me.KeyPreview = True
    End Sub

    Private Sub DispDefVersion()
        Dim luCnt As Integer = 0

        ' Indexes 0 through 10 are read, so FileVer must have at least 11 entries. Each active one
        ' appends a line to both labels, keeping names and versions aligned row for row.
        For ii As Integer = 0 To 10
            If FrmMain.Series.FileVer(ii).Active Then
                LabelDllName.Text &= vbCrLf & FrmMain.Series.FileVer(ii).Type
                LabelDllVersion.Text &= vbCrLf & FrmMain.Series.FileVer(ii).Version
                luCnt += 1
            End If
        Next
        If Not InitFlag Then
            InitFlag = True
            ' Each added row adds 16 pixels; for example, three active entries make the form 48
            ' pixels taller.
            Me.Height += 16 * luCnt
        End If
    End Sub


    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub FrmPortUsb_KeyPress(ByVal sender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        KBuf &= Chr(KeyAscii)
        ' Trims the buffer to its last seven characters; for example, typing 123456789 leaves
        ' 3456789.
        KBuf = Strings.Right(KBuf, 7)

        Select Case KBuf
            ' The first three sequences act the same. Clearing the buffer means a sequence must be
            ' typed again in full to trigger again.
            Case "3470448"
                FrmMain.MakerMode = True
                FrmMain.Makermode_Visible(True)
                FrmMain.SetTitleBar()
                MsgBox("Enter inernal mode.")
                KBuf = ""
            Case "0728171"
                FrmMain.MakerMode = True
                FrmMain.Makermode_Visible(True)
                FrmMain.SetTitleBar()
                MsgBox("Enter inernal mode.")
                KBuf = ""
            Case "0598292"
                FrmMain.MakerMode = True
                FrmMain.Makermode_Visible(True)
                FrmMain.SetTitleBar()
                MsgBox("Enter inernal mode.")
                KBuf = ""
            ' Leaves maker mode only if it is on. Otherwise the buffer is kept, so another 0 keeps
            ' matching this case.
            Case "0000000"
                If FrmMain.MakerMode Then
                    FrmMain.MakerMode = False
                    FrmMain.Makermode_Visible(False)
                    FrmMain.SetTitleBar()
                    MsgBox("Enter normal mode.")
                    KBuf = ""
                End If
        End Select

        ' KeyAscii is not changed above, so Handled is set only when the key arrives as character
        ' code zero.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
