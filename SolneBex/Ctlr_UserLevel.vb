''' <summary>
''' Keeps the current UI access level and a set of special-right bits in shared fields, so every
''' instance of the control reads and changes the same state. setlevel stores a level, shows, hides
''' and ticks the level check boxes to match it, then raises LevelChanged. The check-box handler
''' passes a ticked higher box down to the lower ones and clears any box above the stored level. The
''' SpecialRigth_* properties and ChkUserLevel test against the stored level, and any level from
''' PROD up counts as holding every special right. GetParEnabled compares the low four bits of a
''' parameter's attributes with the level to decide whether it can be edited. Because the User
''' caption is computed only inside setlevel, set special rights before calling it if the caption
''' must show them.
''' </summary>
Public Class Ctlr_Userlevel

    ''' <summary>
    ''' Changement de level
    ''' </summary>
    Public Event LevelChanged As EventHandler
    ''' <summary>
    ''' les différents niveaux pouvant être utiliser
    '''   User:UserLevel ; droits limités; ensemble Parametres limités
    '''   developper : parametres non filtrés
    '''   Factory : parametres non filtrés
    '''   Prod : parametres non filtrés
    ''' </summary>
    Public Enum enUI_Level
        ''' <summary>
        ''' Levels are always compared with &gt;=, so the numeric value is the rank, and SERVICE and
        ''' DEVELOPER sit well above PROD.
        ''' </summary>
        USER = 0
        USER_OEM = 1
        USER_SPECIAL = 2
        USER_FIRMUPD = 3
        PROD = 4
        ' "Factory"
        SERVICE = 16
        DEVELOPER = 32
    End Enum

    ''' <summary>
    ''' The values are single bits, added with Or and tested with And, so several rights can be held
    ''' at once.
    ''' </summary>
    Public Enum enUI_SpecRight
        NONE = 0
        ' UserFIRMUPD
        FIRMUPD = 1
        ' UserSpecial
        PARM_SHOW_EXT = 2
        BOOTUPD = 4
        ' UserOem
        PARM_RDWR = 8
        ''' <summary>
        ''' 2^15-1 is 32767, which sets the low fifteen bits and so covers every flag defined above.
        ''' </summary>
        ALL = 2 ^ 15 - 1
    End Enum

    ''' <summary>
    ''' Shared, so one setlevel call changes the level seen by every instance.
    ''' </summary>
    Private Shared _UserLevel As enUI_Level = SolneBex.Ctlr_Userlevel.enUI_Level.USER
    ' le level autorise des parametres où l'on peut agir/ou lecture seule

    Private Shared _SpecialRigth As enUI_SpecRight = SolneBex.Ctlr_Userlevel.enUI_SpecRight.NONE
    ' Certain droit special ?

    Public ReadOnly Property UserLevel() As enUI_Level
        Get
            Return _UserLevel
        End Get
    End Property

    Public ReadOnly Property SpecialRigth() As enUI_SpecRight
        Get
            Return _SpecialRigth
        End Get
    End Property

    Public ReadOnly Property SpecialRigth_FIRMUPD() As Boolean
        Get
            ' PROD, SERVICE and DEVELOPER all pass this test, so the FIRMUPD bit only matters
            ' below PROD.
            If ChkUserLevel(enUI_Level.PROD) Then
                Return True
            End If
            ' Example: rights 9 (FIRMUPD plus PARM_RDWR) give 9 And 1 = 1, which is True.
            Return (_SpecialRigth And enUI_SpecRight.FIRMUPD) = enUI_SpecRight.FIRMUPD
        End Get
    End Property
    Public ReadOnly Property SpecialRigth_BOOTUPD() As Boolean
        Get
            If ChkUserLevel(enUI_Level.PROD) Then
                Return True
            End If
            Return (_SpecialRigth And enUI_SpecRight.BOOTUPD) = enUI_SpecRight.BOOTUPD
        End Get
    End Property
    Public ReadOnly Property SpecialRigth_PARM_SHOW_EXT() As Boolean
        Get
            If ChkUserLevel(enUI_Level.PROD) Then
                Return True
            End If
            Return (_SpecialRigth And enUI_SpecRight.PARM_SHOW_EXT) = enUI_SpecRight.PARM_SHOW_EXT
        End Get
    End Property
    Public ReadOnly Property SpecialRigth_PARM_RD_WR() As Boolean
        Get
            If ChkUserLevel(enUI_Level.PROD) Then
                Return True
            End If
            Return (_SpecialRigth And enUI_SpecRight.PARM_RDWR) = enUI_SpecRight.PARM_RDWR
        End Get
    End Property

    ''' <summary>
    ''' Set the User Level
    ''' </summary>
    ''' <param name="level"></param>
    ''' <remarks></remarks>
    Public Sub setlevel(ByVal level As enUI_Level)

        _UserLevel = level

        ' Branches go from the highest level down, and each level takes the first branch it
        ' reaches; for example, 20 takes the SERVICE branch.
        If (_UserLevel >= SolneBex.Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
            ' shared between
            ' user / OemUser / EMuser / Factory / Prod / Dev
            Ckb_Developer.Checked = True
            Ckb_Developer.Visible = True
            Ckb_Factory.Visible = True
            Ckb_Prod.Visible = True
            Ckb_User.Visible = True
            Ckb_User.Text = "User"

        ElseIf (_UserLevel >= SolneBex.Ctlr_Userlevel.enUI_Level.SERVICE) Then
            ' shared between Factory / Prod
            Ckb_Developer.Checked = False
            Ckb_Factory.Checked = True
            ' update ui
            Ckb_Developer.Visible = False
            Ckb_Factory.Visible = True
            Ckb_Prod.Visible = True
            Ckb_User.Visible = True
            Ckb_User.Text = "User"

        ElseIf (_UserLevel >= enUI_Level.PROD) Then
            ' Prod
            Ckb_Developer.Checked = False
            Ckb_Factory.Checked = False
            Ckb_Prod.Checked = True
            ' update ui
            Ckb_Developer.Visible = False
            Ckb_Factory.Visible = False
            Ckb_Prod.Visible = True
            Ckb_User.Visible = True
            Ckb_User.Text = "User"

        Else
            ' Only user/userOem/userSpecl/UserEm/ / UserFIRMUPD
            Ckb_Developer.Checked = False
            Ckb_Factory.Checked = False
            Ckb_Prod.Checked = False
            Ckb_User.Checked = True
            ' If any right is set, the caption is "User++" when FIRMUPD is held, else "User+" when
            ' PARM_SHOW_EXT is held, else "UserW"; for example, rights 8 give "UserW".
            Ckb_User.Text = CStr(IIf(_SpecialRigth <> 0, _
                                  IIf(SpecialRigth_FIRMUPD, "User++", _
                                      IIf(SpecialRigth_PARM_SHOW_EXT, "User+", "UserW")), "User"))
            ' update ui
            Ckb_Developer.Visible = False
            Ckb_Factory.Visible = False
            Ckb_Prod.Visible = False
            Ckb_User.Visible = True
        End If
        ' Raised only after every box is updated. The Checked assignments above may already have
        ' run Ckb_Level_CheckedChanged.
        RaiseEvent LevelChanged(Me, New EventArgs())
    End Sub

    Public Sub setlevel_SpecialRight_Set(ByVal Rigth As enUI_SpecRight)
        ' Or adds bits without touching the others, so setting a right that is already held
        ' changes nothing.
        _SpecialRigth = _SpecialRigth Or Rigth
    End Sub
    Public Sub setlevel_SpecialRight_Clear(ByVal Rigth As enUI_SpecRight)
        ' And Not clears only the given bits; for example, rights 10 cleared of 2 leave 8.
        _SpecialRigth = _SpecialRigth And Not (Rigth)
    End Sub

    ''' <summary>
    ''' Indique si le paramètre doit être éditable (true) ou seule la description/valeur est affichée
    ''' </summary>
    ''' <param name="atrb">Attributs du paramétres</param>
    ''' <returns>Indique si le paramètre doit être éditable </returns>
    ''' <remarks></remarks>
    Public Function GetParEnabled(ByVal atrb As Integer) As Boolean
        ' on recupere les modifiers

        Dim enabled As Boolean = False
        ' Only the low four bits of atrb count. SERVICE allows values up to 3 and every level
        ' below SERVICE, PROD included, allows up to 1; for example, &H12 gives 2, editable at
        ' SERVICE but not at USER.
        If (_UserLevel >= SolneBex.Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
            ' Dev
            enabled = True
        ElseIf (_UserLevel >= SolneBex.Ctlr_Userlevel.enUI_Level.SERVICE) Then
            ' Factory
            enabled = (atrb And &HF) <= SolneBex.Ctlr_Userlevel.enUI_Level.PROD - 1
        Else
            ' user/muser
            enabled = (atrb And &HF) <= SolneBex.Ctlr_Userlevel.enUI_Level.USER_SPECIAL - 1
        End If
        Return enabled
    End Function

    ''' <summary>
    ''' Shared
    ''' </summary>
    ''' <param name="reqLevel"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChkUserLevel(ByVal reqLevel As enUI_Level) As Boolean
        Dim res As Boolean = False
        ' For example, SERVICE (16) passes a PROD (4) request, and USER_OEM (1) fails it.
        If _UserLevel >= reqLevel Then
            res = True
        Else
            res = False
        End If
        Return res
    End Function

    ' ************************************************* FONCTIONS PRIVEES *************************************************
    Private Sub Ckb_Level_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ckb_Developer.CheckedChanged, Ckb_Factory.CheckedChanged, Ckb_User.CheckedChanged, Ckb_Prod.CheckedChanged
        ' A ticked box at or below the stored level ticks the next lower one, so ticking Developer
        ' passes down to Factory, Prod and User. Boxes above the level are forced off.
        If (_UserLevel >= SolneBex.Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
            If Ckb_Developer.Checked Then
                Ckb_Factory.Checked = True
            End If
        Else
            Ckb_Developer.Checked = False
        End If
        If (_UserLevel >= SolneBex.Ctlr_Userlevel.enUI_Level.SERVICE) Then
            If Ckb_Factory.Checked Then
                Ckb_Prod.Checked = True
            End If
        Else
            Ckb_Factory.Checked = False
        End If
        If (_UserLevel >= SolneBex.Ctlr_Userlevel.enUI_Level.PROD) Then
            If Ckb_Prod.Checked Then
                Ckb_User.Checked = True
            End If
        Else
            Ckb_Prod.Checked = False
        End If
        ' User is always ticked again at the end, so it can never stay cleared.
        Ckb_User.Checked = True
    End Sub


End Class
