' Reacts to edits of the motor setup parameters on the main form and colours each edited value by
' how it compares with a stored reading. Choosing a motor type in P_9_00_Cmbox relabels the
' related boxes, shows or hides them and changes how many decimal places SndPara_ini keeps for
' them. Each text box then reformats its text through InTxt_chg when it loses focus and is
' coloured by Comparison_ReadPara against Comparison_para. The index each box passes selects the
' same slot in both SndPara_ini and Comparison_para, so the two arrays must share that numbering.
' Edits to Pr9.06 or Pr9.07 also refresh an estimated thrust percentage, and the enums, parameter
' record, input filter and buffer structures the form uses are declared here.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Variable"

    '### Start Add Setup V2 Sel_Cmbox ###
    '### End Add Setup V2 Sel_Cmbox ###
    '### Start Add Setup V2 Sel_Cmbox ###
    '### End Add Setup V2 Sel_Cmbox ###
    '### Start Add Setup V2 Sel_Cmbox ###
    '### End Add Setup V2 Sel_Cmbox ###

#End Region


#Region "Function"

#Region "Setup"
    '### Start Add Setup V2 Sel_Cmbox ###
    Private Sub P_9_00_Cmbox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_00_Cmbox.SelectedIndexChanged
        ''linuer scale 
        If P_9_00_Cmbox.SelectedIndex = 1 Then
            ' Index 1 is the linear scale case: Pr9.01 gets three decimals and Pr9.04 two, and
            ' InTxt_chg reformats the current text right after DecP changes so the shown value
            ' matches the precision Comparison_ReadPara scales by.
            P_9_01_Lbl.Text = "Pr9.01 Feedback scale resolution"
            P_9_01_UnitLbl.Text = "um"
            SndPara_ini(2).DecP = 3
            InTxt_chg(P_9_01_Txtbx, 2, SndPara_ini(2).DecP)

            ' Only one of Pr9.02 and Pr9.03 is visible at a time; the linear case shows Pr9.02.
            P_9_02_Lbl.Visible = True
            P_9_02_Txtbx.Visible = True
            P_9_02_UnitLbl.Visible = True

            P_9_03_Lbl.Visible = False
            P_9_03_Txtbx.Visible = False
            P_9_03_UnitLbl.Visible = False

            P_9_04_Lbl.Text = "Pr9.04 Weight of motor's " & Chr(13) & Chr(10) & "                 movable section"
            P_9_04_UnitLbl.Text = "kg"
            SndPara_ini(5).DecP = 2
            InTxt_chg(P_9_04_Txtbx, 5, SndPara_ini(5).DecP)

            P_9_05_Lbl.Text = "Pr9.05 Rated motor thrust"
            P_9_05_UnitLbl.Text = "N"

            P_9_10_UnitLbl.Text = "mm/s"
            P_6_15_UnitLbl.Text = "mm/s"

            ' When Pr9_30_Disen is True, no branch touches the Pr9.30 controls or the pole pitch
            ' checkbox.
            If Pr9_30_Disen = False Then
                P_9_30_Lbl.Visible = True
                P_9_30_Txtbx.Visible = True
                P_9_30_UnitLbl.Visible = True
                Label64.Visible = True
                chkbx_set_pole_pitch_sel.Visible = True
            End If
        ' rotary motor
        ElseIf P_9_00_Cmbox.SelectedIndex = 2 Then
            ' Index 2 is the rotary case: Pr9.01 becomes a whole pulse count with no decimals and
            ' Pr9.04 takes five, so an inertia such as 0.00012 keeps all five places.
            P_9_01_Lbl.Text = "Pr9.01 Number of" & Chr(13) & Chr(10) & "             scale pulses per rotation"
            P_9_01_UnitLbl.Text = "pulse"
            SndPara_ini(2).DecP = 0
            InTxt_chg(P_9_01_Txtbx, 2, SndPara_ini(2).DecP)

            P_9_02_Lbl.Visible = False
            P_9_02_Txtbx.Visible = False
            P_9_02_UnitLbl.Visible = False

            P_9_03_Lbl.Visible = True
            P_9_03_Txtbx.Visible = True
            P_9_03_UnitLbl.Visible = True

            P_9_04_Lbl.Text = "Pr9.04 Motor inertia"
            P_9_04_UnitLbl.Text = "kgm^2"
            SndPara_ini(5).DecP = 5
            InTxt_chg(P_9_04_Txtbx, 5, SndPara_ini(5).DecP)

            P_9_05_Lbl.Text = "Pr9.05 Rated motor torque"
            P_9_05_UnitLbl.Text = "Nm"

            P_9_10_UnitLbl.Text = "r/min"
            P_6_15_UnitLbl.Text = "r/min"
            If Pr9_30_Disen = False Then
                P_9_30_Lbl.Visible = False
                P_9_30_Txtbx.Visible = False
                P_9_30_UnitLbl.Visible = False
                Label64.Visible = False
                chkbx_set_pole_pitch_sel.Visible = False
                ' Forcing the checkbox on while it is hidden means the Pr9.02 Leave handler keeps
                ' colouring its box and the Pr9.30 Leave handler stops doing so.
                chkbx_set_pole_pitch_sel.Checked = True
            End If
        Else ' Undefined
            ' Any other index, including 0 and -1 for no selection, changes no labels or decimal
            ' places and only restores the Pr9.02 layout.
            P_9_02_Lbl.Visible = True
            P_9_02_Txtbx.Visible = True
            P_9_02_UnitLbl.Visible = True

            P_9_03_Lbl.Visible = False
            P_9_03_Txtbx.Visible = False
            P_9_03_UnitLbl.Visible = False

            If Pr9_30_Disen = False Then
                P_9_30_Lbl.Visible = False
                P_9_30_Txtbx.Visible = False
                P_9_30_UnitLbl.Visible = False
                Label64.Visible = False
                chkbx_set_pole_pitch_sel.Visible = False
                chkbx_set_pole_pitch_sel.Checked = True
            End If
        End If

        ' Setting ActiveControl moves focus and raises Leave on the control that held it, so
        ' stepping through these boxes runs their Leave handlers to reformat and recolour them
        ' with the new decimal places before focus returns to the combo box.
        Me.ActiveControl = P_9_01_Txtbx
        Me.ActiveControl = P_9_02_Txtbx
        Me.ActiveControl = P_9_03_Txtbx
        Me.ActiveControl = P_9_04_Txtbx
        Me.ActiveControl = P_9_05_Txtbx
        Me.ActiveControl = P_9_06_Txtbx
        Me.ActiveControl = P_9_07_Txtbx
        Me.ActiveControl = P_9_10_Txtbx
        Me.ActiveControl = P_9_00_Cmbox

    End Sub
    '### End Add Setup V2 Sel_Cmbox ###


