Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' "91 : Save Data Valve/Prod" on the main form, after "00 : Load Parameters" from the board.
''' </summary>
Public Class ProductionSaveTests

    Private Shared Sub Click(main As FrmMain, handler As String)
        GetType(FrmMain).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {main, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ProdSave_StoresOnTheBoard_ThenWritesTheValveRecordAndItsReport()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim main As New FrmMain
            ' The form put the Windows Forms context on this thread, which runs no message loop
            ' here: the board's replies, awaited through it, would never arrive.
            Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
            Dim comm As CrlComm = main.Controls.Find("CrlComm", True)(0)
            comm.vCom.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            Assert.True(comm.vCom.Cmd_QueryVers(False))
            Click(main, "Btn_Cmd_LdParm_Click")
            main.Controls.Find("Txb_ProdSave", True)(0).Text = folder

            Using closer As Timer = ReportTests.DialogCloser()
                Click(main, "Btn_Cmd_ProdSave_Click")
            End Using
            comm.vCom.ComManager.Disconnect()

            Assert.Contains("0x0400 []" & vbLf & "LIN 40 0x0408 []" & vbLf & "LIN 40 0x0404 []", board.Log.Replace(vbCr, ""))
            Dim week As Integer = CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(Now, CalendarWeekRule.FirstFullWeek, DayOfWeek.Monday)
            Dim name As String = Path.Combine(folder, "MSN-4711_" & Now.ToString("yy") & week.ToString("00"))
            Assert.True(File.Exists(name & ".amt"))
            Assert.Contains("|P001 - Valve_S/N|Valve serial number|Value = SN-4711|", ReportTests.PageTexts(name & ".pdf")(0))
        End Using
    End Sub

End Class
