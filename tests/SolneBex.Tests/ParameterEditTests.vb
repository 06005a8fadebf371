''' <summary>
''' A value set in the parameter list is checked, kept in its row and passed on through
''' ParmSend, which the main form sends to the board; rows above the user's level stay read-only.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class ParameterEditTests

    <Fact>
    Public Sub ValueSetInTheList_ReachesTheBoard()
        ' The program's calls block on tasks whose continuations a Windows Forms context on this
        ' unpumped thread would hold, so controls made here install none.
        Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim com As ClsHwCom = board.Connect()
            Dim pars As Stc_ParRow() = com.Cmd_QueryPar(com.Extra_ExtededConf_Supported)
            Dim list As New CrlParam
            Dim level As New Ctlr_Userlevel
            level.setlevel(Ctlr_Userlevel.enUI_Level.USER)
            list.SetUserLevel(level)
            list.ListAddPar(com, pars)
            Dim sent As Boolean = True
            ' As FrmMain.CrlParam_All_ParmSend does with the row the event carries (kept in place).
            AddHandler list.ParmSend, Sub() sent = com.Cmd_SetPar(list.SearchParam("Gain"))

            Assert.True(list.ValueParamSet("Gain", "1550"))
            Assert.True(sent)
            Assert.Equal(1550L, pars.First(Function(r) r.Name = "Gain").Val)
            Assert.Contains("LIN 40 0x006D [03 00 08 02 0E 06 00 00]", board.Log)
            com.ComManager.Disconnect()
        End Using
    End Sub

    Private Shared Function Row(name As String, type As en_CfgVarType, value As Long, atrib As Integer) As Stc_ParRow
        Return New Stc_ParRow With {.Name = name, .TabType = en_CfgTabID.FRM_TAB_TP_CFG, .VarType = type, .VariableValue = New NumericVariable(value),
                                    .Min = -100, .Max = 100, .Format = If(type = en_CfgVarType.FRM_VAR_TP_SEL_UCHAR, "Open,Closed", ""), .Atrib = atrib}
    End Function

    ' A parameter list at the USER level, holding the rows.
    Private Shared Function UserList(ParamArray rows As Stc_ParRow()) As CrlParam
        Dim list As New CrlParam
        Dim level As New Ctlr_Userlevel
        level.setlevel(Ctlr_Userlevel.enUI_Level.USER)
        list.SetUserLevel(level)
        list.ListAddPar(Nothing, rows)
        Return list
    End Function

    <Fact>
    Public Sub ValuesOutsideTheirRowAreRefused()
        Dim list As CrlParam = UserList(Row("Gain", en_CfgVarType.FRM_VAR_TP_INT, 5, 0), Row("Loop", en_CfgVarType.FRM_VAR_TP_SEL_UCHAR, 1, 0))
        Dim sends As Integer = 0
        AddHandler list.ParmSend, Sub() sends += 1

        Assert.False(list.ValueParamSet("Gain", "101"))
        Assert.False(list.ValueParamSet("Gain", "abc"))
        Assert.False(list.ValueParamSet("Loop", "2"))
        Assert.Equal(0, sends)
        Assert.Equal(5L, list.ValueParam("Gain"))
        Assert.True(list.ValueParamSet("Loop", "0"))
        Assert.Equal(1, sends)
    End Sub

    ' The editor of a FLOAT row, clicked without typing, sends nothing.
    <Fact>
    Public Sub EditorClickedWithoutAnEdit_SendsNothing()
        Dim list As CrlParam = UserList(Row("Filter", en_CfgVarType.FRM_VAR_TP_FLOAT, 3, 0))
        Dim sends As Integer = 0
        AddHandler list.ParmSend, Sub() sends += 1
        list.GetType().GetMethod("ShowEditor", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {list.SearchParam("Filter")})
        Dim editor As CtrlParam_TpNum = list.Controls.Find("Pnl_Editor", True)(0).Controls.OfType(Of CtrlParam_TpNum)().Single()

        MonitorTests.Handler(editor, "txb_Value_Leave")
        Assert.Equal(0, sends)
    End Sub

    <Fact>
    Public Sub RowsAboveTheUsersLevelAreReadOnly()
        Dim list As New CrlParam
        Dim level As New Ctlr_Userlevel
        level.setlevel(Ctlr_Userlevel.enUI_Level.USER)
        list.SetUserLevel(level)
        list.ListAddPar(Nothing, Row("Gain", en_CfgVarType.FRM_VAR_TP_INT, 5, 1), Row("Offset", en_CfgVarType.FRM_VAR_TP_INT, 5, 3))
        Dim grid = CType(list.Controls("DGW_Param"), Windows.Forms.DataGridView)

        Assert.False(grid.Rows(0).Cells(2).ReadOnly)
        Assert.True(grid.Rows(1).Cells(2).ReadOnly)
        level.setlevel(Ctlr_Userlevel.enUI_Level.SERVICE)
        list.SetUserLevel(level)
        Assert.False(grid.Rows(1).Cells(2).ReadOnly)
    End Sub

End Class