#End Region

    Private Function Comparison_ReadPara(ByVal ParaPoint As Integer, ByVal chg_para As String) As KnownColor

        If Convert.ToDouble(chg_para, New System.Globalization.CultureInfo(cultures_en)) = 0 Then
            If ParaPoint <> 0 And ParaPoint <> 12 Then
                Return KnownColor.HotPink
            End If
        End If

        ' Math.Round rounds midpoints to even, so "2.5" with DecP 0 compares as 2, not 3.
        If Comparison_para(ParaPoint).Value <> Math.Round(Convert.ToDouble(chg_para, New System.Globalization.CultureInfo(cultures_en)) * (10 ^ SndPara_ini(ParaPoint).DecP)) Then
            Return KnownColor.Yellow
        Else
            Return KnownColor.Window
        End If
    End Function
    Private Sub P_3_23_CmboxLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_3_23_Cmbox.Leave
        ' SelectedIndex is converted implicitly to the string parameter, so combo boxes compare
        ' their index; slot 0 is exempt from the zero check, so index 0 is not shown HotPink here.
        P_3_23_Cmbox.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(0, P_3_23_Cmbox.SelectedIndex))
    End Sub
    Private Sub P_9_00_CmboxLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_00_Cmbox.Leave
        ' Slot 1 is not exempt, so index 0 of this combo box, and of P_9_20_Cmbox with slot 10,
        ' comes back HotPink.
        P_9_00_Cmbox.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(1, P_9_00_Cmbox.SelectedIndex))
    End Sub
    Private Sub P_9_20_CmboxLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_20_Cmbox.Leave
        P_9_20_Cmbox.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(10, P_9_20_Cmbox.SelectedIndex))
    End Sub
    Private Sub P_9_01_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_01_Txtbx.TextChanged
        ' InTxt_Limit runs on every text change; reformatting and the colour check wait until the
        ' box loses focus.
        InTxt_Limit(P_9_01_Txtbx)
    End Sub
    Private Sub P_9_01_Txtbx_TextLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_01_Txtbx.Leave
        InTxt_chg(P_9_01_Txtbx, 2, SndPara_ini(2).DecP)
        P_9_01_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(2, P_9_01_Txtbx.Text))
    End Sub
    Private Sub P_9_02_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_02_Txtbx.TextChanged
        InTxt_Limit(P_9_02_Txtbx)
    End Sub
    Private Sub P_9_02_Txtbx_TextLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_02_Txtbx.Leave
        ' Pr9.02 is coloured only while the pole pitch checkbox is checked and Pr9.30 only while
        ' it is unchecked; a box skipped here keeps whatever colour it had.
        InTxt_chg(P_9_02_Txtbx, 3, SndPara_ini(3).DecP)
        If chkbx_set_pole_pitch_sel.Checked = True Then
            P_9_02_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(3, P_9_02_Txtbx.Text))
        End If
    End Sub
    Private Sub P_9_03_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_03_Txtbx.TextChanged
        InTxt_Limit(P_9_03_Txtbx)
    End Sub
    Private Sub P_9_03_Txtbx_TextLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_03_Txtbx.Leave
        InTxt_chg(P_9_03_Txtbx, 4, SndPara_ini(4).DecP)
        P_9_03_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(4, P_9_03_Txtbx.Text))
    End Sub
    Private Sub P_9_04_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_04_Txtbx.TextChanged
        InTxt_Limit(P_9_04_Txtbx)
    End Sub
    Private Sub P_9_04_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_04_Txtbx.Leave
        InTxt_chg(P_9_04_Txtbx, 5, SndPara_ini(5).DecP)
        P_9_04_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(5, P_9_04_Txtbx.Text))
    End Sub
    Private Sub P_9_05_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_05_Txtbx.TextChanged
        InTxt_Limit(P_9_05_Txtbx)
    End Sub
    Private Sub P_9_05_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_05_Txtbx.Leave
        InTxt_chg(P_9_05_Txtbx, 6, SndPara_ini(6).DecP)
        P_9_05_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(6, P_9_05_Txtbx.Text))
    End Sub
    Private Sub P_9_06_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_06_Txtbx.TextChanged
        InTxt_Limit(P_9_06_Txtbx)
    End Sub
    Private Sub P_9_06_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_06_Txtbx.Leave
        InTxt_chg(P_9_06_Txtbx, 7, SndPara_ini(7).DecP)
        P_9_06_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(7, P_9_06_Txtbx.Text))
        ' The thrust estimate reads both Pr9.06 and Pr9.07, so it is refreshed after leaving
        ' either box.
        Call estimated_thrast()
    End Sub
    Private Sub P_9_07_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_07_Txtbx.TextChanged
        InTxt_Limit(P_9_07_Txtbx)
    End Sub
    Private Sub P_9_07_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_07_Txtbx.Leave
        InTxt_chg(P_9_07_Txtbx, 8, SndPara_ini(8).DecP)
        P_9_07_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(8, P_9_07_Txtbx.Text))
        Call estimated_thrast()
    End Sub
    Private Sub P_9_10_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_10_Txtbx.TextChanged
        InTxt_Limit(P_9_10_Txtbx)
    End Sub
    Private Sub P_9_10_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_10_Txtbx.Leave
        InTxt_chg(P_9_10_Txtbx, 9, SndPara_ini(9).DecP)
        P_9_10_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(9, P_9_10_Txtbx.Text))

    End Sub
    Private Sub P_0_13_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_0_13_Txtbx.TextChanged
        InTxt_Limit(P_0_13_Txtbx)
    End Sub
    Private Sub P_9_30_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_30_Txtbx.TextChanged
        InTxt_Limit(P_9_30_Txtbx)
    End Sub
    Private Sub P_9_30_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_30_Txtbx.Leave
        InTxt_chg(P_9_30_Txtbx, 13, SndPara_ini(13).DecP)
        If chkbx_set_pole_pitch_sel.Checked = False Then
            P_9_30_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(13, P_9_30_Txtbx.Text))
        End If
    End Sub
    Private Sub P_0_13_Txtbx_Text_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_0_13_Txtbx.Leave
        InTxt_chg(P_0_13_Txtbx, 11, SndPara_ini(11).DecP)
        P_0_13_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(11, P_0_13_Txtbx.Text))
    End Sub
    Private Sub P_6_15_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_6_15_Txtbx.TextChanged
        InTxt_Limit(P_6_15_Txtbx)
    End Sub
    Private Sub P_6_15_Txtbx_Text_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_6_15_Txtbx.Leave
        InTxt_chg(P_6_15_Txtbx, 12, SndPara_ini(12).DecP)
        ' Slot 12 is exempt from the zero check, so a zero in Pr6.15 is coloured only by its
        ' comparison with the stored value.
        P_6_15_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(12, P_6_15_Txtbx.Text))
    End Sub
    '------------------------------------------------------------------------------
    '
    '　機能：有效推力率
    '
    '------------------------------------------------------------------------------
    Private Sub estimated_thrast()
        Dim retval As Integer
        Dim irms As Double
        Dim Flim As Double

        ' Both boxes are parsed with the cultures_en culture, the same way Comparison_ReadPara
        ' parses them.
        irms = Convert.ToDouble(P_9_07_Txtbx.Text, New System.Globalization.CultureInfo(cultures_en))
        Flim = Convert.ToDouble(P_9_06_Txtbx.Text, New System.Globalization.CultureInfo(cultures_en))

        ' With either value zero the percentage is left blank and the method returns before
        ' dividing by zero. Both boxes must hold text that parses as a number.
        If (irms = 0) Or (Flim = 0) Then
            Lbl_estmated_thrast.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
            Lbl_estmated_thrast.Text = "Estimated at     % thrust limit." & Chr(13) & Chr(10) &
                                        "( ([Pr9.07] / 2^(1/2) / [Pr9.06]) * 100 % )"

            Exit Sub
        End If
        ' Pr9.07 is divided by the square root of two and then by Pr9.06, as a percentage: 10 and
        ' 5 give 10 / 1.41421 / 5 * 100 = 141.42, which CInt rounds to 141. CInt rounds midpoints
        ' to even and throws on results outside the Integer range.
        retval = CInt((irms / Math.Sqrt(2) / Flim) * 100)

        ' Exactly 500 still shows in the normal colour; only 501 and above turn red and add the
        ' warning line.
        If (500 < retval) Then
            Lbl_estmated_thrast.Text = "Estimated at " & retval & " % thrust limit." & Chr(13) & Chr(10) &
                                        "( ([Pr9.07] / 2^(1/2) / [Pr9.06]) * 100 % )" & Chr(13) & Chr(10) &
                                        "It's over 500% thrust limit."
            Lbl_estmated_thrast.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Red)
        Else
            Lbl_estmated_thrast.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
            Lbl_estmated_thrast.Text = "Estimated at " & retval & " % thrust limit." & Chr(13) & Chr(10) &
                                        "( ([Pr9.07] / 2^(1/2) / [Pr9.06]) * 100 % )"
        End If

    End Sub
