''' <summary>
''' Round-trips a parameter set through a temporary .amt file with ClsFileMng: two integer rows are
''' stored, loaded into a fresh ClsStoreSet, and their order, names and values must come back
''' unchanged. The ID string is derived from each row's table and ID, so ID 0 gives P000 in the
''' configuration table and C000 in the calibration table.
''' </summary>
Public Class ParameterFileTests

    Private Shared Function Row(name As String, tab As en_CfgTabID, id As Integer, value As Long) As Stc_ParRow
        Return New Stc_ParRow With {.Name = name, .TabType = tab, .ID = id, .VarType = en_CfgVarType.FRM_VAR_TP_INT, .VariableValue = New NumericVariable(value)}
    End Function

    <Fact>
    Public Sub StoredSet_OpensAgainWithItsRowsAndValues()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".amt")
        Dim stored As New ClsStoreSet
        stored.Param.ParmList = {Row("Valve_Type", en_CfgTabID.FRM_TAB_TP_CFG, 0, 12), Row("Gain", en_CfgTabID.FRM_TAB_TP_CALIB, 0, -345)}
        Dim fileMng As New ClsFileMng

        Assert.True(fileMng.StoreByFileName(file, stored))

        Dim opened As New ClsStoreSet
        Assert.Equal(ClsFileMng.eFileResult.OK, fileMng.LoadByFileName(file, opened, True, 0, False, False))
        Assert.Equal({"Valve_Type", "Gain"}, opened.Param.ParmList.Select(Function(r) r.Name))
        Assert.Equal({12L, -345L}, opened.Param.ParmList.Select(Function(r) r.Val))
        Assert.Equal({"P000", "C000"}, opened.Param.ParmList.Select(Function(r) r.ID_str))
    End Sub

End Class
