' Holds the motor-parameter entry screen's data shapes, plus handlers that keep each box formatted
' and colour-coded against reference values. Parameter slots are addressed by index into
' SndPara_ini, which holds each slot's decimal places (DecP), and Comparison_para, which holds the
' reference integer values. When Pr9.00 changes, the form is switched between its linear and
' rotary layouts and some DecP entries are rewritten. Every later reformat and colour check reads
' those DecP entries, so they must be set before a box is reformatted or compared. Leave handlers
' reformat a box through InTxt_chg, then colour it with Comparison_ReadPara; the Pr9.06 and Pr9.07
' handlers also refresh the thrust-limit estimate.
Imports System.Globalization
Imports System.Text
Imports System.IO.Ports

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "全FrmMain"
#Region "Variable"
    '104--------------------------------------------------
    '107----------------------------------------------------------

    '240-----------------------關於Pr9.30----------------------------
#End Region

#Region "Structure"
    ''' <summary>
    ''' One parameter slot; Value, Min, Max, Attr and DecP are integers, with DecP giving how many
    ''' implied decimal places Value carries.
    ''' </summary>
    Public Structure Para
        Public Assortment As Byte
        Public No As Byte
        Public Value As Integer
        Public Min As Integer
        Public Max As Integer
        Public Attr As Integer
        Public DecP As Integer
        ''' <summary>
        ''' Only the two key bytes are set here; Value, Min, Max, Attr and DecP stay at zero until
        ''' assigned elsewhere.
        ''' </summary>
        Public Sub New(ByVal _assort As Byte, ByVal _no As Byte)
            Assortment = _assort
            No = _no
        End Sub
    End Structure
    '1118 Add 2014-05-07
    Public Structure Perm
        ''' <summary>
        ''' Each Type constant lists the characters GetDeleteNotPermString keeps for that input
        ''' kind; any character not in the list is dropped.
        ''' </summary>
        Public Const Type9 As String = "0123456789"
        Public Const Type9M As String = "0123456789-"
        Public Const TypeZ9 As String = "0123456789,"
        Public Const TypeS9 As String = "0123456789,+-"
        Public Const TypeZ9V9 As String = "0123456789,."
        Public Const TypeZ9Y9 As String = "0123456789."
        Public Const TypeS9V9 As String = "0123456789,.+-"
        Public Const TypeDate As String = "0123456789/"
        ''' <summary>
        ''' Not a character list: GetDeleteNotPermString compares nPerm to this string for equality
        ''' and then switches to full-width conversion instead of filtering.
        ''' </summary>
        Public Const TypeN As String = "全角文字タイプ"
        Public Shared TypeX As String

        ''' <summary>
        ''' Builds TypeX once, before first use of the structure, from codes &amp;H20 to &amp;H7E
        ''' and then &amp;HA1 to &amp;HDF, with each code mapped through Chr.
        ''' </summary>
        Shared Sub New()
            Dim i As Integer
            For i = &H20 To &H7E
                TypeX += Chr(i)
            Next
            For i = &HA1 To &HDF
                TypeX += Chr(i)
            Next
        End Sub

        Private Tag As String

        ''' <summary>
        ''' Filters nText down to the characters in nPerm and allows at most one separator.
        ''' Whichever of "." or "," appears first is kept, and every later "." or "," is removed.
        ''' Example with TypeZ9V9 and "1,2.3a": the "," sets p, the "." is then dropped, and "a" is
        ''' not allowed, giving "1,23".
        ''' </summary>
        Public Shared Function GetDeleteNotPermString(ByVal nText As String, ByVal nPerm As String) As String
            Dim i As Integer
            Dim p As Boolean = False

            ' Empty text returns at once, and an empty permission string disables filtering and
            ' returns the text unchanged.
            If nText = "" Then Return ""
            If nPerm = "" Then Return nText

            ' The full-width mode converts the whole text with StrConv and replaces any remaining
            ' backslash with the full-width yen sign; no characters are removed.
            If nPerm = TypeN Then Return StrConv(nText, VbStrConv.Wide).Replace("\", "￥")
            ' i only advances when a character is kept. After a removal, the next character has
            ' shifted into position i, so it is tested at the same index.
            While i <> nText.Length
                If nPerm.IndexOf(nText(i)) < 0 Then
                    nText = nText.Substring(0, i) + nText.Substring(i + 1)
                ElseIf p And (nText(i) = "." Or nText(i) = ",") Then
                    nText = nText.Substring(0, i) + nText.Substring(i + 1)
                Else
                    ' p records that one separator has already been kept, so the ElseIf branch
                    ' removes any later separator.
                    If nText(i) = "." Or nText(i) = "," Then p = True
                    i += 1
                End If
            End While
            Return nText
        End Function
    End Structure
    '1118

    Private Enum cmode As Integer
        None
        Usb
        AutoSet
        RecvUserParas
        SndUserParas
        EEPUser
    End Enum

#End Region

#Region "automatic current response"
    ''' <summary>
    ''' Buffers for one captured response. Members declared with Dim are public, as in any
    ''' structure. The arrays stay Nothing until Initialize is called.
    ''' </summary>
    Public Structure RcvDat
        Dim KisyuCode As Integer
        Public BuI As Short : Dim Smp As Short
        Public Amp As Integer : Public Trq As Integer
        Public Off As Integer
        Public Pnt As Integer
        Dim TSrv As Double
        Dim TSmp As Double

        ''' <summary>
        ''' A bound of 4106 gives indexes 0 to 4106, so each buffer holds 4107 elements; Initialize
        ''' allocates the same bound with ReDim.
        ''' </summary>
        <VBFixedArray(4106)> Public RBuf() As Short

        <VBFixedArray(4106)> Public IBuf() As Double
        <VBFixedArray(4106)> Public OBuf() As Double

        Public DataReady As Boolean
        ''' <summary>
        ''' Structures cannot allocate array members in their declaration, so this must be called on
        ''' each new instance before any buffer is indexed.
        ''' </summary>
        Public Sub Initialize()
            ReDim RBuf(4106)
            ReDim IBuf(4106)
            ReDim OBuf(4106)
        End Sub
    End Structure

    ''' <summary>
    ''' Output X/Y buffers with upper bound 4096 (4097 elements), allocated by Initialize.
    ''' </summary>
    Public Structure FFTOutDat
        <VBFixedArray(4096)> Public OXBuf() As Double
        <VBFixedArray(4096)> Public OYBuf() As Double

        Public Sub Initialize()
            ReDim OXBuf(4096)
            ReDim OYBuf(4096)
        End Sub
    End Structure

    '98--------------------------------------------------
    Public Structure FFTInDat
        ''' <summary>
        ''' Input X/Y buffers with the same 0 to 4096 bound as FFTOutDat, so matching indexes line
        ''' up between the two.
        ''' </summary>
        <VBFixedArray(4096)> Public IXBuf() As Double
        <VBFixedArray(4096)> Public IYBuf() As Double

        Public Sub Initialize()
            ReDim IXBuf(4096)
            ReDim IYBuf(4096)
        End Sub
    End Structure
    '1011-------------------------------------------------------------------------------
#End Region
#End Region

#Region "Class module"

#Region "Do i need to confirm the ring-buff size"
    Private Enum c17md As Byte
        RELEASE
        ACQUIRE
    End Enum

#End Region

#Region "Auto Tuning"
    Private Enum c35md As Byte
        EXT_STOP

        SET_CURRENT

        SET_SCALE
        DET_POSITION
    End Enum

    Private Enum c35sta As Integer

        NONE

        RUNNING
        FINISH_OK

        FINISH_Error
    End Enum

    Private Enum STA As Integer
        NONE

        INIT
        WRITE
        MONITOR
        CHECK
        FINISH
        ABNORMAL
        RETRY
    End Enum

#End Region

#End Region

#Region "通信ﾌｪｰｽﾞの定義"
    Private Enum DetQvoltMode As Integer
        INITIALIZE_TWOPHASE = 0
        TWOPHASELOCK
        INITIALIZE_DETECT
        DETECT
    End Enum

    Private Enum StepWaveMode As Integer
        INITIALIZE_TWOPHASE = 0
        TWOPHASELOCK
        WAITWAVEFORM
    End Enum

    ''' <summary>
    ''' Each member takes its value from a CmdA5 member, so these names always carry the same
    ''' numeric codes as CmdA5.
    ''' </summary>
    Private Enum CmdCode As Integer
        AccessPCU2 = CmdA5.ALM_CURR_ALARM_READ
        AccessPCU3_All = CmdA5.NOP_AMP_CODE_READ
        AccessPCU5_Serial = CmdA5.NOP_AMP_SERIAL_READ
        LockUp = CmdA5.INI_TOKEN_GET_RELEASE
        User_Save = CmdA5.PAR_USR_EEP_WRITE
        User_GetParameters = CmdA5.PAR_USR_8TH_READ
        User_SetParameters = CmdA5.PAR_USR_8TH_WRITE
    End Enum

    Private Enum AxisDifinition As Byte
        X = 0
    End Enum

    Private Enum CarrierIndex As Integer
        LOW = 0
        MID
        HIGH
    End Enum

    Private Enum CurAutoSetMode As Integer
        NONE = 0
        DetectVoltage
        FFT
        StepWave
        ALL_FINISH
        FAIL
    End Enum

#End Region

#Region "P.09.00,P.9.30,P.6.15,P.0.13 "
    '***********************************************************************************
    'P.09.00
    '***********************************************************************************

    Private Sub P_9_00_Cmbox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_00_Cmbox.SelectedIndexChanged
        ' Index 1 selects the linear layout, index 2 the rotary layout, and any other index,
        ' including -1 for no selection, falls to the last branch.
        If P_9_00_Cmbox.SelectedIndex = 1 Then      '直線モーター

            P_9_01_Lbl.Text = "Pr9.01 Feedback scale resolution"
            P_9_01_UnitLbl.Text = "um"
            ' DecP for slot 2 (Pr9.01) is set before InTxt_chg. The reformat and any later
            ' Comparison_ReadPara call scale by this value: 3 decimals here, 0 for rotary.
            SndPara_ini(2).DecP = 3
            InTxt_chg(P_9_01_Txtbx, 2, SndPara_ini(2).DecP)

            P_9_02_Lbl.Visible = True
            P_9_02_Txtbx.Visible = True
            P_9_02_UnitLbl.Visible = True

            P_9_03_Lbl.Visible = False
            P_9_03_Txtbx.Visible = False
            P_9_03_UnitLbl.Visible = False

            P_9_04_Lbl.Text = "Pr9.04 Weight of motor's " & vbCrLf & "                 movable section"
            P_9_04_UnitLbl.Text = "kg"
            ' Slot 5 (Pr9.04) carries 2 decimals for mass here and 5 for inertia in the rotary
            ' branch.
            SndPara_ini(5).DecP = 2
            InTxt_chg(P_9_04_Txtbx, 5, SndPara_ini(5).DecP)

            P_9_05_Lbl.Text = "Pr9.05 Rated motor thrust"
            P_9_05_UnitLbl.Text = "N"

            P_9_10_UnitLbl.Text = "mm/s"

            P_6_15_UnitLbl.Text = "mm/s"

            ' The Pr9.30 controls are only touched when Pr9_30_Disen is False; otherwise their
            ' visibility is left as it is.
            If Pr9_30_Disen = False Then
                P_9_30_Lbl.Visible = True
                P_9_30_Txtbx.Visible = True
                P_9_30_UnitLbl.Visible = True
                Label64.Visible = True                     '9.30
                chkbx_set_pole_pitch_sel.Visible = True    '9.30
            End If
        ElseIf P_9_00_Cmbox.SelectedIndex = 2 Then      '回転モーター

            P_9_01_Lbl.Text = "Pr9.01 Number of" & vbCrLf & "             scale pulses per rotation"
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
                Label64.Visible = False                     '9.30
                chkbx_set_pole_pitch_sel.Visible = False    '9.30
                ' Checking the pole-pitch box when Pr9.30 is hidden makes the Pr9.02 Leave handler
                ' colour-check Pr9.02, and stops the Pr9.30 handler from colour-checking Pr9.30.
                chkbx_set_pole_pitch_sel.Checked = True
            End If
        Else    '選択なし
            P_9_02_Lbl.Visible = True
            P_9_02_Txtbx.Visible = True
            P_9_02_UnitLbl.Visible = True

            P_9_03_Lbl.Visible = False
            P_9_03_Txtbx.Visible = False
            P_9_03_UnitLbl.Visible = False

            If Pr9_30_Disen = False Then
                P_9_30_Lbl.Visible = False
                P_9_30_Txtbx.Visible = False
                P_9_30_UnitLbl.Visible = False                      '9.30
                Label64.Visible = False                             '9.30
                chkbx_set_pole_pitch_sel.Visible = False            '9.30
                chkbx_set_pole_pitch_sel.Checked = True
            End If
        End If

        ' Setting ActiveControl to each box in turn moves focus from one to the next, which raises
        ' their Leave handlers. Each box is then reformatted and recoloured under the DecP values
        ' just set, and focus ends back on the combo box.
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

    ''' <summary>
    ''' Returns HotPink for a zero entry, except in slots 0 and 12, where zero is allowed. Otherwise
    ''' it returns Yellow when the entry differs from the reference value in Comparison_para, and
    ''' Window when it matches.
    ''' </summary>
    Private Function Comparison_ReadPara(ByVal ParaPoint As Integer, ByVal chg_para As String) As KnownColor
        ' chg_para is parsed under cultures_en, so the box text must use that culture's number
        ' format or this call throws.
        If Convert.ToDouble(chg_para, New CultureInfo(cultures_en)) = 0 Then
            If Not ((ParaPoint = 0) Or (ParaPoint = 12)) Then
                Return KnownColor.HotPink
            End If
        End If
        ' The entry is scaled to an integer by 10^DecP before comparing. Math.Round rounds halves
        ' to even: with DecP 2, "0.125" gives 12.5, which becomes 12, so it matches a reference of
        ' 12. A combo box with no selection passes "-1", which is compared as -1.
        If Comparison_para(ParaPoint).Value <> Math.Round(Convert.ToDouble(chg_para, New CultureInfo(cultures_en)) * (10 ^ SndPara_ini(ParaPoint).DecP)) Then
            Return KnownColor.Yellow
        Else
            Return KnownColor.Window
        End If
    End Function


    '***********************************************************************************
    'TAB:'Parame List 3'
    '***********************************************************************************
    '3.23 Position department control function selection
    Private Sub P_3_23_CmboxLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_3_23_Cmbox.Leave
        ' The selected index, as text, is the value compared against slot 0, so the item order
        ' must follow the parameter's numeric values.
        Dim chg_para As String = CStr(P_3_23_Cmbox.SelectedIndex)
        P_3_23_Cmbox.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(0, chg_para))
    End Sub

    '***********************************************************************************
    'TAB:'Parame List 8'
    '***********************************************************************************
    '9.00 Actual machine
    Private Sub P_9_00_CmboxLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_00_Cmbox.Leave
        Dim chg_para As String = CStr(P_9_00_Cmbox.SelectedIndex)
        P_9_00_Cmbox.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(1, chg_para))
    End Sub

    '9.20 encoder set
    Private Sub P_9_20_CmboxLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_20_Cmbox.Leave
        ' Pr9.20 is slot 10, which is not next to Pr9.10 (slot 9); the slot numbers are not in
        ' parameter order.
        Dim chg_para As String = CStr(P_9_20_Cmbox.SelectedIndex)
        P_9_20_Cmbox.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(10, chg_para))
    End Sub

    '9.01 Feedback scale resolution
    Private Sub P_9_01_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_01_Txtbx.TextChanged
        InTxt_Limit(P_9_01_Txtbx)
    End Sub
    Private Sub P_9_01_Txtbx_TextLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_01_Txtbx.Leave
        InTxt_chg(P_9_01_Txtbx, 2, SndPara_ini(2).DecP)
        P_9_01_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(2, P_9_01_Txtbx.Text))
    End Sub

    '9.02 Feedback scale pole pitch
    Private Sub P_9_02_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_02_Txtbx.TextChanged
        InTxt_Limit(P_9_02_Txtbx)
    End Sub
    Private Sub P_9_02_Txtbx_TextLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_02_Txtbx.Leave
        InTxt_chg(P_9_02_Txtbx, 3, SndPara_ini(3).DecP)
        ' Pr9.02 is only colour-checked while the pole-pitch box is checked; the Pr9.30 handler
        ' uses the opposite condition, so at most one of the two is checked.
        If chkbx_set_pole_pitch_sel.Checked = True Then
            P_9_02_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(3, P_9_02_Txtbx.Text))
        End If
    End Sub

    '9.03 Encoder resolution
    Private Sub P_9_03_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_03_Txtbx.TextChanged
        InTxt_Limit(P_9_03_Txtbx)
    End Sub
    Private Sub P_9_03_Txtbx_TextLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_03_Txtbx.Leave
        InTxt_chg(P_9_03_Txtbx, 4, SndPara_ini(4).DecP)
        P_9_03_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(4, P_9_03_Txtbx.Text))
    End Sub

    '9.04 Weight of motor's movable section
    Private Sub P_9_04_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_04_Txtbx.TextChanged
        InTxt_Limit(P_9_04_Txtbx)
    End Sub
    Private Sub P_9_04_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_04_Txtbx.Leave
        InTxt_chg(P_9_04_Txtbx, 5, SndPara_ini(5).DecP)
        P_9_04_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(5, P_9_04_Txtbx.Text))
    End Sub

    '9.05 Rated motor thrust
    Private Sub P_9_05_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_05_Txtbx.TextChanged
        InTxt_Limit(P_9_05_Txtbx)
    End Sub
    Private Sub P_9_05_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_05_Txtbx.Leave
        InTxt_chg(P_9_05_Txtbx, 6, SndPara_ini(6).DecP)
        P_9_05_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(6, P_9_05_Txtbx.Text))
    End Sub

    '9.06 Max. speed
    Private Sub P_9_06_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_06_Txtbx.TextChanged
        InTxt_Limit(P_9_06_Txtbx)
    End Sub
    Private Sub P_9_06_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_06_Txtbx.Leave
        InTxt_chg(P_9_06_Txtbx, 7, SndPara_ini(7).DecP)
        P_9_06_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(7, P_9_06_Txtbx.Text))
        ' Pr9.06 is one of the two inputs to the thrust estimate, so the label is refreshed after
        ' the box is reformatted.
        Call estimated_thrast()
    End Sub

    '9.07
    Private Sub P_9_07_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_07_Txtbx.TextChanged
        InTxt_Limit(P_9_07_Txtbx)
    End Sub
    Private Sub P_9_07_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_07_Txtbx.Leave
        InTxt_chg(P_9_07_Txtbx, 8, SndPara_ini(8).DecP)
        P_9_07_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(8, P_9_07_Txtbx.Text))
        Call estimated_thrast()
    End Sub

    '9.10
    Private Sub P_9_10_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_10_Txtbx.TextChanged
        InTxt_Limit(P_9_10_Txtbx)
    End Sub
    Private Sub P_9_10_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_10_Txtbx.Leave
        InTxt_chg(P_9_10_Txtbx, 9, SndPara_ini(9).DecP)
        P_9_10_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(9, P_9_10_Txtbx.Text))
    End Sub

    '0.13 failure protection holding time
    Private Sub P_0_13_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_0_13_Txtbx.TextChanged
        InTxt_Limit(P_0_13_Txtbx)
    End Sub
    Private Sub P_0_13_Txtbx_Text_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_0_13_Txtbx.Leave
        ' Pr0.13 is slot 11, and Pr6.15 below is slot 12, the only slot besides 0 where
        ' Comparison_ReadPara allows zero.
        InTxt_chg(P_0_13_Txtbx, 11, SndPara_ini(11).DecP)
        P_0_13_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(11, P_0_13_Txtbx.Text))
    End Sub

    '9.30
    Private Sub P_9_30_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_30_Txtbx.TextChanged
        InTxt_Limit(P_9_30_Txtbx)
    End Sub
    Private Sub P_9_30_Txtbx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_9_30_Txtbx.Leave
        ' Slot 13 holds Pr9.30; the box is always reformatted, but its colour is only refreshed
        ' when the pole-pitch box is unchecked.
        InTxt_chg(P_9_30_Txtbx, 13, SndPara_ini(13).DecP)
        If chkbx_set_pole_pitch_sel.Checked = False Then
            P_9_30_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(13, P_9_30_Txtbx.Text))
        End If
    End Sub

    '6.15
    Private Sub P_6_15_Txtbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_6_15_Txtbx.TextChanged
        InTxt_Limit(P_6_15_Txtbx)
    End Sub
    Private Sub P_6_15_Txtbx_Text_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P_6_15_Txtbx.Leave
        InTxt_chg(P_6_15_Txtbx, 12, SndPara_ini(12).DecP)
        P_6_15_Txtbx.BackColor = System.Drawing.Color.FromKnownColor(Comparison_ReadPara(12, P_6_15_Txtbx.Text))
    End Sub