#End Region

#Region "Defined"

#Region "Enumeration"

    ''' <summary>
    ''' None is fixed at 0 and the later members take 1 to 5 in declaration order.
    ''' </summary>
    Private Enum cmode
        None = 0
        Usb
        AutoSet
        RecvUserParas
        SndUserParas
        EEPUser
    End Enum


    ''' <summary>
    ''' Values follow declaration order, NONE at 0 through FAIL at 5.
    ''' </summary>
    Private Enum CurAutoSetMode
        NONE
        DetectVoltage
        FFT
        StepWave
        ALL_FINISH
        FAIL
    End Enum
    Private Enum DetQvoltMode
        INITIALIZE_TWOPHASE
        TWOPHASELOCK
        INITIALIZE_DETECT
        DETECT
    End Enum
    Private Enum StepWaveMode
        INITIALIZE_TWOPHASE
        TWOPHASELOCK
        WAITWAVEFORM
    End Enum
    Private Enum STA
        NONE
        INIT
        WRITE
        MONITOR
        CHECK
        FINISH
        ABNORMAL
        RETRY
    End Enum
    ''' <summary>
    ''' Stored as Byte, with RELEASE at 0 and ACQUIRE at 1; c35md likewise runs from EXT_STOP at 0
    ''' to DET_POSITION at 3.
    ''' </summary>
    Private Enum c17md As Byte
        RELEASE
        ACQUIRE
    End Enum

    Private Enum c35md As Byte
        EXT_STOP
        SET_CURRENT
        SET_SCALE
        DET_POSITION
    End Enum

    Private Enum c35sta
        NONE
        RUNNING
        FINISH_OK
        FINISH_Error
    End Enum

