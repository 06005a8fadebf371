''' <summary>
''' Event data for a device command error. The constructor casts the raw UInt32 code to enCmdErr, so
''' a code with no named member is kept as its plain number.
''' </summary>
Public Class ClsHwComErr_EventArgs
    Inherits EventArgs

    Enum enCmdErr As UInt32
        CMDERR_NAK = 0
        enError_address_not_found = 1
        enError_expired_page = 2
        enError_pack_before_full = 3
        enError_pack_before_init = 4
        enError_pack_skipped = 5
        enError_illegal_address = 6
        enError_page_corrupt = 7
        enError_write_error = 8
        enError_Communication = &HFF
    End Enum

    Public err As enCmdErr

    Sub New(ByVal er As UInt32)
        err = CType(er, enCmdErr)
    End Sub

End Class
