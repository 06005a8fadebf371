Imports System.Windows.Forms

''' <summary>
''' J03: a user and password of the login form give their level and rights, and the main form's
''' toolbar follows; a wrong password gives the basic level.
''' </summary>
<Collection("Program runs")>
Public Class LoginTests

    <Theory>
    <InlineData("Developer", "Dol2031", Ctlr_Userlevel.enUI_Level.DEVELOPER, True, True)>
    <InlineData("User", "Dol125", Ctlr_Userlevel.enUI_Level.USER, True, False)>
    <InlineData("Developer", "Dol125", Ctlr_Userlevel.enUI_Level.USER, False, False)>
    Public Sub Login_GivesTheLevelOfItsUser(user As String, password As String, level As Ctlr_Userlevel.enUI_Level, opensSets As Boolean, converts As Boolean)
        ' The main form is not disposed: the program never does that (closing it ends the process).
        Dim main As New FrmMain
        Using login As New frm_Login
            login.Show()
            login.Controls.Find("UsernameTextBox", True)(0).Text = user
            login.Controls.Find("PasswordTextBox", True)(0).Text = password
            CType(login.Controls.Find("OK", True)(0), Button).PerformClick()

            Assert.Equal(level, CType(main.Controls.Find("Ctlr_Userlevel_Main", True)(0), Ctlr_Userlevel).UserLevel)
            Dim tools As ToolStrip = CType(main.Controls.Find("ToolStrip1", True)(0), ToolStrip)
            Assert.Equal(opensSets, tools.Items("OpenToolStripButton").Enabled)
            Assert.Equal(converts, tools.Items("ConvBtnToolStrip").Available)
        End Using
    End Sub

End Class
