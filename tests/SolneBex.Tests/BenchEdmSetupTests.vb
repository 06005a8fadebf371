Public Class BenchEdmSetupTests

    ''' <summary>
    ''' The target set is the board's CFG table saved to an .amt file with one value changed, read
    ''' back as the bench window reads it.
    ''' </summary>
    Private Shared Function ReadCfg(com As ClsHwCom) As Stc_ParRow()
        ' The first Result blocks on the task; the second takes the rows from the value it yields.
        Return com.ComManager.GetParamsTableAsync(en_CfgTabID.FRM_TAB_TP_CFG).Result.Result
    End Function

    Private Shared Function TargetFile(com As ClsHwCom, change As Action(Of Stc_ParRow())) As IxdeDex.FirmwareConfig.ParametersSet
        Dim rows As Stc_ParRow() = ReadCfg(com)
        change(rows)
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".amt")
        ' The board's own version goes into the file, so only the test's change can make the set
        ' differ from the board.
        Dim stored As New ClsStoreSet With {.VersionFW = com.ComManager.GetFwVersionAsync().Result.Result}
        stored.Param.ParmList = rows
        Dim fileMng As New ClsFileMng
        Assert.True(fileMng.StoreByFileName(file, stored))
        Dim target As New ClsStoreSet
        Assert.Equal(ClsFileMng.eFileResult.OK, fileMng.LoadByFileName(file, target, True, 0, False, False))
        Return target.ToParameterSet()
    End Function

    Private Shared Function Bytes(rows As Stc_ParRow()) As String()
        ' Function-table rows are initialised from their Format before GetBytes, so their bytes
        ' are compared by content.
        For Each r In rows.Where(Function(p) p.VarType = en_CfgVarType.FRM_VAR_TP_LINT_FNCT)
            r.Val_Var_LinTFnc.InitializeInfo(r.Format)
        Next
        ' Each row becomes a hyphenated hex string; for example, bytes 05 and DC give "05-DC".
        Return rows.Select(Function(r) BitConverter.ToString(r.VariableValue.GetBytes())).ToArray()
    End Function

    <Fact>
    Public Sub Upload_LeavesTheBoardTableEqualToTheTarget()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim com As ClsHwCom = board.Connect()
            Dim before As String() = Bytes(ReadCfg(com))
            Dim target = TargetFile(com, Sub(rows) rows.First(Function(r) r.Name = "Gain").Val = 1500)
            Dim bench As New IxdeDex.Utils.BenchEdmSetup(com.ComManager)

            bench.Apply(target, True).Wait()

            Assert.Equal("All set, board ready!", bench.Status)
            ' DownloadAllTests and EEStoreTests log these codes for the update-all request and the
            ' user store.
            Assert.Contains("0x006A", board.Log)
            Assert.Contains("0x0400", board.Log)
            Dim onBoard As Stc_ParRow() = ReadCfg(com)
            Assert.Equal(1500L, onBoard.First(Function(r) r.Name = "Gain").Val)
            ' Only Gain changed: the function table after it went back as it was, not as an empty table.
            Dim after As String() = Bytes(onBoard)
            ' The index pairs each row with the byte string at the same position, so both reads
            ' must list the rows in the same order.
            Assert.Equal({"Gain"}, onBoard.Where(Function(r, i) after(i) <> before(i)).Select(Function(r) r.Name))
            com.ComManager.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub Upload_OfASetForOtherFirmware_IsRefusedAndSendsNothing()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim com As ClsHwCom = board.Connect()
            ' The version still matches the board, so the refusal comes from the renamed
            ' parameter.
            Dim target = TargetFile(com, Sub(rows) rows.First(Function(r) r.Name = "Gain").Name = "LoopGain")
            Dim bench As New IxdeDex.Utils.BenchEdmSetup(com.ComManager)

            bench.Apply(target, True).Wait()

            Assert.True(bench.HasError)
            Assert.Equal("Parameters not compatible with board firmware version", bench.Status)
            ' DownloadAllTests counts 0x006D as a row write, so its absence means no parameter was
            ' written.
            Assert.DoesNotContain("0x006D", board.Log)
            com.ComManager.Disconnect()
        End Using
    End Sub

End Class
