Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' A parameter set saved to .amt (legacy layout) and .amty (current layout) and opened
''' again through ClsFileMng, files that are not parameter sets, and the forced copy of the
''' compatible rows.
''' </summary>
Public Class OpenSaveParameterSetTests

    ''' <summary>
    ''' Each call names a new file in the temp folder, so runs never read each other's sets.
    ''' </summary>
    Private Shared Function TempFile(ext As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

    ''' <summary>
    ''' Every row sits in the configuration table, with Idx equal to ID.
    ''' </summary>
    Private Shared Function Row(name As String, id As Integer, type As en_CfgVarType, value As IConfigVariable) As Stc_ParRow
        Return New Stc_ParRow With {.Name = name, .TabType = en_CfgTabID.FRM_TAB_TP_CFG, .ID = id, .Idx = id, .VarType = type, .VariableValue = value}
    End Function

    ''' <summary>
    ''' One row of each value kind the legacy row keeps in its own field.
    ''' </summary>
    Private Shared Function BoardRows() As Stc_ParRow()
        Dim curve As New stc_Frm_Var_LinTFnc({1, 0, 2, 0, 2, 0, 0, 0, &HE8, 3, 0, 0, &HE8, 3, 0, 0, &H1C, &HFC, 0, 0, &H18, &HFC}, 0)
        curve.InitializeInfo("P2;N2;x;y")
        ' The four rows cover integer, string, scale and linear-function values, each a different
        ' value class.
        Return {Row("Gain", 0, en_CfgVarType.FRM_VAR_TP_INT, New NumericVariable(-345)),
                Row("Valve_Type", 1, en_CfgVarType.FRM_VAR_TP_STRING, New Val_Var_String("DS3-50")),
                Row("R1_Scale", 2, en_CfgVarType.FRM_VAR_TP_SCALE, New stc_Frm_Var_Scal({1, 0, &HE8, 3, 0, 0}, 0)),
                Row("F1_Curve", 3, en_CfgVarType.FRM_VAR_TP_LINT_FNCT, curve)}
    End Function

    ''' <summary>
    ''' Each row becomes name=hex bytes of its value, e.g. bytes 1 and 0 give "01-00". Comparing two
    ''' arrays then checks order, names and raw values at once.
    ''' </summary>
    Private Shared Function Bytes(set1 As ClsStoreSet) As String()
        Return set1.Param.ParmList.Select(Function(r) r.Name & "=" & BitConverter.ToString(r.VariableValue.GetBytes())).ToArray()
    End Function

    <Fact>
    Public Sub SavedSet_OpensAgainFromBothFiles_WithEveryValueKind()
        Dim file As String = TempFile(".amt")
        Dim stored As New ClsStoreSet
        stored.Param.ParmList = BoardRows()
        Dim fileMng As New ClsFileMng

        Assert.True(fileMng.StoreByFileName(file, stored))

        ' One store under the .amt name must leave a .amty beside it, since both are opened here.
        For Each name As String In {file, Path.ChangeExtension(file, ".amty")}
            Dim opened As New ClsStoreSet
            ' A mode 0 load into a fresh set must give back the same bytes from either file.
            Assert.Equal(ClsFileMng.eFileResult.OK, fileMng.LoadByFileName(name, opened, True, 0, False, False))
            Assert.Equal(Bytes(stored), Bytes(opened))
        Next
    End Sub

    <Fact>
    Public Sub FileThatIsNoParameterSet_IsRefused()
        Dim text As String = TempFile(".amt")
        IO.File.WriteAllText(text, "not a parameter set")
        Dim settings As String = TempFile(".amt")
        Using fs As Stream = IO.File.Create(settings)
            ' Call lets the statement begin with a New expression. The file holds application
            ' settings, not a parameter set.
            Call New BinaryFormatter().Serialize(fs, New ClsStoreApp)
        End Using
        Dim fileMng As New ClsFileMng
        Dim opened As New ClsStoreSet

        ' Plain text must give FILEERROR, while the settings file only has to be refused, with no
        ' particular result code.
        Assert.Equal(ClsFileMng.eFileResult.FILEERROR, fileMng.LoadByFileName(text, opened, True, 0, False, False))
        Assert.NotEqual(ClsFileMng.eFileResult.OK, fileMng.LoadByFileName(settings, opened, True, 0, False, False))
        ' Neither failed load fills the set, so its list stays Nothing.
        Assert.Null(opened.Param.ParmList)
    End Sub

    ''' <summary>
    ''' The automatic and TCP load (mode 1) copies, without asking, only the rows of the chosen
    ''' tables that match the board's by name and type.
    ''' </summary>
    <Fact>
    Public Sub ForcedLoad_CopiesOnlyRowsOfSameNameAndType()
        Dim file As String = TempFile(".amt")
        Dim saved As New ClsStoreSet
        saved.Param.ParmList = {Row("RAMP_UP", 0, en_CfgVarType.FRM_VAR_TP_UINT, New NumericVariable(777)),
                                Row("Gain", 1, en_CfgVarType.FRM_VAR_TP_LONG, New NumericVariable(99)),
                                Row("OldOnly", 2, en_CfgVarType.FRM_VAR_TP_UCHAR, New NumericVariable(7))}
        Dim fileMng As New ClsFileMng
        Assert.True(fileMng.StoreByFileName(file, saved))
        Dim board As New ClsStoreSet With {.VersionFW = "OBE4_FW_v40.04.00"}
        board.Param.ParmList = {Row("RAMP_UP", 0, en_CfgVarType.FRM_VAR_TP_UINT, New NumericVariable(500)),
                                Row("Gain", 1, en_CfgVarType.FRM_VAR_TP_INT, New NumericVariable(1234)),
                                Row("Performance", 2, en_CfgVarType.FRM_VAR_TP_UCHAR, New NumericVariable(2))}

        ' The board is set A and the file is set B. Performance exists only on the board, OldOnly
        ' only in the file, and Gain is LONG in the file but INT on the board.
        Dim report = board.ToParameterSet().CheckCompatibility(saved.ToParameterSet(), {en_CfgTabID.FRM_TAB_TP_CFG}, False)
        Assert.Equal({"Performance"}, report.NotFoundInSetB.Select(Function(r) r.Name))
        Assert.Equal({"OldOnly"}, report.NotFoundInSetA.Select(Function(r) r.Name))
        Assert.Equal({"Gain"}, report.TyeIncompatible.Select(Function(r) r.Name))

        Assert.Equal(ClsFileMng.eFileResult.OK, fileMng.LoadByFileName(file, board, False, 1, False, True))
        ' Mode 1 copies only RAMP_UP, so 777 replaces 500, while Gain keeps 1234 and Performance
        ' keeps 2.
        Assert.Equal({777L, 1234L, 2L}, board.Param.ParmList.Select(Function(r) r.Val))
    End Sub

End Class
