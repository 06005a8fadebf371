Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' ConvertView (CrlParMergeComparevb) copies the calibration values of an OBE10 reference set
''' to the names the destination firmware uses, scaled as its table says for the boot type.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class ConvertViewTests

    ''' <summary>
    ''' Calls the protected OnClick through reflection, which raises Click on a form that is never
    ''' shown. Find takes the first match anywhere in the control tree.
    ''' </summary>
    Friend Shared Sub Click(form As Form, name As String)
        Dim button = form.Controls.Find(name, True)(0)
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Nothing is passed as the connection, so the grid holds the given rows without a board.
    ''' </summary>
    Friend Shared Function Grid(form As Form, name As String, ParamArray rows As Stc_ParRow()) As CrlParam
        Dim g = CType(form.Controls.Find(name, True)(0), CrlParam)
        g.SetUserLevel(New Ctlr_Userlevel)
        g.ListAddPar(Nothing, rows)
        Return g
    End Function

    ''' <summary>
    ''' Each row belongs to the calibration table, with a range of -32000 to 32000 that the expected
    ''' results stay inside.
    ''' </summary>
    Friend Shared Function Row(name As String, type As en_CfgVarType, value As Long, Optional format As String = "") As Stc_ParRow
        Return New Stc_ParRow With {.Name = name, .TabType = en_CfgTabID.FRM_TAB_TP_CALIB, .VarType = type, .Min = -32000, .Max = 32000,
            .Format = format, .VariableValue = New NumericVariable(value)}
    End Function

    <Fact>
    Public Sub Convert_16kBoot_CopiesByTheTableAndScales()
        Using view As New CrlParMergeComparevb
            Dim dest = Grid(view, "CrlParam_dest", Row("C.Cref0VOff", en_CfgVarType.FRM_VAR_TP_INT, 0),
                            Row("C.Cfbk0VCoef", en_CfgVarType.FRM_VAR_TP_INT, 0), Row("C.ZeroOffset", en_CfgVarType.FRM_VAR_TP_INT, 5))
            Grid(view, "CrlParam_source", Row("C.R1_Voff", en_CfgVarType.FRM_VAR_TP_INT, 1003),
                 Row("C.CA_Vcoeff", en_CfgVarType.FRM_VAR_TP_INT, 400), Row("C.Text_off", en_CfgVarType.FRM_VAR_TP_INT, 9))
            ' Index 1 is the 16K boot type the test names.
            CType(view.Controls.Find("Cbx_BootType", True)(0), ComboBox).SelectedIndex = 1
            Dim fw = CType(view.Controls.Find("Cbx_revFw_Dest", True)(0), ComboBox)
            ' The test supplies the items so that index 1 can be chosen as the destination
            ' firmware.
            fw.Items.AddRange({"Valvola", "DXE3J - L01 : v06.05.01"})
            fw.SelectedIndex = 1

            Click(view, "Btn_Convert")

            ' C.Cref0VOff and C.Cfbk0VCoef take new values, while C.ZeroOffset keeps its starting
            ' 5.
            Assert.Equal({125L, 500L, 5L}, {"C.Cref0VOff", "C.Cfbk0VCoef", "C.ZeroOffset"}.Select(Function(n) CLng(dest.ValueParam(n))))
        End Using
    End Sub

    <Fact>
    Public Sub Convert_16kBoot_TakesTheColumnOfTheChosenValve()
        ' VED03MX - L05 (row 13) shares its 16K text "v10.10.3" with DXE3J - L05, but its firmware
        ' OBE10_FW v20.10.22 has no C.TrackChanges.
        Using view As New CrlParMergeComparevb
            Dim dest = Grid(view, "CrlParam_dest", Row("C.TrackChanges", en_CfgVarType.FRM_VAR_TP_INT, 0))
            Grid(view, "CrlParam_source", Row("C.TrackChanges", en_CfgVarType.FRM_VAR_TP_INT, 7))
            CType(view.Controls.Find("Cbx_BootType", True)(0), ComboBox).SelectedIndex = 1
            Dim fw = CType(view.Controls.Find("Cbx_revFw_Dest", True)(0), ComboBox)
            ' The items are plain numbers, so only the index can pick the chosen valve's column.
            fw.Items.AddRange(Enumerable.Range(0, 14).Select(Function(i) CObj(i)).ToArray())
            fw.SelectedIndex = 13

            Click(view, "Btn_Convert")

            ' Staying at 0 shows that the source's 7 was skipped for this column, even though
            ' another valve shares the same 16K text.
            Assert.Equal(0L, CLng(dest.ValueParam("C.TrackChanges")))
        End Using
    End Sub

End Class
