Public Class ClsHwComErr_EventArgs
    Inherits EventArgs

    Enum enCmdErr As UInt32
        CMDERR_NAK = 0
    End Enum

    Public err As enCmdErr

    ''' <summary>
    ''' Any UInt32 is accepted, and values outside enCmdErr are kept unchanged.
    ''' </summary>
    Sub New(ByVal er As UInt32)
        err = CType(er, enCmdErr)
    End Sub

End Class
