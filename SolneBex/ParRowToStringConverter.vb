Imports IxdeDex.Communication.SOLVETROProtocol

''' <summary>
''' Text of a parameter row's value for the PDF report. The editor of the row's VarType gives the
''' text; types with no editor fall back to "Value = " and the row's ConvertedValue, which the
''' report prints inline. Multi-line text is separated by vbCr.
''' </summary>
Public Class ParRowToStringConverter

    ''' <summary>
    ''' Gives the short form of the value; the case list matches GetCompleteValue, so a VarType
    ''' added to one method needs adding to the other to get editor text in both forms.
    ''' </summary>
    Public Shared Function GetSimplifiedValue(ByVal d As Stc_ParRow) As String
        Dim result As String = ""
        ' A VarType not listed in these cases leaves result as the empty string and falls through
        ' to Fallback.
        Select Case d.VarType
            Case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR : CtrlParam_TpSelect.GetSimplifiedValue(d, result)
            Case en_CfgVarType.FRM_VAR_TP_LIN_FNCT : CtrlParam_TpLinFnct.GetSimplifiedValue(d, result)
            Case en_CfgVarType.FRM_VAR_TP_LINT_FNCT : CtrlParam_TpLinTFnct_Frm.GetSimplifiedValue(d, result)
            ' The two gain types share one editor, so both print the same way.
            Case en_CfgVarType.FRM_VAR_TP_VAR_NLGAIN, en_CfgVarType.FRM_VAR_TP_VAR_GAINN : CtrlParam_TpVarGainN.GetSimplifiedValue(d, result)
            Case en_CfgVarType.FRM_VAR_TP_FLOAT, en_CfgVarType.FRM_VAR_TP_INT, en_CfgVarType.FRM_VAR_TP_LONG,
                 en_CfgVarType.FRM_VAR_TP_UCHAR, en_CfgVarType.FRM_VAR_TP_UINT, en_CfgVarType.FRM_VAR_TP_ULONG
                CtrlParam_TpNum.GetSimplifiedValue(d, result)
        End Select
        ' Nothing and "" are handled the same as having no editor, so the returned text is never
        ' empty.
        If String.IsNullOrEmpty(result) Then result = Fallback(d)
        Return result
    End Function

    Public Shared Function GetCompleteValue(ByVal d As Stc_ParRow) As String
        Dim result As String = ""
        Select Case d.VarType
            Case en_CfgVarType.FRM_VAR_TP_SEL_UCHAR : CtrlParam_TpSelect.GetCompleteValue(d, result)
            Case en_CfgVarType.FRM_VAR_TP_LIN_FNCT : CtrlParam_TpLinFnct.GetCompleteValue(d, result)
            Case en_CfgVarType.FRM_VAR_TP_LINT_FNCT : CtrlParam_TpLinTFnct_Frm.GetCompleteValue(d, result)
            Case en_CfgVarType.FRM_VAR_TP_VAR_NLGAIN, en_CfgVarType.FRM_VAR_TP_VAR_GAINN : CtrlParam_TpVarGainN.GetCompleteValue(d, result)
            Case en_CfgVarType.FRM_VAR_TP_FLOAT, en_CfgVarType.FRM_VAR_TP_INT, en_CfgVarType.FRM_VAR_TP_LONG,
                 en_CfgVarType.FRM_VAR_TP_UCHAR, en_CfgVarType.FRM_VAR_TP_UINT, en_CfgVarType.FRM_VAR_TP_ULONG
                CtrlParam_TpNum.GetCompleteValue(d, result)
        End Select
        ' The fallback is the same for the complete form, so a type with no editor prints
        ' identically in both forms.
        If String.IsNullOrEmpty(result) Then result = Fallback(d)
        Return result
    End Function

    Private Shared Function Fallback(ByVal d As Stc_ParRow) As String
        ' A ConvertedValue of "ABC" gives "Value = ABC"; a Nothing value gives just "Value = ",
        ' since & treats Nothing as empty text.
        Return "Value = " & d.ConvertedValue
    End Function

End Class
