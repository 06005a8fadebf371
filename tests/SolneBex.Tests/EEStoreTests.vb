''' <summary>
''' The three stores send their own request; a refused one returns False and raises the
''' communication error the main form shows under "Command Result".
''' </summary>
Public Class EEStoreTests

    <Fact>
    Public Sub Stores_SendTheirRequests_AndARefusalIsAnError()
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim com As New ClsHwCom
            com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            Dim errs As New List(Of ClsHwComErr_EventArgs.enCmdErr)
            AddHandler com.ErrorEvent, Sub(s, e) errs.Add(CType(e, ClsHwComErr_EventArgs).err)

            Assert.True(com.Cmd_EEStore(EnumEEPromStore.enSTORE_USER))
            Assert.True(com.Cmd_EEStore(EnumEEPromStore.enSTORE_FACTORY))
            Assert.True(com.Cmd_EEStore(EnumEEPromStore.enSTORE_CALIB))
            Assert.Contains("LIN 40 0x0400 []" & vbLf & "LIN 40 0x0404 []" & vbLf & "LIN 40 0x0408 []", board.Log)
            Assert.Empty(errs)

            File.WriteAllText(Path.Combine(board.Dir, "nack"), "404")
            Assert.False(com.Cmd_EEStore(EnumEEPromStore.enSTORE_FACTORY))
            Assert.Equal(ClsHwComErr_EventArgs.enCmdErr.enError_Communication, Assert.Single(errs))
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
