Imports System.Windows.Forms

Public Class frm_Login

  ''' <summary>
  ''' Shows the exit message and repaints before changing rights. It checks the username and
  ''' password pairs in order and applies only the first matching branch. The form closes whatever
  ''' the outcome.
  ''' </summary>
  Private Sub OK_Click(ByVal sender As System.Object, _
                       ByVal e As System.EventArgs) Handles OK.Click

    Txb_Exit_Message.Visible = True
    Me.Refresh()

    ' Clears all special rights first, so rights from an earlier login don't carry over into this
    ' one.
    FrmMain.Instance.Ctlr_Userlevel_Main.setlevel_SpecialRight_Clear(Ctlr_Userlevel.enUI_SpecRight.ALL)

    If UsernameTextBox.Text = "Developer" And PasswordTextBox.Text = "Dol2031" Then
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.DEVELOPER)

    ElseIf UsernameTextBox.Text = "Factory" And PasswordTextBox.Text = "Dol2018" Then
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.SERVICE)

    ElseIf UsernameTextBox.Text = "Production" And PasswordTextBox.Text = "Dol2071" Then
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.PROD)

    ElseIf UsernameTextBox.Text = "User" And PasswordTextBox.Text = "Dol2357" Then
      ' This pair gets three special rights on top of the USER level; the later pair with the same
      ' username but a different password gets only PARM_RDWR.
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel_SpecialRight_Set(Ctlr_Userlevel.enUI_SpecRight.PARM_RDWR)
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel_SpecialRight_Set(Ctlr_Userlevel.enUI_SpecRight.FIRMUPD)
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel_SpecialRight_Set(Ctlr_Userlevel.enUI_SpecRight.PARM_SHOW_EXT)
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)

    ElseIf UsernameTextBox.Text = "ADV" And PasswordTextBox.Text = "Dol352" Then
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel_SpecialRight_Set(Ctlr_Userlevel.enUI_SpecRight.PARM_RDWR)
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel_SpecialRight_Set(Ctlr_Userlevel.enUI_SpecRight.PARM_SHOW_EXT)
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)

    ElseIf UsernameTextBox.Text = "User" And PasswordTextBox.Text = "Dol125" Then
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel_SpecialRight_Set(Ctlr_Userlevel.enUI_SpecRight.PARM_RDWR)
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)

    ElseIf UsernameTextBox.Text = "USR" And PasswordTextBox.Text = "Dol732" Then
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel_SpecialRight_Set(Ctlr_Userlevel.enUI_SpecRight.PARM_RDWR)
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)

    Else
      FrmMain.Instance.Ctlr_Userlevel_Main.setlevel(Ctlr_Userlevel.enUI_Level.USER)

    End If


    Me.Close()
  End Sub

  ''' <summary>
  ''' Closes without touching the level or the rights, so the previous login stays in force.
  ''' </summary>
  Private Sub Cancel_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles Cancel.Click

    Txb_Exit_Message.Visible = True
    Me.Refresh()
    Me.Close()

  End Sub

  ''' <summary>
  ''' Prefills the username. The credential-list checkbox appears only when the current level is
  ''' already DEVELOPER, and it always starts unchecked so the list stays hidden until asked for.
  ''' </summary>
  Private Sub frm_Login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    UsernameTextBox.Text = "User"
    If FrmMain.Instance.Ctlr_Userlevel_Main.UserLevel = Ctlr_Userlevel.enUI_Level.DEVELOPER Then
      Cbx_ShowUser.Visible = True
      Cbx_ShowUser.Checked = False
    Else
      Cbx_ShowUser.Visible = False
      Cbx_ShowUser.Checked = False
    End If

    ' Hidden until OK or Cancel makes it visible just before closing.
    Txb_Exit_Message.Visible = False
  End Sub

  Private Sub Cbx_ShowUser_CheckedChanged(sender As Object, e As EventArgs) Handles Cbx_ShowUser.CheckedChanged
    ' When checked, the caption becomes a multi-row table with rows split by Chr(13); unchecking
    ' restores the short label.
    If Cbx_ShowUser.Checked Then
      Cbx_ShowUser.Text = "Developer   Dol2031  A55A49 " & Chr(13) &
                          "Production  Dol2071  AA4955 " & Chr(13) &
                          "Factory     Dol2018         " & Chr(13) &
                          "User++      Dol2357  FWup   " & Chr(13) &
                          "ADV         Dol352   RD/WR/+" & Chr(13) &
                          "User+       Dol125   RD/WR  " & Chr(13) &
                          "User,USR    Dol,     RD     "
    Else
      Cbx_ShowUser.Text = "Show Users"
    End If
  End Sub
End Class
