''' <summary>
''' Modal notice shown by RstMsgBox: flag 0 shows both labels, flag 1 hides the first, and any other
''' value leaves them unchanged. The button closes the dialog, and RstMsgBox then returns.
''' </summary>
Public Class ResetMsgBox

    Public Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Sub RstMsgBox(ByVal flg As Integer)
        If flg = 0 Then
            Label1.Visible = True
            Label2.Visible = True
        ElseIf flg = 1 Then
            Label1.Visible = False
            Label2.Visible = True
        End If
        Me.Activate()
        Me.ShowDialog()
    End Sub

    Private Sub RestMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
