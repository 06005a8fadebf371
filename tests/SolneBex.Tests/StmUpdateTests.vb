Imports System.Windows.Forms

''' <summary>
''' Firmware update of STM32 boards as FrmBootUpdateST joins ClsHwCom and IxdeDex's
''' OBE50_STM_Bootloader: boot start at LIN address 0x41, the ST boot link, id and version, the file
''' check, the upload and the return to the application. Hex/stm-ok.Hex is a valid application,
''' Hex/stm-boot.Hex also writes into the bootloader's area.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class StmUpdateTests

    <Fact>
    Public Sub BootStartAndUpload_LeaveTheFileInFlashAndReturnToTheApplication()
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim com As New ClsHwCom
            com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            Dim boot As New IxdeDex.OBE50_STM_Bootloader(com.ComManager, com.SerialPortName)

            com.CommSetLinbus()
            com.SetDeviceAddress(65)
            com.Cmd_BootLoaderStartAsync().Wait()
            Threading.Thread.Sleep(400)
            com.CommSetStBoot()
            Assert.True(boot.ReadVersionAndDeviceId().Result)
            Assert.Equal(&H413, boot.DeviceId)

            Assert.False(boot.IsFileValid(PicUpdateTests.HexFile("stm-boot.Hex")))
            boot.UploadHexFileAsync(PicUpdateTests.HexFile("stm-boot.Hex")).Wait()
            ' A range that holds the whole bootloader area is refused as well, and a file that can't
            ' be read is not valid.
            boot.EraseRange(&H7FFF800, &H10000).Wait()
            Assert.DoesNotContain("STM 0x43", board.Log)
            Assert.False(boot.IsFileValid(PicUpdateTests.HexFile("missing.Hex")))

            Assert.True(boot.IsFileValid(PicUpdateTests.HexFile("stm-ok.Hex")))
            boot.UploadHexFileAsync(PicUpdateTests.HexFile("stm-ok.Hex")).Wait()
            Assert.True(boot.StartApplicationAsync().Result)
            com.CommSetLinbus()
            com.ComManager.Disconnect()

            Assert.Contains("LIN 41 0x4000", board.Log)
            Assert.Contains("boot mode LIN", board.Log)
            Dim flash As Byte() = File.ReadAllBytes(Path.Combine(board.Dir, "stm-flash.bin"))
            Assert.Equal(New Byte() {0, 0, 1, &H20, &HC1, &H91, 0, 8}, flash.Skip(&H9000).Take(8))
            Assert.Equal(New Byte() {&HDE, &HAD, &HBE, &HEF, 1, 2, 3, 4, &HFF}, flash.Skip(&H9800).Take(9))
        End Using
    End Sub

    ' Boot start talks to LIN address 65; closing the form goes back to the application at 64, so the
    ' monitor requests that resume before the main form reconnects reach the board.
    <Fact>
    Public Sub ClosingTheForm_ReturnsTheLinkToTheApplicationAddress()
        WindowsFormsSynchronizationContext.AutoInstall = False
        Using board As New BoardStandIn("OBE50_FW_v40.03.02")
            Dim main As New FrmMain
            Dim level As Ctlr_Userlevel = main.Controls.Find("Ctlr_Userlevel_Main", True)(0)
            level.setlevel(Ctlr_Userlevel.enUI_Level.SERVICE)
            Dim com As New ClsHwCom
            com.OpenCom(False, board.Port, 19200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            Try
                Using form As New FrmBootUpdateST With {.vCom = com}
                    form.Show()
                    ' An erase address that doesn't parse is listed, and the buttons come back.
                    CType(form.Controls.Find("Txt_EE_StartAdd", True)(0), TextBox).Text = "zz"
                    Dim eraseButton As Button = form.Controls.Find("Btn_EE_Erase", True)(0)
                    eraseButton.PerformClick()
                    Assert.True(eraseButton.Enabled)
                    Assert.Contains("""zz""", form.Controls.Find("Rich_MsgList", True)(0).Text)
                    CType(form.Controls.Find("Btn_BootModeStart", True)(0), Button).PerformClick()
                    For i As Integer = 1 To 50
                        If board.Log.Contains("STM cmd [02 FD]") Then Exit For
                        Threading.Thread.Sleep(100)
                    Next
                    Threading.Thread.Sleep(500)
                    form.Close()
                End Using
                Assert.Contains("LIN 41 0x4000", board.Log)
                Assert.Equal(64, CInt(com.ComManager.Address))
            Finally
                level.setlevel(Ctlr_Userlevel.enUI_Level.USER)
                com.ComManager.Disconnect()
            End Try
        End Using
    End Sub

End Class
