Imports System.Windows.Forms

''' <summary>
''' The valve merge form (CrlParMergeValvevb) copies only the valve rows of its list from the
''' reference set to the destination.
''' </summary>
<Collection("Windows on the board stand-in")>
Public Class ValveMergeTests

    <Fact>
    Public Sub CopyValve_CopiesTheValveRowsOnly()
        Using merge As New CrlParMergeValvevb With {.UserSimpleMode = False}
            ' The destination starts at Loop 1, CurrentCH1 1500 and Gain 1234.
            Dim dest = ConvertViewTests.Grid(merge, "CrlParam_dest", ConvertViewTests.Row("P.Loop", en_CfgVarType.FRM_VAR_TP_SEL_UCHAR, 1, "Open,Closed,Auto"),
                ConvertViewTests.Row("P.CurrentCH1", en_CfgVarType.FRM_VAR_TP_UINT, 1500), ConvertViewTests.Row("Gain", en_CfgVarType.FRM_VAR_TP_INT, 1234))
            ConvertViewTests.Grid(merge, "CrlParam_source", ConvertViewTests.Row("P.Loop", en_CfgVarType.FRM_VAR_TP_SEL_UCHAR, 2, "Open,Closed,Auto"),
                ConvertViewTests.Row("P.CurrentCH1", en_CfgVarType.FRM_VAR_TP_UINT, 2200), ConvertViewTests.Row("Gain", en_CfgVarType.FRM_VAR_TP_INT, 999))

            ConvertViewTests.Click(merge, "Btn_CopyValve")

            ' The valve rows take the source values (1→2 and 1500→2200). Gain keeps 1234 rather
            ' than the source's 999. Values are converted to Long so the selection and the
            ' integers compare as one type.
            Assert.Equal({2L, 2200L, 1234L}, {"P.Loop", "P.CurrentCH1", "Gain"}.Select(Function(n) CLng(dest.ValueParam(n))))
        End Using
    End Sub

End Class
