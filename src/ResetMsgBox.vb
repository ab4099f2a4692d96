''' <summary>
''' Modal notice whose flag picks which labels are shown: 0 shows both labels, 1 hides Label1, and
''' any other value leaves visibility unchanged. The call then blocks until Button1 closes the
''' notice.
''' </summary>
Public Class ResetMsgBox

    Public Sub RstMsgBox(ByVal flg As Integer)
        If (flg = 0) Then
            Label1.Visible = True
            Label2.Visible = True
        ElseIf (flg = 1) Then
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