#End Region

#Region "Auto Change"

    '估算推力限制於 限制範圍內
    Private Sub estimated_thrast()
        ' Both boxes are read fresh on each call, so the estimate always uses the current Pr9.07
        ' and Pr9.06 text rather than stored values.
        Dim Current_A_Dva_Pr9_07, thrust_Max_speed_Pr9_06 As Double
        ' The boxes hold dot-decimal text, read under cultures_en; empty or non-numeric text throws
        ' FormatException here, before the zero test.
        Current_A_Dva_Pr9_07 = Convert.ToDouble(P_9_07_Txtbx.Text, New CultureInfo(cultures_en))
        thrust_Max_speed_Pr9_06 = Convert.ToDouble(P_9_06_Txtbx.Text, New CultureInfo(cultures_en))

        ' A zero in either box skips the division and shows the label with a blank percentage, so
        ' a divide by zero never reaches CInt.
        If Current_A_Dva_Pr9_07 <> 0 And thrust_Max_speed_Pr9_06 <> 0 Then
            ' Percentage = Pr9.07 / √2 / Pr9.06 × 100, rounded by CInt to the nearest integer,
            ' with halves going to even. Example: 10 and 2 give about 353.55, shown as 354 in
            ' normal colour. 20 and 2 give about 707, which is over 500 and shown in red with the
            ' warning line.
            If CInt(Current_A_Dva_Pr9_07 / Math.Sqrt(2) / thrust_Max_speed_Pr9_06 * 100) > 500 Then
                Lbl_estmated_thrast.Text = "Estimated at " & CInt(Current_A_Dva_Pr9_07 / Math.Sqrt(2) / thrust_Max_speed_Pr9_06 * 100) & " % thrust limit." & vbCrLf &
                    "( ([Pr9.07] / 2^(1/2) / [Pr9.06]) * 100 % )" & vbCrLf &
                    "It's over 500% thrust limit."
                Lbl_estmated_thrast.ForeColor = Color.FromKnownColor(KnownColor.Red)
            Else
                Lbl_estmated_thrast.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                Lbl_estmated_thrast.Text = "Estimated at " & CInt(Current_A_Dva_Pr9_07 / Math.Sqrt(2) / thrust_Max_speed_Pr9_06 * 100) & " % thrust limit." & vbCrLf &
                    "( ([Pr9.07] / 2^(1/2) / [Pr9.06]) * 100 % )"
            End If

        Else
            ' Resets to the normal text colour so a red warning from an earlier call does not stay
            ' on the blank estimate.
            Lbl_estmated_thrast.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
            Lbl_estmated_thrast.Text = "Estimated at     % thrust limit." & vbCrLf &
                "( ([Pr9.07] / 2^(1/2) / [Pr9.06]) * 100 % )"
        End If
    End Sub

#End Region


End Class
