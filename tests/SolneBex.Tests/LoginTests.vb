Imports System.Windows.Forms

''' <summary>
''' A user and password of the login form give their level and rights, and the main form's
''' toolbar follows; a wrong password gives the basic level.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class LoginTests

    <Theory>
    <InlineData("Developer", "Dol2031", Ctlr_Userlevel.enUI_Level.DEVELOPER, True, True)>
    <InlineData("User", "Dol125", Ctlr_Userlevel.enUI_Level.USER, True, False)>
    <InlineData("Developer", "Dol125", Ctlr_Userlevel.enUI_Level.USER, False, False)>
    Public Sub Login_GivesTheLevelOfItsUser(user As String, password As String, level As Ctlr_Userlevel.enUI_Level, opensSets As Boolean, converts As Boolean)
        ' The main form is not disposed: the program never does that (closing it ends the process).
        Dim main As FrmMain = MonitorTests.NewMain()
        Using login As New frm_Login
            login.Show()
            MonitorTests.Child(Of TextBox)(login, "UsernameTextBox").Text = user
            MonitorTests.Child(Of TextBox)(login, "PasswordTextBox").Text = password
            MonitorTests.Child(Of Button)(login, "OK").PerformClick()

            Assert.Equal(level, MonitorTests.Child(Of Ctlr_Userlevel)(main, "Ctlr_Userlevel_Main").UserLevel)
            Dim tools As ToolStrip = MonitorTests.Child(Of ToolStrip)(main, "ToolStrip1")
            Assert.Equal(opensSets, tools.Items("OpenToolStripButton").Enabled)
            Assert.Equal(converts, tools.Items("ConvBtnToolStrip").Available)
        End Using
    End Sub

End Class
