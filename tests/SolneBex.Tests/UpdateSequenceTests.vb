Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The automatic board update sequence of FrmBootUpdate. Its step "erase EE" unticks Preserve
''' Data and calls Btl_EraseEEData, which reads the EE window that Read Id set on the form the
''' program shows (the default instance).
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class UpdateSequenceTests

    <Fact>
    Public Sub EraseStep_BlanksTheEEWindowOfTheBootRead()
        WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE4_FW_v40.04.00")
            Dim main As New FrmMain
            Dim com As New ClsHwCom
            com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            Dim forms As Object = GetType(FrmMain).Assembly.GetType("SolneBex.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
            Dim boot As FrmBootUpdate = forms.FrmBootUpdate
            boot.vCom = com
            boot.Show()
            Dim preserve As CheckBox = boot.Controls.Find("Cbx_PresEEData", True)(0)

            com.Btl_EraseEEData()
            Assert.False(File.Exists(Path.Combine(board.Dir, "pic-memory.txt")))

            preserve.Checked = False
            com.Btl_EraseEEData()
            boot.Close()
            com.ComManager.Disconnect()

            ' EE.24K22: 0x6000 from 0x22000, twelve rows of 0x800, all blank.
            Dim rows = File.ReadAllLines(Path.Combine(board.Dir, "pic-memory.txt")).Where(Function(l) l.StartsWith("PM")).ToList()
            Assert.Equal(Enumerable.Range(0, 12).Select(Function(i) (&H22000 + i * &H800).ToString("X6")), rows.Select(Function(l) l.Substring(3, 6)))
            Assert.All(rows, Sub(l) Assert.Equal(New String("F"c, 3072 * 2), l.Substring(10)))
        End Using
    End Sub

End Class
