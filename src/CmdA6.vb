''' <summary>
''' Groups a general-command code with nested ErrBit masks, which are single bits apart from zero
''' and the all-bits value.
''' </summary>
Public Class CmdA6
    Public Const STA_GENERAL_COMMAND As Integer = &H60543

    ''' <summary>
    ''' Repeats CmdA5.ErrBit except for BIT_ERR_PRM_NONE, so when a bit changes, update both
    ''' classes.
    ''' </summary>
    Public Class ErrBit
        ''' <summary>
        ''' Byte masks each set a distinct bit, with bit 3 unused, so several can combine with Or in
        ''' one byte.
        ''' </summary>
        Public Const BIT_ERR_NONE As Byte = &H0
        Public Const BIT_ERR_ERR As Byte = &H80
        Public Const BIT_ERR_UNDEF As Byte = &H40
        Public Const BIT_ERR_CMD As Byte = &H20
        Public Const BIT_ERR_485 As Byte = &H10
        Public Const BIT_ERR_OTHER_SRV_ON As Byte = &H4
        Public Const BIT_ERR_NOT_SRV_READY As Byte = &H2
        Public Const BIT_ERR_OTHER_USED As Byte = &H1

        ''' <summary>
        ''' BIT_ERR_ALL (&amp;HFF) covers every low-byte bit, including these three.
        ''' </summary>
        Public Const BIT_ERR_SMP As Short = &H1
        Public Const BIT_ERR_TRC As Short = &H4
        Public Const BIT_ERR_ARM As Short = &H2
        Public Const BIT_ERR_ALL As Short = &HFF

        ''' <summary>
        ''' BIT_ERR_TRG_WAIT equals BIT_ERR_TRC (&amp;H4), so a single value cannot tell them apart.
        ''' </summary>
        Public Const BIT_ERR_TRG_WAIT As Short = &H4            'B2
        Public Const BIT_ERR_DATA As Short = &H40               'B6
        Public Const BIT_ERR_TRG_NOT As Short = &H20            'B5
    End Class
End Class
