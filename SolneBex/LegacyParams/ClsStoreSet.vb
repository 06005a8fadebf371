Imports IxdeDex
Imports IxdeDex.Communication.SOLVETROProtocol

Namespace LegacyParams

''' <summary>
''' Saved sets are read back through .NET serialization, so the field names and types here define
''' the stored layout. Renaming or retyping a field stops files already saved in this format from
''' loading.
''' </summary>
<Serializable()> _
Public Class ClsStoreSet
    Public Name As String
    Public VersionSOLVETRO As String
    Public VersionFW As String
    Public SaveDate As DateTime
    Public Param As ClsStoreSetParameter

    Public Sub New()
        Param = New ClsStoreSetParameter()
    End Sub

    ''' <summary>
    ''' Converts the current saved format to the set saved with the newest 
    ''' design
    ''' </summary>
    ''' <returns>the instance of the set saved compatible with the current version</returns>
    ''' <remarks></remarks>
    Public Function ToNewVersion() As SolneBex.ClsStoreSet
        ' Every field is copied one to one except Param, whose rows change type. If Param is
        ' Nothing, the call below raises NullReferenceException.
        Dim OutSet As New SolneBex.ClsStoreSet
        With OutSet
            .Name = Name
            .VersionSOLVETRO = VersionSOLVETRO
            .Param = Param.ToNewDefinition()
            .SaveDate = SaveDate
            .VersionFW = VersionFW
        End With
        Return OutSet
    End Function

End Class

<Serializable()> _
Public Class ClsStoreSetParameter
    Public ParmList() As Stc_ParRow  ''' < TabNum, IndexNum, Par> 

    ''' <summary>
    ''' Converts a set parameter saved in the old format to the new one
    ''' </summary>
    ''' <returns>the instance of the set saved compatible with the current version</returns>
    ''' <remarks></remarks>
    Public Function ToNewDefinition() As SolneBex.ClsStoreSetParameter

        Dim StoreSetParam As New SolneBex.ClsStoreSetParameter

        With StoreSetParam
            ' Each row is converted on its own, and the saved order is kept. An empty ParmList
            ' gives an empty array; a Nothing ParmList makes the query throw
            ' ArgumentNullException.
            .ParmList = ( _
                From par As Stc_ParRow In ParmList Select par.ToNewVersion()).ToArray()
        End With

        Return StoreSetParam
    End Function
End Class

''' <summary>
''' Stored row layout. Keep field names and types as they are; the SOLVETROProtocol row type is reached
''' through ToNewVersion and through the constructor below.
''' </summary>
<Serializable()> _
Public Structure Stc_ParRow
    Public Idx As Integer    ''' Accesso fisico al parametro = indice di accesso
    Public ID As Integer   ''' Identificatore universale 
    Public ID_str As String    ''' Identificatore universale come stringa
    Public Name As String    ''' Nome del parametro
    Public VarType As en_CfgVarType   ''' Enumeratore dei tipi di parametro
    Public Val As Long     ''' Valore 
    Public Val_Var_Scal As stc_Frm_Var_Scal ''' Valore Var di tipo CfgVarType.ptScalare
    Public Val_Var_String As String    ''' Valore Var di tipo CfgVarType.ptString
    Public Val_Var_VarGain As stc_Frm_Var_VarGain
    Public Val_Var_VarGainN As stc_Frm_Var_VarGainN
    Public Val_Var_LinFnc As stc_Frm_Var_LinFnc
    Public Val_Var_LinTFnc As stc_Frm_Var_LinTFnc
    Public Min As Long     ''' Valore minimo usato sia in direzione di Set 
    Public Max As Long     ''' Valore massimo usato sia in direzione di Set 
    Public Dec As UShort    ''' Numero di cifre decimali da visualizzare
    Public Descr As String    ''' Descrizione
    Public Format As String    ''' formato di visualizzazione 
    Public TabType As en_CfgTabID ''' Tipo di Tabella 
    Public Atrib As Integer    ''' Descrizione
    Public Units As clsHwCom_Unit  ''' Dati relativi alle unità di misura
    Public Val_Converted As String '''Valore espresso in formato stringa ma con considerzione del formato e della conversione dovuta al formato
    Public ExConfig As Long     ''' Valore 
    Public AddInfo As Stc_ParRow_AddInfo
    Public print As Boolean 'Viene usato per memorizzare appoggio il salvataggio del parametro

    ''' <summary>
    ''' The handler lists are kept out of serialization, so subscribers are never written to a saved
    ''' file and a loaded row starts with no handlers.
    ''' </summary>
    <NonSerialized()> _
    Public Event RequestSimplifiedValue(ByVal sender As Stc_ParRow, ByRef args As String) '''' evento di richiesta di formattazione semplificata
    <NonSerialized()> _
    Public Event RequestCompleteValue(ByVal sender As Stc_ParRow, ByRef args As String) '''' evento di richiesta di formattazione completa

    Public Sub New(r As Communication.SOLVETROProtocol.Stc_ParRow)
        ' Me.New() zeroes every field first, so anything not copied below keeps its default value.
        Me.New()
        With r
            Me.AddInfo = .AddInfo
            Me.Atrib = .Atrib
            Me.Dec = .Dec
            Me.Descr = .Descr
            Me.ExConfig = .ExConfig
            Me.Format = .Format
            Me.ID = .ID
            Me.ID_str = .ID_str
            Me.Idx = .Idx
            Me.Max = .Max
            Me.Min = .Min
            Me.Name = .Name
            Me.print = .print
            Me.TabType = .TabType
            Me.VarType = .VarType
            Me.Val_Converted = .ConvertedValue
            Me.Val = .Val
            ' This relies on the widening operator declared on stc_Frm_Var_Scal.
            Me.Val_Var_Scal = .Val_Var_Scal
            Me.Val_Var_String = .Val_Var_String
            Me.Val_Var_VarGain = .Val_Var_VarGain
            Me.Val_Var_VarGainN = .Val_Var_VarGainN
            ' The linear function block goes through a constructor that converts both coefficient
            ' sets. A Nothing source leaves it zeroed.
            Me.Val_Var_LinFnc = New stc_Frm_Var_LinFnc(.Val_Var_LinFnc)
            Me.Val_Var_LinTFnc = .Val_Var_LinTFnc
        End With
    End Sub

    ''' <summary>
    ''' Converts a set parameter saved in the old format to the new one
    ''' </summary>
    ''' <returns>the instance of the set saved compatible with the current version</returns>
    ''' <remarks></remarks>
    Public Function ToNewVersion() As Communication.SOLVETROProtocol.Stc_ParRow
        Dim convStruct As New Communication.SOLVETROProtocol.Stc_ParRow

        With convStruct
            .AddInfo = Me.AddInfo
            .Atrib = Me.Atrib
            .Dec = Me.Dec
            .Descr = Me.Descr
            .ExConfig = Me.ExConfig
            .Format = Me.Format
            .ID = Me.ID
            .Idx = Me.Idx
            .Max = Me.Max
            .Min = Me.Min
            .Name = Me.Name
            .print = Me.print
            .TabType = Me.TabType
            .VarType = Me.VarType

            ' Only the value block that matches VarType is carried over; the other blocks stay at
            ' their defaults in the new row. Any type not listed here copies Val instead.
            If (.VarType = Communication.SOLVETROProtocol.en_CfgVarType.FRM_VAR_TP_LINT_FNCT) Then
                .Val_Var_LinTFnc = Me.Val_Var_LinTFnc
            ElseIf (.VarType = Communication.SOLVETROProtocol.en_CfgVarType.FRM_VAR_TP_LIN_FNCT) Then
                .Val_Var_LinFnc = Me.Val_Var_LinFnc
            ElseIf (.VarType = Communication.SOLVETROProtocol.en_CfgVarType.FRM_VAR_TP_SCALE) Then
                ' This explicit CType uses the widening operator declared on stc_Frm_Var_Scal
                ' below.
                .Val_Var_Scal = CType(Me.Val_Var_Scal,
                                      Communication.SOLVETROProtocol.stc_Frm_Var_Scal)
            ElseIf (.VarType = Communication.SOLVETROProtocol.en_CfgVarType.FRM_VAR_TP_VAR_GAIN) Then
                .Val_Var_VarGain = Me.Val_Var_VarGain
            ElseIf (.VarType = Communication.SOLVETROProtocol.en_CfgVarType.FRM_VAR_TP_VAR_GAINN) Then
                .Val_Var_VarGainN = Me.Val_Var_VarGainN
            ElseIf (.VarType = Communication.SOLVETROProtocol.en_CfgVarType.FRM_VAR_TP_STRING) Then
                .Val_Var_String = Me.Val_Var_String
            Else
                .Val = Me.Val
            End If

            ' Units is rebuilt from the new row's VarType, Format, Dec, Min and Max instead of
            ' being copied. Those five fields must be assigned before this line, and the stored
            ' Units field is not used.
            .Units = New Communication.SOLVETROProtocol.ClsHwCom_Unit(.VarType, _
                                                                 .Format, _
                                                                 .Dec, _
                                                                 .Min, _
                                                                 .Max)
        End With

        Return convStruct
    End Function
