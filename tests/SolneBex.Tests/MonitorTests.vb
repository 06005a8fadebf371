Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The monitor panel and the diagnostic flags, on the main form's own controls. Like the other
''' form tests they run one at a time (Mono's drawing library fails when several threads build forms).
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class MonitorTests

    ''' <summary>
    ''' The main form (FrmMain.Instance) without its message loop; its controls are kept from
    ''' putting the Windows Forms context on the test thread, where the library's awaits would wait
    ''' for that loop.
    ''' </summary>
    Friend Shared Function NewMain() As FrmMain
        ' The flag is cleared before the constructor because building the form's controls is what
        ' would install the context. LoginTests and ParameterEditorTests get their main form here
        ' too.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Return New FrmMain
    End Function

    ''' <summary>
    ''' Nested controls are searched as well, and the first match by name is taken. A missing name
    ''' fails on the index and a wrong type fails the DirectCast, so a renamed control raises an
    ''' exception rather than giving a wrong assertion.
    ''' </summary>
    Friend Shared Function Child(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Stands in for a user event by calling a private instance handler, with the target as sender
    ''' and empty event data. Only non-public instance methods are looked up, so a renamed or public
    ''' handler gives Nothing and the call throws.
    ''' </summary>
    Friend Shared Sub Handler(target As Object, name As String)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {target, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' The row has two decimals and a range of -24000 to 24000, and its unit gets the same type,
    ''' format and range. The display conversions checked below are worked from these numbers.
    ''' </summary>
    Private Shared Function Row(name As String, type As en_CfgVarType, format As String) As ClsHwCom.MonitorSubscription
        Dim par As New Stc_ParRow With {.Name = name, .ID = 0, .VarType = type, .Format = format, .Dec = 2, .Min = -24000, .Max = 24000}
        par.Units = New ClsHwCom_Unit(type, format, 2, -24000, 24000)
        Return New ClsHwCom.MonitorSubscription(par, Nothing)
    End Function

    ''' <summary>
    ''' The board family is written straight into a private field, so the element picks its flag
    ''' table without a connection. The result is the value label, a line break, then the tooltip
    ''' holding the decoded flag lines.
    ''' </summary>
    Private Shared Function FlagText(board As ClsHwCom.enBoardType, field As CrlMonitorElm.DiagnosticFields, value As Integer) As String
        Dim main As FrmMain = NewMain()
        Dim elm As New CrlMonitorElm("Diag", CrlMonitorElm.LayoutStyles.DIAGNOSTIC, field)
        Dim com As New ClsHwCom
        GetType(ClsHwCom).GetField("_BoardType", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(com, board)
        elm.SetCommunicator(com)
        elm.MonRowReq = Row("Errors", en_CfgVarType.FRM_VAR_TP_ULONG, "")
        elm.Sample(value)
        Dim tip As ToolTip = GetType(CrlMonitorElm).GetProperty("ToolTipMon", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(elm)
        Return elm.Controls("Lbl_Value").Text & vbNewLine & tip.GetToolTip(elm.Controls("Lbl_Value"))
    End Function

    <Fact>
    Public Sub ChosenMonitor_IsSetOnTheBoardAndShowsItsReadValue()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim main As FrmMain = NewMain()
            Dim com As ClsHwCom = board.Connect()
            Dim panel As CrlMonitor = Child(Of CrlMonitor)(main, "CrlMonitor")
            Dim diag As New CrlMonitorElm("CrlMonitorElm_Error", CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.ERROR_FLAG)
            panel.update_datasource()
            panel.AddControl(diag)
            panel.ListAddMon(com, com.Cmd_QueryMon(False))
            panel.AppSetting(New ClsStoreApp_Mon)
            Dim elm As CrlMonitorElm = Child(Of CrlMonitorElm)(panel, "CrlMonitorElm_0")

            elm.SelMonitorByName("F1_Final")
            Assert.Equal(ClsHwCom.en_CommErr.CommOK, com.Cmd_ReqMon())

            ' Errors is row 11 (ULONG), F1_Final row 3 (INT) of the stand-in's monitor table.
            Assert.Contains("0x1000 [02 03 00 03 03 06 00 0B 03]", board.Log)
            Assert.InRange(elm.GetSample(), -240, 240)
            Assert.Equal(elm.MonRowReq.Mon.Units.ValFormatted(elm.GetSample()), elm.Controls("Txb_Mon").Text)
            Assert.Equal("%", elm.Controls("Lbl_Mon").Text)
            ' The diagnostic element added before the panel was filled also shows the board's
            ' error word, in eight hex digits.
            Assert.Equal("0x00000008", diag.Controls("Lbl_Value").Text)
            com.ComManager.Disconnect()
        End Using
    End Sub

    ''' <summary>
    ''' With Max 24000, Normalized shows 2500 / 24000 × 100 = 10.41667. Raw shows the number as
    ''' received, with a blank unit.
    ''' </summary>
    <Theory>
    <InlineData(ClsHwCom_Unit.DataConversion.Raw, "2500", " ")>
    <InlineData(ClsHwCom_Unit.DataConversion.Scaled, "24.00", "mA")>
    <InlineData(ClsHwCom_Unit.DataConversion.Normalized, "10.41667", "%")>
    Public Sub Sample_IsShownInTheChosenConversion(conversion As ClsHwCom_Unit.DataConversion, text As String, unit As String)
        Dim elm As New CrlMonitorElm
        elm.MonRowReq = Row("C1_LF_Scaled", en_CfgVarType.FRM_VAR_TP_INT, "mA;0.01,100")
        elm.MonitorConvertionUnitDefault = conversion

        elm.Sample(2500)

        Assert.Equal(text, elm.Controls("Txb_Mon").Text)
        Assert.Equal(unit, elm.Controls("Lbl_Mon").Text)
    End Sub

    <Fact>
    Public Sub AbsoluteScale_AndOwnConversion_WinOverThePanelDefault()
        Dim elm As New CrlMonitorElm
        elm.MonRowReq = Row("R1_Final", en_CfgVarType.FRM_VAR_TP_INT, "%;0.01")
        elm.MonRowReq.Mon.Units.SetAbsoluteParm("mA", 0.002, 0, 1, 0, 20)
        elm.MonitorConvertionUnit = ClsHwCom_Unit.DataConversion.Absolute
        elm.MonitorConvertionUnitDefault = ClsHwCom_Unit.DataConversion.Raw

        ' Absolute applies the factor given to SetAbsoluteParm: 12000 × 0.002 = 24.0, with one
        ' decimal. The Raw default is ignored while the element's own conversion is set.
        elm.Sample(12000)
        Assert.Equal("24.0", elm.Controls("Txb_Mon").Text)

        ' A negative value drops the element's own conversion, so the panel's default applies.
        elm.MonitorConvertionUnit = -1
        elm.Sample(12000)
        Assert.Equal("12000", elm.Controls("Txb_Mon").Text)
    End Sub

    ''' <summary>
    ''' One decoder reads different tables for Obe50 and Obe10. A notShown text ending in ":True"
    ''' only forbids that flag being reported as set; one without it forbids the line entirely.
    ''' </summary>
    <Theory>
    <InlineData(ClsHwCom.enBoardType.Obe50, CrlMonitorElm.DiagnosticFields.ERROR_FLAG, &H10008, "E03-R1_outRange_Max   :True", "E04-R2")>
    <InlineData(ClsHwCom.enBoardType.Obe50, CrlMonitorElm.DiagnosticFields.WARNING_FLAG, &H1, "W00-Temperature Warning uP :True", "W05-SolB")>
    <InlineData(ClsHwCom.enBoardType.Obe10, CrlMonitorElm.DiagnosticFields.DIGOUT, &H4400, "O14- InPos Status     :True", "O11-Bridge A2 Enabled :True")>
    <InlineData(ClsHwCom.enBoardType.Obe10, CrlMonitorElm.DiagnosticFields.DIGIN, &H1, "I01-Enable ( PinC ) :True", "I00")>
    Public Sub FlagWord_IsDecodedByTheBoardFamilysTable(board As ClsHwCom.enBoardType, field As CrlMonitorElm.DiagnosticFields, value As Integer, shown As String, notShown As String)
        Dim text As String = FlagText(board, field, value)

        ' The label starts with the whole word in eight uppercase hex digits, e.g. &H10008 gives
        ' 0x00010008.
        Assert.StartsWith("0x" & value.ToString("X8"), text)
        Assert.Contains(shown, text)
        Assert.DoesNotContain(notShown, text)
    End Sub

    <Fact>
    Public Sub CyclePeriod_IsCheckedWhenLeft_AndAtOrBelow200ms_Refused()
        Dim main As FrmMain = NewMain()
        Dim panel As CrlMonitor = Child(Of CrlMonitor)(main, "CrlMonitor")
        Dim box As TextBox = Child(Of TextBox)(panel, "Txb_CycTime")

        ' The first key of "150" stays as typed.
        box.Text = "1"
        ' Setting the text alone corrects nothing, so a period is left as typed while it is still
        ' being entered.
        Assert.Equal("1", box.Text)
        box.Text = "150"
        ' The handler is called directly, as leaving the box would do. A period of 200 ms or less
        ' is replaced by 300, e.g. 150 becomes 300.
        Handler(panel, "Txb_CycTime_TextChanged")
        Assert.Equal("300", box.Text)

        box.Text = "250"
        Handler(panel, "Txb_CycTime_TextChanged")
        Assert.Equal("250", box.Text)
    End Sub

End Class
