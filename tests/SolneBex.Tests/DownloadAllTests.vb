''' <summary>
''' Every row of the set is written to the board, then applied with one update-all request.
''' </summary>
Public Class DownloadAllTests

    <Fact>
    Public Sub DownloadAll_WritesEveryRowThenUpdatesAll()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim com As ClsHwCom = board.Connect()
            Dim pars As Stc_ParRow() = com.Cmd_QueryPar(com.Extra_ExtededConf_Supported)

            ' As FrmMain.Btn_Cmd_DownLoadPar_Click does with the complete sequence.
            Assert.All(pars, Sub(r) Assert.True(com.Cmd_SetPar(r), r.Name))
            Assert.True(com.Cmd_UpdateParAll())

            Dim lines As String() = board.Log.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(pars.Length, lines.Count(Function(l) l.Contains(" 0x006D ") Or l.Contains(" 0x0064 ")))
            Assert.EndsWith("LIN 40 0x006A []", lines.Last().Trim())
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
