''' <summary>
''' The tables load into the parameter list; loading again reads only the values of a table
''' whose signature the connection knows.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class ReloadTablesTests

    <Fact>
    Public Sub LoadAgain_ReadsValuesOfKnownTablesIntoTheList()
        ' The program's calls block on tasks whose continuations a Windows Forms context on this
        ' unpumped thread would hold, so controls made here install none.
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim com As ClsHwCom = board.Connect()
            Dim first As Stc_ParRow() = com.Cmd_QueryPar(com.Extra_ExtededConf_Supported)

            Dim again As Stc_ParRow() = com.Cmd_QueryPar(com.Extra_ExtededConf_Supported)
            Dim list As New CrlParam
            Dim level As New Ctlr_Userlevel
            level.setlevel(Ctlr_Userlevel.enUI_Level.USER)
            list.SetUserLevel(level)
            list.ListAddPar(com, again)

            Assert.Equal(first.Select(Function(r) r.Name), again.Select(Function(r) r.Name))
            Assert.Contains("LIN 40 0x0FF1 [02]", board.Log)
            Assert.Equal(1, board.Log.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Contains("0x0191 [02]")))
            Assert.Equal(again.Length, CType(list.Controls("DGW_Param"), Windows.Forms.DataGridView).Rows.Count)
            Assert.Equal(1234L, list.ValueParam("Gain"))
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
