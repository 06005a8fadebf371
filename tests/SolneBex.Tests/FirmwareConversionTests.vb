''' <summary>
''' A set saved by one firmware converted for the board's firmware through ClsFileMng.Convert,
''' as the "Convert" button of the load report does.
''' </summary>
Public Class FirmwareConversionTests

    Private Shared Function SetOf(version As String, ParamArray rows As Stc_ParRow()) As ClsStoreSet
        Dim s As New ClsStoreSet With {.VersionFW = version}
        s.Param.ParmList = rows
        Return s
    End Function

    Private Shared Function Row(name As String, type As en_CfgVarType, value As Long) As Stc_ParRow
        Return New Stc_ParRow With {.Name = name, .TabType = en_CfgTabID.FRM_TAB_TP_CFG, .VarType = type, .VariableValue = New NumericVariable(value)}
    End Function

    <Fact>
    Public Sub Obe50Set_ConvertedFrom40_03_02To40_04()
        Dim file = SetOf("OBE50_FW_v40.03.02", Row("M_Type", en_CfgVarType.FRM_VAR_TP_UCHAR, 3),
                         Row("V1_SolVolt", en_CfgVarType.FRM_VAR_TP_UINT, 24), Row("Address", en_CfgVarType.FRM_VAR_TP_UINT, &H41))
        Dim board = SetOf("OBE50_FW_v40.04.00", Row("M1_Type", en_CfgVarType.FRM_VAR_TP_UCHAR, 0), Row("Address", en_CfgVarType.FRM_VAR_TP_UINT, &H40))

        ' Convert receives the file's set and the board's version string and returns the set
        ' rewritten for that version.
        Dim converted = New ClsFileMng().Convert(file.ToParameterSet(), board.ToParameterSet().VersionFW)

        ' V1_SolVolt is dropped and M_Type carries its 3 over as M1_Type. Address comes out as 64,
        ' the board's &H40, not the file's &H41 (65).
        Assert.Equal({"M1_Type=3", "Address=64"}, converted.Parameters.Select(Function(r) r.Name & "=" & r.Val))
        Assert.False(board.ToParameterSet().CheckCompatibility(converted, {en_CfgTabID.FRM_TAB_TP_CFG}).ErrorsFound)
        ' The file's own rows keep their old names after Convert.
        Assert.Equal("M_Type", file.Param.ParmList(0).Name)
    End Sub

    <Fact>
    Public Sub SetOfTheSameFirmware_HasNoConversion()
        Dim file = SetOf("OBE4_FW_v40.04.00", Row("Gain", en_CfgVarType.FRM_VAR_TP_INT, 1))

        ' When the versions are equal there is nothing to convert, and Convert returns Nothing
        ' rather than the same set.
        Assert.Null(New ClsFileMng().Convert(file.ToParameterSet(), file.ToParameterSet().VersionFW))
    End Sub

End Class
