''' <summary>
''' Shows pairs of parameter controls, each next to its "_Af" counterpart, and on load colors both
''' controls of a pair yellow or aqua when they differ and the Window color when they match. Some
''' pairs are judged only by their text. Others go through Comparison_ResultPara, which also
''' compares FrmMain.Comparison_para with FrmMain.SndPara_ini at a given index. The P_9_02 and
''' P_9_03 pairs can be highlighted together by index 1 alone. Button1 calls
''' ResetMsgBox.RstMsgBox(1) and then closes the form.
''' </summary>
Public Class ResultParam

    'OK button is pushed
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Runs before Me.Close, so it acts while this form is still open.
        ResetMsgBox.RstMsgBox(1)
        Me.Close()
    End Sub
    'comparison of parameter
    Private Sub Comparison_ResultPara(ByVal ParaPoint As Integer, ByVal chg_para As System.Windows.Forms.TextBox, ByVal chg_para_Af As System.Windows.Forms.TextBox)
        ' Either test below can set this flag on its own, so one difference is enough to highlight
        ' the pair; only when both tests find no difference does the pair get the Window color.
        Dim Color_Chg As Boolean

        Color_Chg = False
        With FrmMain
            '初期値と最終データを比較する
            If .Comparison_para(ParaPoint).Value <> .SndPara_ini(ParaPoint).Value Then
                ' ParaPoint must be a valid index into both FrmMain arrays, and the comparison is
                ' on their Value properties, not on what the text boxes show.
                Color_Chg = True
            End If
            If chg_para.Text <> chg_para_Af.Text Then
                ' This is a plain string comparison, so "1.0" against "1" counts as a change even
                ' if the numbers are equal.
                Color_Chg = True
            End If

            ' Both boxes are recolored in either branch, so a pair that was highlighted earlier
            ' goes back to the Window color once it matches.
            If Color_Chg = True Then
                'Highlight
                chg_para.BackColor = Color.FromKnownColor(KnownColor.Yellow)
                chg_para_Af.BackColor = Color.FromKnownColor(KnownColor.Yellow)
            Else
                'unchanged
                chg_para.BackColor = Color.FromKnownColor(KnownColor.Window)
                chg_para_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If

        End With
    End Sub


    Private Sub ResultParam_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me

            ' Combo boxes are compared by their displayed Text, not by their selected index.
            If .P_3_23_Cmbox.Text <> .P_3_23_Cmbox_Af.Text Then
                'Highlight
                .P_3_23_Cmbox.BackColor = Color.FromKnownColor(KnownColor.Yellow)
                .P_3_23_Cmbox_Af.BackColor = Color.FromKnownColor(KnownColor.Yellow)
            Else
                'unchanged
                .P_3_23_Cmbox.BackColor = Color.FromKnownColor(KnownColor.Window)
                .P_3_23_Cmbox_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If

            ' This pair is marked aqua instead of yellow; the same test runs again further down
            ' and gives the same colors.
            If .TbxRcvScale1.Text <> .TbxRcvScale1_Af.Text Then
                'Highlight
                .TbxRcvScale1.BackColor = Color.FromKnownColor(KnownColor.Aqua)
                .TbxRcvScale1_Af.BackColor = Color.FromKnownColor(KnownColor.Aqua)
            Else
                'unchanged
                .TbxRcvScale1.BackColor = Color.FromKnownColor(KnownColor.Window)
                .TbxRcvScale1_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If

            If .P_9_00_Cmbox.Text <> .P_9_00_Cmbox_Af.Text Then
                'Highlight
                .P_9_00_Cmbox.BackColor = Color.FromKnownColor(KnownColor.Yellow)
                .P_9_00_Cmbox_Af.BackColor = Color.FromKnownColor(KnownColor.Yellow)
            Else
                'unchanged
                .P_9_00_Cmbox.BackColor = Color.FromKnownColor(KnownColor.Window)
                .P_9_00_Cmbox_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If
            '*************************
            '     Comparison result
            '*************************
            'P_9_01
            Comparison_ResultPara(2, .P_9_01_Txtbx, .P_9_01_Txtbx_Af)
            'P_9_02 & P_9_03
            If FrmMain.Comparison_para(1).Value <> FrmMain.SndPara_ini(1).Value Then
                'Highlight
                .P_9_02_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Yellow)
                ' When index 1 differs, all four P_9_02 and P_9_03 boxes turn yellow whatever
                ' their own values or indexes 3 and 4 hold.
                .P_9_02_Txtbx_Af.BackColor = Color.FromKnownColor(KnownColor.Yellow)
                .P_9_03_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Yellow)
                .P_9_03_Txtbx_Af.BackColor = Color.FromKnownColor(KnownColor.Yellow)
            Else
                ' Only reached when index 1 matches, so each pair is then judged alone. For
                ' example, if only Comparison_para(3) differs from SndPara_ini(3), only the P_9_02
                ' pair turns yellow and P_9_03 keeps the Window color.
                Call Comparison_ResultPara(3, .P_9_02_Txtbx, .P_9_02_Txtbx_Af)
                Call Comparison_ResultPara(4, .P_9_03_Txtbx, .P_9_03_Txtbx_Af)
            End If

            'P_9_04
            Call Comparison_ResultPara(5, .P_9_04_Txtbx, .P_9_04_Txtbx_Af)
            'P_9_05
            Call Comparison_ResultPara(6, .P_9_05_Txtbx, .P_9_05_Txtbx_Af)
            'P_9_06
            Call Comparison_ResultPara(7, .P_9_06_Txtbx, .P_9_06_Txtbx_Af)
            'P_9_07
            Call Comparison_ResultPara(8, .P_9_07_Txtbx, .P_9_07_Txtbx_Af)
            'P_9_10
            Call Comparison_ResultPara(9, .P_9_10_Txtbx, .P_9_10_Txtbx_Af)
            'P_0_13
            Call Comparison_ResultPara(11, .P_0_13_Txtbx, .P_0_13_Txtbx_Af)
            'P_6_15
            Call Comparison_ResultPara(12, .P_6_15_Txtbx, .P_6_15_Txtbx_Af)
            'P_9_13
            If .P_9_13_Txtbx.Text <> .P_9_13_Txtbx_Af.Text Then
                'Highlight
                .P_9_13_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Aqua)
                ' P_9_13 is checked by text only, with no FrmMain index, and differences show in
                ' aqua.
                .P_9_13_Txtbx_Af.BackColor = Color.FromKnownColor(KnownColor.Aqua)
            Else
                'unchanged
                .P_9_13_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Window)
                .P_9_13_Txtbx_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If

            ' Same text-only aqua check as P_9_13, applied to P_9_14.
            If .P_9_14_Txtbx.Text <> .P_9_14_Txtbx_Af.Text Then
                'Highlight
                .P_9_14_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Aqua)
                .P_9_14_Txtbx_Af.BackColor = Color.FromKnownColor(KnownColor.Aqua)
            Else
                'unchanged
                .P_9_14_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Window)
                .P_9_14_Txtbx_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If

            ' Text-only check, like the combo boxes above, but marked yellow.
            If .P_9_20_Cmbox.Text <> .P_9_20_Cmbox_Af.Text Then
                'Highlight
                .P_9_20_Cmbox.BackColor = Color.FromKnownColor(KnownColor.Yellow)
                .P_9_20_Cmbox_Af.BackColor = Color.FromKnownColor(KnownColor.Yellow)
            Else
                'unchanged
                .P_9_20_Cmbox.BackColor = Color.FromKnownColor(KnownColor.Window)
                .P_9_20_Cmbox_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If


            ' Text-only check marked yellow; unlike the indexed pairs, no FrmMain value can
            ' highlight this pair.
            If .P_9_30_Txtbx.Text <> .P_9_30_Txtbx_Af.Text Then
                'Highlight
                .P_9_30_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Yellow)
                .P_9_30_Txtbx_Af.BackColor = Color.FromKnownColor(KnownColor.Yellow)
            Else
                'unchanged
                .P_9_30_Txtbx.BackColor = Color.FromKnownColor(KnownColor.Window)
                .P_9_30_Txtbx_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If

            ' Same comparison and colors as the first TbxRcvScale1 check, so the result does not
            ' change.
            If .TbxRcvScale1.Text <> .TbxRcvScale1_Af.Text Then
                'Highlight
                .TbxRcvScale1.BackColor = Color.FromKnownColor(KnownColor.Aqua)
                .TbxRcvScale1_Af.BackColor = Color.FromKnownColor(KnownColor.Aqua)
            Else
                'unchanged
                .TbxRcvScale1.BackColor = Color.FromKnownColor(KnownColor.Window)
                .TbxRcvScale1_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If


            ' Text-only aqua check for the third scale pair.
            If .TbxRcvScale3.Text <> .TbxRcvScale3_Af.Text Then
                'Highlight
                .TbxRcvScale3.BackColor = Color.FromKnownColor(KnownColor.Aqua)
                .TbxRcvScale3_Af.BackColor = Color.FromKnownColor(KnownColor.Aqua)
            Else
                'unchanged
                .TbxRcvScale3.BackColor = Color.FromKnownColor(KnownColor.Window)
                .TbxRcvScale3_Af.BackColor = Color.FromKnownColor(KnownColor.Window)
            End If

            ' Gives the OK button focus when the form opens, so pressing Space clicks it and
            ' closes the form.
            Me.ActiveControl = .Button1
        End With
    End Sub
End Class