End Structure


<Serializable()> _
Public Structure stc_Frm_Var_Lpoli_cf
    Public Coef As Short
    Public Shf As Short
    Public Shared Widening Operator CType(ByVal old As Communication.SOLVETROProtocol.stc_Frm_Var_poli_cf) As stc_Frm_Var_Lpoli_cf
        Dim obj As New stc_Frm_Var_Lpoli_cf() With {
            .Coef = old.Coef,
            .Shf = old.Shf
            }

        Return obj
    End Operator

    Public Shared Widening Operator CType(ByVal old As stc_Frm_Var_Lpoli_cf) As Communication.SOLVETROProtocol.stc_Frm_Var_poli_cf
        Dim obj As New Communication.SOLVETROProtocol.stc_Frm_Var_poli_cf()
        obj.Coef = old.Coef
        obj.Shf = old.Shf
        Return obj
    End Operator
End Structure

<Serializable()> _
Public Structure stc_Frm_Var_Lpoli
    Public a0 As stc_Frm_Var_Lpoli_cf   ''' coeff a0
    Public a1 As stc_Frm_Var_Lpoli_cf   ''' coeff a1
    Public a2 As stc_Frm_Var_Lpoli_cf   ''' coeff a2
    Public a3 As stc_Frm_Var_Lpoli_cf   ''' coeff a3
    Public a4 As stc_Frm_Var_Lpoli_cf   '''' coeff a4

    ''' <summary>
    ''' Each term goes through the stc_Frm_Var_Lpoli_cf operators, so a0 to a4 map one to one.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal old As Communication.SOLVETROProtocol.stc_Frm_Var_poli) As stc_Frm_Var_Lpoli
        Dim obj As New stc_Frm_Var_Lpoli() With {
            .a0 = old.a0,
            .a1 = old.a1,
            .a2 = old.a2,
            .a3 = old.a3,
            .a4 = old.a4
            }

        Return obj
    End Operator

    ''' <summary>
    ''' a0 to a4 are converted back through the same coefficient operators.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal old As stc_Frm_Var_Lpoli) As Communication.SOLVETROProtocol.stc_Frm_Var_poli
        Dim obj As New Communication.SOLVETROProtocol.stc_Frm_Var_poli(5) With {
            .a0 = old.a0,
            .a1 = old.a1,
            .a2 = old.a2,
            .a3 = old.a3,
            .a4 = old.a4
        }
        Return obj
    End Operator
End Structure

<Serializable()> _
Public Structure stc_Frm_Var_LinFnc
    Public Active As Byte   ''' flag di attivazione
    Public Type As Byte    ''' tipo di funzione 0= y=pcoef*x   1 = y=pcoef*x-ncoef 2 = y=pcoef*x^2 * ncoef
    Public Pcoef As stc_Frm_Var_Lpoli    ''' Coefficienti lineari  (positivi)
    Public Ncoef As stc_Frm_Var_Lpoli    ''' Coefficienti -1* per quelli negativi  se linTfnc -> K offset
    Sub New(ByVal obj As Communication.SOLVETROProtocol.stc_Frm_Var_LinFnc)
        ' Fields are zeroed first, so a Nothing source leaves Active and Type at 0 and every
        ' coefficient at zero.
        Me.New()
        If Not (IsNothing(obj)) Then
            Active = obj.Active
            Type = obj.Type
            Pcoef = CType(obj.Pcoef, stc_Frm_Var_Lpoli)
            Ncoef = CType(obj.Ncoef, stc_Frm_Var_Lpoli)
        End If
    End Sub

    Public Shared Widening Operator CType(old As stc_Frm_Var_LinFnc) As Communication.SOLVETROProtocol.stc_Frm_Var_LinFnc
        ' Pcoef and Ncoef are converted through the stc_Frm_Var_Lpoli operators.
        Dim obj As New Communication.SOLVETROProtocol.stc_Frm_Var_LinFnc() With {
            .Active = old.Active,
            .Ncoef = old.Ncoef,
            .Pcoef = old.Pcoef,
            .Type = old.Type
            }

        Return obj
    End Operator


End Structure


<Serializable()> _
Public Structure stc_Frm_Var_Scal
    Public InType As en_Frm_var_type
    Public coeff As Short
    Public off As Short

    Public Shared Widening Operator CType(ByVal old As Communication.SOLVETROProtocol.stc_Frm_Var_Scal) As stc_Frm_Var_Scal
        ' Returning Nothing from an operator that returns a structure yields its default value. A
        ' Nothing source therefore gives coeff = 0, off = 0 and InType at its zero value.
        If IsNothing(old) Then
            Return Nothing
        End If
        Dim obj As New stc_Frm_Var_Scal() With {
            .coeff = old.coeff,
            .InType = old.InType,
            .off = old.off
            }

        Return obj
    End Operator

    Public Shared Widening Operator CType(ByVal old As stc_Frm_Var_Scal) As Communication.SOLVETROProtocol.stc_Frm_Var_Scal
        Dim obj = New Communication.SOLVETROProtocol.stc_Frm_Var_Scal()
        obj.coeff = old.coeff
        obj.InType = old.InType
        obj.off = old.off
        Return obj
    End Operator
End Structure

End Namespace
