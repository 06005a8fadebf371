''' <summary>
''' Each reload, the factory restore and the format send the request of their own kind.
''' </summary>
Public Class ReloadFormatTests

    <Fact>
    Public Sub Reloads_SendTheRequestOfTheirKind()
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim com As New ClsHwCom
            com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            Dim kinds As ClsHwCom.en_ReLoad() = {ClsHwCom.en_ReLoad.enRELOAD_USER, ClsHwCom.en_ReLoad.enRELOAD_FACTORY, ClsHwCom.en_ReLoad.enRELOAD_CALIB,
                                                ClsHwCom.en_ReLoad.enRELOAD_ROM_CFG, ClsHwCom.en_ReLoad.enRELOAD_ROM_CAL, ClsHwCom.en_ReLoad.enRELOAD_FORMAT}

            ' All six kinds go through the same Cmd_EELoadBase, and each must report success.
            Assert.All(kinds, Sub(k) Assert.True(com.Cmd_EELoadBase(k)))

            ' Each kind gives exactly one LIN line, in the order sent, and the third field of that
            ' line is its request code. For example, enRELOAD_FORMAT gives 0x0414.
            Assert.Equal({"0x0402", "0x0406", "0x040A", "0x040E", "0x040C", "0x0414"},
                         board.Log.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("LIN")).Select(Function(l) l.Split(" "c)(2)))
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
