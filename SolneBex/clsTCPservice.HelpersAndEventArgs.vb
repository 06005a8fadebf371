' Averages monitor readings over time, turns them into parameter offsets, fits straight lines by
' least squares, and defines the event-argument classes used to talk to handlers. Both offset
' routines follow the same sequence. They look up the monitor and average its scaled value. They
' raise ValueParam so a handler puts the parameter's stc_Frm_Var_Scal into Prm.Obj, then change
' its off field. Last, they raise ValueParamSet so a handler writes it and reports success in
' Prm.Res. ValueParam must come first, or Prm.Obj holds nothing to modify.
Imports System.Threading
Imports System.Net.Sockets
Imports IxdeDex.Communication
Imports IOLink_SignalGenerator

Partial Public Class clsTCPservice

    ''' <summary>
    ''' Valf(0) is the value to add, and an optional Valf(1) is the averaging time in milliseconds.
    ''' Both names get Varf(0) as a prefix before lookup. Any exception, such as a non-numeric Valf
    ''' entry or an offset too large for Short, becomes a NO reply without the offset.
    ''' </summary>
    Private Function Impl_Set_Application_off(ByVal NmMon As String, ByVal NmVar As String, ByVal Varf() As String, ByVal Valf() As String) As String
        Dim Result As String
        Try
            NmMon = Varf(0) & NmMon
            NmVar = Varf(0) & NmVar
            Dim Monito As ClsHwCom.MonitorSubscription
            Monito = _ctlMon.SearchMonitor(NmMon)
            If (Monito IsNot Nothing) Then

                Dim pVarHwVal As Single
                If (Valf.Length = 2) Then
                    pVarHwVal = read_MonFilteredScaled(NmMon, CType(Valf(1), Long))
                Else
                    pVarHwVal = read_MonFilteredScaled(NmMon, 0)
                End If
                Dim pVar2Set As Single = CType(Valf(0), Single)
                Dim Prm As New SendEventArgsClsSrvPrm(_ctlPar, NmVar)
                ' After this event Prm.Obj is expected to hold the current scaling structure,
                ' since it is cast into Parm on the next lines.
                RaiseEvent ValueParam(Me, Prm)
                Dim Parm As SOLVETROProtocol.stc_Frm_Var_Scal
                Parm = Prm.Obj
                ' The offset is kept in hundredths: a monitor average of 1.25 plus Valf(0) of 0.5
                ' gives 1.75 * 100 = 175.
                Parm.off = CType((pVarHwVal + pVar2Set) * 100, Short)
                ' The modified structure is stored back before ValueParamSet, so the write handler
                ' sees the new offset.
                Prm.Obj = Parm
                RaiseEvent ValueParamSet(Me, Prm)
                If (Prm.Res = True) Then
                    Result = "OK; Set_Application_off; " & Varf(0) & " = " & Varf(1) & "; " & Parm.off.ToString
                Else
                    Result = "NO; Set_Application_off No Write; " & Varf(0) & " = " & Varf(1) & "; " & Parm.off.ToString
                End If
            Else
                Result = "NO; Set_Application_off; " & Varf(0) & " = " & Varf(1) & " ; No Monitor"
            End If
        Catch ex As Exception
            Result = "NO; Set_Application_off; " & Varf(0) & " = " & Varf(1)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Unlike Impl_Set_Application_off, the names are used without a Varf(0) prefix, and the
    ''' requested value is subtracted rather than added. The reply strings carry the same
    ''' Set_Application_off text.
    ''' </summary>
    Private Function SetEDMFeedbackOffset(ByVal NmMon As String, ByVal NmVar As String, ByVal Varf() As String, ByVal Valf() As String) As String

        Dim Result As String



        Try
            Dim Monito As ClsHwCom.MonitorSubscription
            Monito = _ctlMon.SearchMonitor(NmMon)
            If (Monito IsNot Nothing) Then

                Dim pVarHwVal As Single
                If (Valf.Length = 2) Then
                    pVarHwVal = read_MonFilteredScaled(NmMon, CType(Valf(1), Long))
                Else
                    pVarHwVal = read_MonFilteredScaled(NmMon, 0)
                End If
                Dim pVar2Set As Single = CType(Valf(0), Single)
                Dim Prm As New SendEventArgsClsSrvPrm(_ctlPar, NmVar)
                RaiseEvent ValueParam(Me, Prm)
                Dim Parm As SOLVETROProtocol.stc_Frm_Var_Scal
                Parm = Prm.Obj

                ' The reading is rescaled so that 24000 maps to 100. For example, a reading of
                ' 12000 gives 50, minus a Valf(0) of 20 gives 30, stored as 3000.
                Parm.off = CType(((pVarHwVal * 100 / 24000) - pVar2Set) * 100, Short)
                Prm.Obj = Parm
                RaiseEvent ValueParamSet(Me, Prm)
                If (Prm.Res = True) Then
                    Result = "OK; Set_Application_off; " & Varf(0) & " = " & Varf(1) & "; " & Parm.off.ToString
                Else
                    Result = "NO; Set_Application_off No Write; " & Varf(0) & " = " & Varf(1) & "; " & Parm.off.ToString
                End If
            Else
                Result = "NO; Set_Application_off; " & Varf(0) & " = " & Varf(1) & " ; No Monitor"
            End If
        Catch ex As Exception
            Result = "NO; Set_Application_off; " & Varf(0) & " = " & Varf(1)
        End Try

        Return Result
    End Function


    ''' <summary>
    ''' Selects the monitor and waits 300 ms for it to settle. It then takes one raw sample plus one
    ''' more for every 100 ms of time, and returns their mean. With time 250 the loop runs at 250,
    ''' 150 and 50, so four samples are averaged. A time of zero or below gives a single sample, and
    ''' an unknown monitor gives 0.
    ''' </summary>
    Private Function read_MonFiltered(ByVal mon As String, ByVal time As Long) As Single
        Dim Monito As ClsHwCom.MonitorSubscription = _ctlMon.SearchMonitor(mon)
        Dim SomMed As Single = 0
        Dim cont As Long = 1
        If (Monito IsNot Nothing) Then
            FrmMsg.ClientSelMonitor(Me, mon)
            Thread.Sleep(300)

            SomMed += FrmMsg.ClientValMonitor(Me, mon)

            While time > 0
                SomMed += FrmMsg.ClientValMonitor(Me, mon)
                Thread.Sleep(100)
                time -= 100
                cont += 1
            End While
            If (cont <> 0) Then
                SomMed /= cont
            End If

        End If


        Return SomMed



    End Function
    ''' <summary>
    ''' Works the same way as read_MonFiltered but averages the scaled value. The offset routines
    ''' rely on it, so a monitor name that cannot be found returns 0 here.
    ''' </summary>
    Private Function read_MonFilteredScaled(ByVal mon As String, ByVal time As Long) As Single
        Dim Monito As ClsHwCom.MonitorSubscription = _ctlMon.SearchMonitor(mon)
        Dim SomMed As Single = 0
        Dim cont As Long = 1
        If (Monito IsNot Nothing) Then
            FrmMsg.ClientSelMonitor(Me, mon)
            Thread.Sleep(300)

            SomMed += FrmMsg.ClientValMonitorScaled(Me, mon)

            While time > 0
                SomMed += FrmMsg.ClientValMonitorScaled(Me, mon)
                Thread.Sleep(100)
                time -= 100
                cont += 1
            End While
            If (cont <> 0) Then
                SomMed /= cont
            End If

        End If


        Return SomMed

    End Function

    ''' <summary>
    ''' Fits y = a*x + b and returns the slope a in result(0) and the intercept b in result(1).
    ''' YVals must have at least as many entries as XVals. For X {0,1,2} and Y {1,3,5}: Sx=3, Sx2=5,
    ''' Sy=9 and Sxy=13. The slope is (27-39)/(9-15) = 2 and the intercept is (9-3*2)/3 = 1.
    ''' </summary>
    Private Function LeastSquares(ByVal XVals() As Single, ByVal YVals() As Single) As Single()
        ' Declarations.
        Dim result(1) As Single
        result(0) = 1
        result(1) = 0
        Dim i As Long

        Dim N As Single = XVals.Length
        Dim Sx As Single = 0
        For i = 0 To XVals.Length - 1
            Sx += XVals(i)
        Next i
        Dim Sx2 As Single = 0
        For i = 0 To XVals.Length - 1
            Sx2 += XVals(i) * XVals(i)
        Next i
        Dim Sy As Single = 0
        For i = 0 To YVals.Length - 1
            Sy += YVals(i)
        Next i
        Dim Sxy As Single = 0
        For i = 0 To XVals.Length - 1
            Sxy += XVals(i) * YVals(i)
        Next i

        ' The numerator and denominator are both negated against the usual least-squares form, so
        ' the sign of the slope is unchanged.
        result(0) = (Sx * Sy - Sxy * N) / (Sx * Sx - Sx2 * N)
        result(1) = (Sy - Sx * result(0)) / N

        Return result
    End Function


End Class
''' <summary>
''' Carries a file name, a store selection and the handler's outcome for file-type events. Res is
''' not set by any constructor, and Create_PDF stays True because no constructor changes it.
''' </summary>
Public Class SendEventArgsClsSrv
    Inherits EventArgs
    Friend NameFile As String
    Friend Res As enResult
    Friend StoreType As ClsHwCom.en_Store
    Friend Par_LD_Cal As Boolean = True
    Friend Par_LD_Cfg As Boolean = True
    Friend Create_PDF As Boolean = True

    ''' <summary>
    ''' A name alone selects enSTORE_ALL.
    ''' </summary>
    Public Sub New(ByVal name As String)
        NameFile = name
        StoreType = ClsHwCom.en_Store.enSTORE_ALL ' Nessuna differenza con versione precedente
    End Sub

    Public Sub New(ByVal StoreType As ClsHwCom.en_Store)
        NameFile = ""
        Me.StoreType = StoreType
    End Sub
    Public Sub New(ByVal StoreType As ClsHwCom.en_Store, ByVal name As String)
        NameFile = name
        Me.StoreType = StoreType
    End Sub
    ''' <summary>
    ''' Only this constructor lets callers clear the Par_LD_Cal and Par_LD_Cfg flags, which
    ''' otherwise default to True.
    ''' </summary>
    Public Sub New(ByVal StoreType As ClsHwCom.en_Store, ByVal name As String, ByVal LD_Cal As Boolean, ByVal LD_Cfg As Boolean)
        NameFile = name
        Me.StoreType = StoreType
        Par_LD_Cal = LD_Cal
        Par_LD_Cfg = LD_Cfg
    End Sub
    Enum enResult
        OK
        NOTOK
        FILENOTFOUD
        FILENOTCOMPATIBLE
    End Enum