#End Region

#Region "Structure"
    Public Structure Para
        Dim Assortment As Byte
        Dim No As Byte
        Dim Value As Integer
        Dim Min As Integer
        Dim Max As Integer
        Dim Attr As Integer
        Dim DecP As Integer

        ''' <summary>
        ''' Only Assortment and No are set; Value, Min, Max, Attr and DecP start at zero.
        ''' </summary>
        Public Sub New(ByVal _assort As Byte, ByVal _no As Byte)
            Assortment = _assort
            No = _no
        End Sub
    End Structure

    ''' <summary>
    ''' Holds the allowed-character sets that GetDeleteNotPermString filters text against.
    ''' </summary>
    Structure Perm
        Shared TypeX As String
        Const Type9 As String = "0123456789"
        Const Type9M As String = "0123456789-"
        Const TypeZ9 As String = "0123456789,"
        Const TypeS9 As String = "0123456789,+-"
        Const TypeZ9V9 As String = "0123456789,."
        Const TypeZ9Y9 As String = "0123456789."
        Const TypeS9V9 As String = "0123456789,.+-"
        Const TypeDate As String = "0123456789/"
        ''' <summary>
        ''' TypeN is a marker, not a character set: passing it makes GetDeleteNotPermString convert
        ''' the text to wide characters instead of filtering it.
        ''' </summary>
        Const TypeN As String = "全角文字タイプ"
        Private Tag As String
        ''' <summary>
        ''' Builds TypeX once from codes 32 to 126 and 161 to 223; Chr maps codes above 127 through
        ''' the current ANSI code page, so the upper part depends on the system's code page.
        ''' </summary>
        Shared Sub New()
            Dim Typ7 As Integer = 32
            Dim Typ2 As Integer = 161
            While Typ7 <= 126
                TypeX &= Chr(Typ7)
                Typ7 += 1
            End While
            While Typ2 <= 223
                TypeX &= Chr(Typ2)
                Typ2 += 1
            End While
        End Sub
        ''' <summary>
        ''' Removes each character of nText that is not in nPerm and keeps only the first '.' or
        ''' ','. The two count as one separator, so "12a.3.4" with TypeZ9Y9 gives "12.34" and
        ''' "1,234.5" with TypeS9V9 gives "1,2345". Empty text returns empty, and an empty nPerm
        ''' returns the text unchanged.
        ''' </summary>
        Public Shared Function GetDeleteNotPermString(ByVal nText As String, ByVal nPerm As String) As String
            Dim i As Integer
            Dim VAtai As Boolean = False
            If nText = "" Then
                Return ""
            End If
            If nPerm = "" Then
                Return nText
            Else
                If nPerm = TypeN Then
                    Return StrConv(nText, VbStrConv.Wide).Replace("\", "￥")
                Else
                    ' i advances only when a character is kept; after a removal the next character
                    ' has moved into position i, and the loop ends when i reaches the shortened
                    ' length.
                    While i <> nText.Length
                        If nPerm.IndexOf(nText.Chars(i)) < 0 Then
                            nText = nText.Substring(0, i) & nText.Substring(i + 1)
                        Else
                            If VAtai And (nText.Chars(i) = "." Or nText.Chars(i) = ",") Then
                                nText = nText.Substring(0, i) & nText.Substring(i + 1)
                            Else
                                If nText.Chars(i) = "." Or nText.Chars(i) = "," Then
                                    VAtai = True
                                End If
                                i += 1
                            End If
                        End If
                    End While
                End If
            End If
            Return nText
        End Function
    End Structure

    Structure RcvDat
        Dim KisyuCode As Integer

        Dim BuI As Short
        Dim Smp As Short
        Dim Amp As Integer
        Dim Trq As Integer
        Dim Off As Integer
        Dim Pnt As Integer

        Dim TSrv As Double
        Dim TSmp As Double

        ''' <summary>
        ''' VBFixedArray records the upper bound 4106 (4107 elements) but allocates nothing;
        ''' Initialize must run before RBuf, IBuf or OBuf are indexed.
        ''' </summary>
        <VBFixedArray(4106)> Dim RBuf() As Short
        <VBFixedArray(4106)> Dim IBuf() As Double
        <VBFixedArray(4106)> Dim OBuf() As Double

        Dim DataReady As Boolean

        Public Sub Initialize()
            ReDim RBuf(4106)
            ReDim IBuf(4106)
            ReDim OBuf(4106)
        End Sub
    End Structure

    Structure FFTOutDat
        ''' <summary>
        ''' Upper bound 4096, so Initialize allocates 4097 elements per buffer; until it runs, both
        ''' arrays are Nothing.
        ''' </summary>
        <VBFixedArray(4096)> Dim OXBuf() As Double
        <VBFixedArray(4096)> Dim OYBuf() As Double
        Public Sub Initialize()
            ReDim OXBuf(4096)
            ReDim OYBuf(4096)
        End Sub
    End Structure

    Structure FFTInDat
        ''' <summary>
        ''' Same as FFTOutDat: Initialize must run before IXBuf or IYBuf are used, and each then
        ''' holds 4097 elements.
        ''' </summary>
        <VBFixedArray(4096)> Dim IXBuf() As Double
        <VBFixedArray(4096)> Dim IYBuf() As Double
        Public Sub Initialize()
            ReDim IXBuf(4096)
            ReDim IYBuf(4096)
        End Sub
    End Structure


#End Region


#End Region

End Class
