''' <summary>
''' A modal dialog for choosing an axis, accepted only after the connected driver answers a read
''' command for it. Exec fills the axis list, preselects the entry whose name matches the incoming
''' name, and shows the form. When the form closes, Exec copies the selected number and name back
''' through its ByRef arguments and disposes the form. The Load handler binds the combo box to the
''' same list.
''' </summary>
Public Class FrmAxis
    Private Structure Combo
        Dim No As Byte
        Dim Name As String

        Public Sub New(ByVal b_no As Byte, ByVal s_name As String)
            No = b_no
            Name = s_name
        End Sub
        Public ReadOnly Property Key() As Integer
            Get
                Return No
            End Get
        End Property
        Public ReadOnly Property Value() As String
            Get
                Return Name
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Same as Exec, but with the Cancel button hidden.
    ''' </summary>
    Sub ExecFirst(ByRef AxisNo As Byte, ByRef AxisName As String)
        Btn_Cancel.Visible = False
        Exec(AxisNo, AxisName)
    End Sub

    Sub Exec(ByRef AxisNo As Byte, ByRef AxisName As String)
        InitAxisNameList(AxisName)
        Me.Enabled = True
        ShowDialog()
        ' If no name matched and OK never succeeded, the index stays -1 and both arguments keep
        ' their incoming values.
        If AxisNameList_Index >= 0 Then
            AxisNo = AxisNameList.Item(AxisNameList_Index).No
            AxisName = AxisNameList.Item(AxisNameList_Index).Name
        End If
        ' Disposing here means each form instance serves a single Exec call.
        Dispose()
    End Sub

    Dim AxisNameList As New List(Of Combo)
    Dim AxisNameList_Index As Integer
    Private Sub InitAxisNameList(ByVal AxisName As String)
        Dim i As Integer
        Dim o_combo As Combo

        AxisNameList.Add(New Combo(1, "Axis-A"))
        AxisNameList.Add(New Combo(2, "Axis-B"))
        ' The entry with number 0 is offered only in maker mode.
        If FrmMain.MakerMode Then
            AxisNameList.Add(New Combo(0, "Compatible"))
        End If
        ' A value of -1 marks "no match"; Load then selects entry 0, for example "Axis-A" when an
        ' unknown name is passed in.
        AxisNameList_Index = -1
        For i = AxisNameList.Count - 1 To 0 Step -1
            o_combo = AxisNameList.Item(i)
            If o_combo.Name = AxisName Then
                AxisNameList_Index = i
                Exit For
            End If
        Next
    End Sub

    Private Sub FrmAxis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cbx_AxisName.DisplayMember = "Value"
        Cbx_AxisName.ValueMember = "Key"
        Cbx_AxisName.DataSource = AxisNameList
        If AxisNameList_Index < 0 Then
            Cbx_AxisName.SelectedIndex = 0
        Else
            Cbx_AxisName.SelectedIndex = AxisNameList_Index
        End If
    End Sub

    Private Sub Btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_OK.Click
        Dim AxisNo As Byte, ret As Byte
        Dim return_values As New List(Of Byte)
        Dim df_write As New List(Of Byte)

        AxisNo = CByte(AxisNameList(Cbx_AxisName.SelectedIndex).Key)
        If FrmMain.Usb.Connection() = False Then
            MsgBox("Failed to read parameter." & vbCrLf & "Please start while it is connected driver.", MsgBoxStyle.Critical)
            FrmMain.Usb.Disconnection()
            Exit Sub
        End If
        If FrmMain.Usb.DriverAccess(CmdA5.NOP_CPU1_READ, AxisNo, df_write, return_values) = False Then
            MsgBox("Communication error.", MsgBoxStyle.Critical)
            Close()
            Exit Sub
        Else
            ' The last reply byte is treated as the command status; a nonzero value keeps the
            ' dialog open so the user can pick another axis.
            ret = return_values(return_values.Count - 1)
            If ret <> 0 Then
                MsgBox("Command error." & vbCrLf & "Please select another.", MsgBoxStyle.Critical)
            Else
                ' The index is stored only on success, so Exec returns this axis.
                AxisNameList_Index = Cbx_AxisName.SelectedIndex
                Close()
            End If
        End If
    End Sub
End Class