End Class
''' <summary>
''' Carries a parameter name to ValueParam and ValueParamSet handlers. The handlers return the
''' parameter in Obj and the outcome in Res. Res starts False, so a caller reports NO unless a
''' handler sets it.
''' </summary>
Public Class SendEventArgsClsSrvPrm
    Inherits EventArgs
    Friend NameParm As String
    Friend Res As Boolean = False
    Friend cPar As SOLVETROProtocol.Stc_ParRow
    Friend Obj As Object
    Private ctlPar As CrlParam = Nothing
    Public Sub New(ByVal name As String)
        NameParm = name
    End Sub
    Public Sub New(ByVal _ctlPar As CrlParam, ByVal name As String)
        ctlPar = _ctlPar
        NameParm = name
    End Sub
    Public Sub New(ByVal _ctlPar As CrlParam, ByVal name As String, ByVal ccPar As SOLVETROProtocol.Stc_ParRow)
        ctlPar = _ctlPar
        NameParm = name
        cPar = ccPar

    End Sub

End Class
''' <summary>
''' Carries command options to handlers. Every constructor except the first leaves sel, val and time
''' at 0. Quichly is False except through the two-Boolean constructor. Board type and EE size stay
''' at their unknown values unless the last constructor is used.
''' </summary>
Public Class SendEventArgsClsSrvCmd
    Inherits EventArgs
    Friend Enb As Boolean
    Friend sel As Integer
    Friend val As Long
    Friend time As Long
    Friend Quichly As Boolean
    Friend Comm As String = ""
    Friend _board_tp As ClsHwCom.enBoardType = ClsHwCom.enBoardType.Unknow
    Friend _EE_Size As ClsHwCom.En_EE_SizeHole = ClsHwCom.En_EE_SizeHole.EE_UNKWON

    Public Sub New(ByVal _Enb As Boolean, ByVal _sel As Integer, ByVal _val As Long, ByVal _time As Long)
        Enb = _Enb
        sel = _sel
        val = _val
        time = _time
        Quichly = False
    End Sub

    Public Sub New(ByVal _Enb As Boolean)
        Enb = _Enb
        sel = 0
        val = 0
        time = 0
        Quichly = False
    End Sub
    Public Sub New(ByVal _Enb As Boolean, ByVal _Quichly As Boolean)
        Enb = _Enb
        Quichly = _Quichly
        sel = 0
        val = 0
        time = 0
    End Sub
    Public Sub New(ByVal _Enb As Boolean, ByVal Board_tp As ClsHwCom.enBoardType, ByVal EE_Size As ClsHwCom.En_EE_SizeHole)
        Enb = _Enb
        sel = 0
        val = 0
        time = 0
        Quichly = False
        _board_tp = Board_tp
        _EE_Size = EE_Size


    End Sub

End Class
