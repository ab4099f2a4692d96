''' <summary>
''' Defines integer function codes for amplifier commands, grouped by name prefix into no-op reads,
''' initialisation, status, parameter, alarm and auto functions. Each code has its C-style name and
''' hex value in the comment above it. A nested class holds the bit masks used to test error and
''' status fields.
''' </summary>
Public Class CmdA5
    '_F_NOPFUNC_CPU1_READ               (0x00030010)
    Public Const NOP_CPU1_READ As Integer = &H30010
    '_F_NOPFUNC_AMP_CODE_READ           (0x000D0050)
    Public Const NOP_AMP_CODE_READ As Integer = &HD0050
    '_F_NOPFUNC_AMP_SERIAL_READ         (0x000500A0)
    Public Const NOP_AMP_SERIAL_READ As Integer = &H500A0

    '_F_INITFUNC_TOKEN_GET_RELEASE      (0x00010171)
    Public Const INI_TOKEN_GET_RELEASE As Integer = &H10171

    '_F_STATUSFUNC_MONITOR_READ         (0x007903F2)
    Public Const STA_MONITOR_READ As Integer = &H7903F2

    '_F_STATUSFUNC_LINEAR_SETUP         (0x00110E53)
    Public Const STA_LINEAR_SETUP As Integer = &H110E53

    '_F_PARAMFUNC_USR_SINGLE_READ       (0x00050207)
    Public Const PAR_USR_SINGLE_READ As Integer = &H50207
    '_F_PARAMFUNC_USR_SINGLE_WRITE      (0x00010617)
    Public Const PAR_USR_SINGLE_WRITE As Integer = &H10617

    ' _F_PARAMFUNC_USR_EEP_WRITE         (0x00010027)
    Public Const PAR_USR_EEP_WRITE As Integer = &H10027
    '_F_PARAMFUNC_SYS_SINGLE_READ       (0x00050237)
    Public Const PAR_SYS_SINGLE_READ As Integer = &H50237
    '_F_PARAMFUNC_SYS_SINGLE_WRITE      (0x00010647)
    Public Const PAR_SYS_SINGLE_WRITE As Integer = &H10647

    '_F_PARAMFUNC_USR_8TH_READ          (0x00811077)
    Public Const PAR_USR_8TH_READ As Integer = &H811077
    '_F_PARAMFUNC_USR_8TH_WRITE         (0x00113087)
    Public Const PAR_USR_8TH_WRITE As Integer = &H113087

    '_F_ALARMFUNC_CURR_ALARM_READ       (0x00030009)
    Public Const ALM_CURR_ALARM_READ As Integer = &H30009

    '_F_AUTOFUNC_WAVE_2TRG_START        (0x0016153A)
    Public Const AUT_WAVE_2TRG_START As Integer = &H16153A

    '_F_AUTOFUNC_APPLYING_WHITE_NOISE   (0x0008074A)
    Public Const APPLYING_WHITE_NOISE As Integer = &H8074A
    '_F_AUTOFUNC_TRANSMITTING_FFT_DATA  (0x0082015A)
    Public Const TRANSMITTING_FFT_DATA As Integer = &H82015A
    '_F_AUTOINDEX_WAVE_DATA_READ        (0x0083026A)
    Public Const AUT_WAVE_DATA_READ As Integer = &H83026A
    '_F_AUTOINDEX_WAVE_DATA_SET         (0x0006057A)
    Public Const AUT_WAVE_DATA_SET As Integer = &H6057A

    ''' <summary>
    ''' Bit masks that are And-ed with a status value to test single error flags. BIT_ERR_NONE is
    ''' zero and so matches no bit.
    ''' </summary>
    Public Class ErrBit
        Public Const BIT_ERR_NONE As Byte = &H0
        ''' <summary>
        ''' The eight Byte masks are distinct single bits, from bit 7 down to bit 0, so one status
        ''' byte can report any combination of them at once.
        ''' </summary>
        Public Const BIT_ERR_ERR As Byte = &H80
        Public Const BIT_ERR_UNDEF As Byte = &H40
        Public Const BIT_ERR_CMD As Byte = &H20
        Public Const BIT_ERR_485 As Byte = &H10
        Public Const BIT_ERR_OTHER_SRV_ON As Byte = &H4
        Public Const BIT_ERR_NOT_SRV_READY As Byte = &H2
        Public Const BIT_ERR_OTHER_USED As Byte = &H1
        Public Const BIT_ERR_PRM_NONE As Byte = &H8

        ''' <summary>
        ''' The Short masks form a separate set. BIT_ERR_TRC and BIT_ERR_TRG_WAIT both equal
        ''' &amp;H4, so within one status word they cannot be told apart.
        ''' </summary>
        Public Const BIT_ERR_SMP As Short = &H1
        Public Const BIT_ERR_TRC As Short = &H4
        Public Const BIT_ERR_ARM As Short = &H2
        ''' <summary>
        ''' &amp;HFF covers all eight low bits, so And-ing with it keeps every flag in the low byte,
        ''' including SMP, ARM and TRC.
        ''' </summary>
        Public Const BIT_ERR_ALL As Short = &HFF

        ''' <summary>
        ''' The B comments give bit positions: &amp;H4 is bit 2, &amp;H20 is bit 5, &amp;H40 is bit
        ''' 6.
        ''' </summary>
        Public Const BIT_ERR_TRG_WAIT As Short = &H4            'B2
        Public Const BIT_ERR_DATA As Short = &H40               'B6
        Public Const BIT_ERR_TRG_NOT As Short = &H20            'B5
    End Class
End Class
