Imports System.Windows.Forms

''' <summary>
''' Firmware update of PIC boards (FrmBootUpdate over ClsHwCom's Btl_*), against the board
''' stand-in's PIC bootloader. The hex files are in Hex/: pic-ok.Hex passes the file check of the
''' stand-in's boot (EE.24K22), pic-16k.Hex is refused by it.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class PicUpdateTests

    Friend Shared Function HexFile(name As String) As String
        Dim dir As String = Path.GetDirectoryName(GetType(PicUpdateTests).Assembly.Location)
        While Not File.Exists(Path.Combine(dir, "SolneBex.slnx"))
            dir = Path.GetDirectoryName(dir)
        End While
        Return Path.Combine(dir, "tests", "SolneBex.Tests", "Hex", name)
    End Function

    Private Shared Function OpenBoot(board As BoardStandIn) As ClsHwCom
        Dim com As New ClsHwCom
        com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
        Return com
    End Function

    ' The remote PROG_UPDATE path: a new form, shown (at the user level its Load enters boot mode and
    ' reads the id), then AutomatedDownload of the file. The test thread gets no forms
    ' synchronization context: ClsHwCom waits on its tasks, and one that runs inline on this thread
    ' would wait for itself.
    <Fact>
    Public Sub AutomatedDownload_LeavesTheFileRowsInTheBoardMemory()
        WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim main As New FrmMain
            Dim com As ClsHwCom = OpenBoot(board)
            Using boot As New FrmBootUpdate With {.vCom = com}
                boot.Show()
                ' A file that can't be read, or that the board's EE size refuses, is no download.
                Assert.False(boot.AutomatedDownload(HexFile("missing.Hex")))
                Assert.False(boot.AutomatedDownload(HexFile("pic-16k.Hex")))
                Assert.True(boot.AutomatedDownload(HexFile("pic-ok.Hex")))
                Dim check As New StreamReader(HexFile("pic-16k.Hex"))
                Assert.False(com.Btl_EEsizeFile(check))
                check.Close()
            End Using
            com.ComManager.Disconnect()

            Assert.Equal("0.50.6", com._BootVersion)
            ' Word address 0x1200 is instruction 256 of the row at 0x1000: 3 bytes each.
            Dim row As String = File.ReadAllLines(Path.Combine(board.Dir, "pic-memory.txt")).Single(Function(l) l.StartsWith("PM 001000")).Substring(10)
            Assert.Equal("000F78010F78020F78030F78000037FEFF37", row.Substring(256 * 6, 36))
            Assert.Contains("boot mode LIN", board.Log)
        End Using
    End Sub

    ' "Boot_16k" asks with READ_ID_16K and must take the same 12-byte reply the other reads take.
    <Fact>
    Public Sub SixteenKIdRead_TakesTheTwelveByteReply()
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim com As ClsHwCom = OpenBoot(board)
            com.Cmd_BootLoaderStart()
            com.Btl_Init(New RichTextBox)

            Assert.Equal(ClsHwCom.eFamily.dsPIC33E, com.Btl_ReadID(ClsHwCom.En_EE_SizeHole.FW_BOOT))
            Assert.Contains("PIC 0x09", board.Log)
            com.ComManager.Disconnect()
        End Using
    End Sub

    ' Without a Connect (a board with no working application): the window opens the panel's port.
    <Fact>
    Public Sub BootWindow_BeforeAnyConnect_UsesThePortChosenInThePanel()
        WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim main As New FrmMain
            Dim comm As CrlComm = MonitorTests.Child(Of CrlComm)(main, "CrlComm")
            comm.CommFixComm(board.Port)
            ' At the user level the window enters boot mode and reads the id as it opens.
            MonitorTests.Child(Of Ctlr_Userlevel)(main, "Ctlr_Userlevel_Main").setlevel(Ctlr_Userlevel.enUI_Level.USER)
            Using boot As New FrmBootUpdate With {.vCom = comm.vCom}
                boot.Show()
            End Using
            comm.vCom.ComManager.Disconnect()

            Assert.Equal("0.50.6", comm.vCom._BootVersion)
        End Using
    End Sub

End Class
